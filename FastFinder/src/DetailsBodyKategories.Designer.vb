<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailsBodyKategories
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.KatsPropView1 = New FastFinder.KatsPropView
        Me.SuspendLayout()
        '
        'KatsPropView1
        '
        Me.KatsPropView1.AutoScroll = True
        Me.KatsPropView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KatsPropView1.Location = New System.Drawing.Point(0, 0)
        Me.KatsPropView1.Name = "KatsPropView1"
        Me.KatsPropView1.Size = New System.Drawing.Size(346, 542)
        Me.KatsPropView1.TabIndex = 0
        '
        'DetailsBodyKategories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 542)
        Me.Controls.Add(Me.KatsPropView1)
        Me.Name = "DetailsBodyKategories"
        Me.Text = "DetailsBodyKategories"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KatsPropView1 As FastFinder.KatsPropView
End Class
