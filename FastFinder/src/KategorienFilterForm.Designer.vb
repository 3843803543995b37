<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KategorienFilterForm
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Me.KategorieFilter = New FastFinder.KategorieFilter()
        Me.SuspendLayout()
        '
        'KategorieFilter
        '
        Me.KategorieFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KategorieFilter.Location = New System.Drawing.Point(0, 0)
        Me.KategorieFilter.Name = "KategorieFilter"
        Me.KategorieFilter.Size = New System.Drawing.Size(284, 262)
        Me.KategorieFilter.TabIndex = 3
        '
        'KategorienFilterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.KategorieFilter)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KategorienFilter"
        Me.Text = "KategorienFilter"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents KategorieFilter As FastFinder.KategorieFilter

End Class
