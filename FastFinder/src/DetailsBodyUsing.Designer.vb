<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailsBodyUsing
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
        Me.UsedPropsView1 = New FastFinder.UsedPropsView
        Me.SuspendLayout()
        '
        'UsedPropsView1
        '
        Me.UsedPropsView1.AutoScroll = True
        Me.UsedPropsView1.AutoScrollMinSize = New System.Drawing.Size(0, 46)
        Me.UsedPropsView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsedPropsView1.Location = New System.Drawing.Point(0, 0)
        Me.UsedPropsView1.Name = "UsedPropsView1"
        Me.UsedPropsView1.Size = New System.Drawing.Size(474, 445)
        Me.UsedPropsView1.TabIndex = 0
        '
        'DetailsBodyUsing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 445)
        Me.Controls.Add(Me.UsedPropsView1)
        Me.Name = "DetailsBodyUsing"
        Me.Text = "DetailsBodyUsing"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsedPropsView1 As FastFinder.UsedPropsView
End Class
