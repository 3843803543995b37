<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailsBodyFileInfos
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
    Me.FileInfosView1 = New FastFinder.FileInfosView
    Me.SuspendLayout()
    '
    'FileInfosView1
    '
    Me.FileInfosView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.FileInfosView1.ImageList = Nothing
    Me.FileInfosView1.Location = New System.Drawing.Point(0, 0)
    Me.FileInfosView1.Name = "FileInfosView1"
    Me.FileInfosView1.ShowOutdated = True
    Me.FileInfosView1.Size = New System.Drawing.Size(284, 262)
    Me.FileInfosView1.TabIndex = 0
    '
    'DetailsBodyFileInfos
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(284, 262)
    Me.Controls.Add(Me.FileInfosView1)
    Me.Name = "DetailsBodyFileInfos"
    Me.Text = "DetailsBodyFileInfos"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents FileInfosView1 As FastFinder.FileInfosView
End Class
