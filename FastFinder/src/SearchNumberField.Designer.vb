<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchNumberField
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
        Me.CompareTypeButton = New FastFinderCommons.FlatButton
        Me.NumberValue = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'CompareTypeButton
        '
        Me.CompareTypeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CompareTypeButton.Location = New System.Drawing.Point(0, 19)
        Me.CompareTypeButton.Name = "CompareTypeButton"
        Me.CompareTypeButton.Size = New System.Drawing.Size(28, 19)
        Me.CompareTypeButton.TabIndex = 5
        Me.CompareTypeButton.Text = ">="
        '
        'NumberValue
        '
        Me.NumberValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberValue.Location = New System.Drawing.Point(32, 19)
        Me.NumberValue.Name = "NumberValue"
        Me.NumberValue.Size = New System.Drawing.Size(208, 21)
        Me.NumberValue.TabIndex = 4
        Me.NumberValue.Text = "NumberValue"
        '
        'SearchNumberField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CompareTypeButton)
        Me.Controls.Add(Me.NumberValue)
        Me.Name = "SearchBooleanField"
        Me.Size = New System.Drawing.Size(240, 44)
        Me.Controls.SetChildIndex(Me.NumberValue, 0)
        Me.Controls.SetChildIndex(Me.CompareTypeButton, 0)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents CompareTypeButton As FastFinderCommons.FlatButton
    Private WithEvents NumberValue As System.Windows.Forms.ComboBox
End Class
