<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailsBodyRevisions
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RevisionsView1 = New FastFinder.RevisionsView()
        Me.SuspendLayout()
        '
        'RevisionsView1
        '
        Me.RevisionsView1.AutoScroll = True
        Me.RevisionsView1.BackColor = System.Drawing.SystemColors.Window
        Me.RevisionsView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RevisionsView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RevisionsView1.Location = New System.Drawing.Point(0, 0)
        Me.RevisionsView1.Name = "RevisionsView1"
        Me.RevisionsView1.Size = New System.Drawing.Size(334, 428)
        Me.RevisionsView1.TabIndex = 0
        '
        'DetailsBodyRevisions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 428)
        Me.Controls.Add(Me.RevisionsView1)
        Me.Name = "DetailsBodyRevisions"
        Me.Text = "DetailsBodyRevisions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RevisionsView1 As FastFinder.RevisionsView
End Class
