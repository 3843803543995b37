Partial Class CreateInPlacePartForm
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
    Protected WithEvents BtnVorlage As System.Windows.Forms.Button
    Private WithEvents OpenFileDialog1 As OpenFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub _
        InitializeComponent()
        Me.ButtonAssi = New System.Windows.Forms.Button()
        Me.BtnVorlage = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelSpecials.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelSearch
        '
        Me.LabelSearch.Size = New System.Drawing.Size(616, 23)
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
        'Label1
        '
        Me.Label1.Size = New System.Drawing.Size(616, 20)
        '
        'CheckBoxDefault
        '
        Me.CheckBoxDefault.Size = New System.Drawing.Size(616, 20)
        Me.CheckBoxDefault.Text = "Ordner als Standard merken"
        '
        'SetInWork
        '
        Me.SetInWork.Location = New System.Drawing.Point(8, 558)
        Me.SetInWork.Size = New System.Drawing.Size(807, 20)
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(504, 417)
        '
        'TbFilename
        '
        Me.TbFilename.Size = New System.Drawing.Size(616, 20)
        '
        'LabelFilename
        '
        Me.LabelFilename.Size = New System.Drawing.Size(490, 20)
        '
        'TbOrdner
        '
        Me.TbOrdner.Size = New System.Drawing.Size(616, 20)
        Me.TbOrdner.Text = ""
        '
        'ButtonAssi
        '
        Me.ButtonAssi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAssi.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAssi.Location = New System.Drawing.Point(504, 199)
        Me.ButtonAssi.Name = "ButtonAssi"
        Me.ButtonAssi.Size = New System.Drawing.Size(120, 23)
        Me.ButtonAssi.TabIndex = 25
        Me.ButtonAssi.Text = "Assistent..."
        '
        'BtnVorlage
        '
        Me.BtnVorlage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnVorlage.Location = New System.Drawing.Point(8, 417)
        Me.BtnVorlage.Name = "BtnVorlage"
        Me.BtnVorlage.Size = New System.Drawing.Size(120, 23)
        Me.BtnVorlage.TabIndex = 97
        Me.BtnVorlage.Text = "Vorlage auswählen"
        '
        'CreateInPlacePartForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 452)
        Me.Controls.Add(Me.BtnVorlage)
        Me.Controls.Add(Me.ButtonAssi)
        Me.MyPathAndName = "TextBox1"
        Me.Name = "CreateInPlacePartForm"
        Me.Controls.SetChildIndex(Me.ButtonCancel, 0)
        Me.Controls.SetChildIndex(Me.ButtonAssi, 0)
        Me.Controls.SetChildIndex(Me.ButtonOK, 0)
        Me.Controls.SetChildIndex(Me.TbOrdner, 0)
        Me.Controls.SetChildIndex(Me.LabelFilename, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.TbFilename, 0)
        Me.Controls.SetChildIndex(Me.PanelSpecials, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.BtnVorlage, 0)
        Me.Controls.SetChildIndex(Me.LabelSearch, 0)
        Me.Controls.SetChildIndex(Me.SetInWork, 0)
        Me.PanelSpecials.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
