<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchBooleanField
    Inherits SearchField

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbTrue = New System.Windows.Forms.CheckBox()
        Me.cbFalse = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cbTrue
        '
        Me.cbTrue.AutoSize = True
        Me.cbTrue.Location = New System.Drawing.Point(3, 23)
        Me.cbTrue.Name = "cbTrue"
        Me.cbTrue.Size = New System.Drawing.Size(48, 17)
        Me.cbTrue.TabIndex = 9
        Me.cbTrue.Text = "True"
        Me.cbTrue.UseVisualStyleBackColor = True
        '
        'cbFalse
        '
        Me.cbFalse.AutoSize = True
        Me.cbFalse.Location = New System.Drawing.Point(162, 23)
        Me.cbFalse.Name = "cbFalse"
        Me.cbFalse.Size = New System.Drawing.Size(51, 17)
        Me.cbFalse.TabIndex = 10
        Me.cbFalse.Text = "False"
        Me.cbFalse.UseVisualStyleBackColor = True
        '
        'SearchBooleanField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbFalse)
        Me.Controls.Add(Me.cbTrue)
        Me.Name = "SearchBooleanField"
        Me.Size = New System.Drawing.Size(351, 52)
        Me.Controls.SetChildIndex(Me.cbTrue, 0)
        Me.Controls.SetChildIndex(Me.cbFalse, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents cbTrue As System.Windows.Forms.CheckBox
    Private WithEvents cbFalse As System.Windows.Forms.CheckBox
End Class
