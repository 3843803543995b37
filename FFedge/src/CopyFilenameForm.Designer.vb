Partial Class CopyFilenameForm
    Inherits FFedge.FileForm
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents ButtonAssi As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub _
        InitializeComponent()
        Me.ButtonAssi = New System.Windows.Forms.Button
        Me.PanelSpecials.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonWatchFolder
        '
        Me.ButtonWatchFolder.Text = "FastFinder Ordner"
        '
        'ButtonWorkingDir
        '
        Me.ButtonWorkingDir.Location = New System.Drawing.Point(0, 64)
        '
        'ButtonOrdnerwahl
        '
        Me.ButtonOrdnerwahl.Location = New System.Drawing.Point(88, 0)
        '
        'CheckBoxDefault
        '
        Me.CheckBoxDefault.Text = "Ordner als Standard merken"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(502, 417)
        '
        'LabelFilename
        '
        Me.LabelFilename.Size = New System.Drawing.Size(488, 20)
        '
        'TbOrdner
        '
        Me.TbOrdner.Text = ""
        '
        'ButtonAssi
        '
        Me.ButtonAssi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAssi.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAssi.Location = New System.Drawing.Point(502, 200)
        Me.ButtonAssi.Name = "ButtonAssi"
        Me.ButtonAssi.Size = New System.Drawing.Size(120, 23)
        Me.ButtonAssi.TabIndex = 25
        Me.ButtonAssi.Text = "Assistent..."
        '
        'CopyFilenameForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 452)
        Me.Controls.Add(Me.ButtonAssi)
        Me.MyPathAndName = "TextBox1"
        Me.Name = "CopyFilenameForm"
        Me.Controls.SetChildIndex(Me.SetInWork, 0)
        Me.Controls.SetChildIndex(Me.ButtonAssi, 0)
        Me.Controls.SetChildIndex(Me.ButtonCancel, 0)
        Me.Controls.SetChildIndex(Me.TbOrdner, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.PanelSpecials, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.ButtonOK, 0)
        Me.Controls.SetChildIndex(Me.LabelSearch, 0)
        Me.Controls.SetChildIndex(Me.LabelFilename, 0)
        Me.Controls.SetChildIndex(Me.TbFilename, 0)
        Me.PanelSpecials.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
