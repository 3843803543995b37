Partial Class FileForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Protected WithEvents LabelSearch As System.Windows.Forms.Label
    Protected WithEvents PanelSpecials As System.Windows.Forms.Panel
    Protected WithEvents ButtonWatchFolder As System.Windows.Forms.Button
    Protected WithEvents ButtonOriginalFolder As System.Windows.Forms.Button
    Protected WithEvents ButtonWorkingDir As System.Windows.Forms.Button
    Protected WithEvents ButtonOrdnerwahl As System.Windows.Forms.Button
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents CheckBoxDefault As System.Windows.Forms.CheckBox
    Protected WithEvents SetInWork As System.Windows.Forms.CheckBox
    Protected WithEvents ButtonCancel As System.Windows.Forms.Button
    Protected WithEvents ButtonOK As System.Windows.Forms.Button
    Protected WithEvents TbFilename As System.Windows.Forms.TextBox
    Protected WithEvents LabelFilename As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Private WithEvents LblSetInWork As System.Windows.Forms.Label
    Protected WithEvents TbOrdner As System.Windows.Forms.TextBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileForm))
        Me.LabelSearch = New System.Windows.Forms.Label()
        Me.ButtonWatchFolder = New System.Windows.Forms.Button()
        Me.PanelSpecials = New System.Windows.Forms.Panel()
        Me.ButtonOrdnerwahl = New System.Windows.Forms.Button()
        Me.ButtonWorkingDir = New System.Windows.Forms.Button()
        Me.ButtonOriginalFolder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxDefault = New System.Windows.Forms.CheckBox()
        Me.SetInWork = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TbFilename = New System.Windows.Forms.TextBox()
        Me.LabelFilename = New System.Windows.Forms.Label()
        Me.TbOrdner = New System.Windows.Forms.TextBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.LblSetInWork = New System.Windows.Forms.Label()
        Me.PanelSpecials.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelSearch
        '
        Me.LabelSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelSearch.Location = New System.Drawing.Point(8, 0)
        Me.LabelSearch.Name = "LabelSearch"
        Me.LabelSearch.Size = New System.Drawing.Size(614, 23)
        Me.LabelSearch.TabIndex = 2
        Me.LabelSearch.Text = "in:"
        Me.LabelSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonWatchFolder
        '
        Me.ButtonWatchFolder.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonWatchFolder.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonWatchFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonWatchFolder.Image = CType(resources.GetObject("ButtonWatchFolder.Image"),System.Drawing.Image)
        Me.ButtonWatchFolder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonWatchFolder.Location = New System.Drawing.Point(0, 0)
        Me.ButtonWatchFolder.Name = "ButtonWatchFolder"
        Me.ButtonWatchFolder.Size = New System.Drawing.Size(88, 86)
        Me.ButtonWatchFolder.TabIndex = 91
        Me.ButtonWatchFolder.Text = "FastFinder- Ordner"
        Me.ButtonWatchFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonWatchFolder.UseVisualStyleBackColor = false
        '
        'PanelSpecials
        '
        Me.PanelSpecials.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PanelSpecials.AutoScroll = true
        Me.PanelSpecials.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PanelSpecials.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelSpecials.Controls.Add(Me.ButtonOrdnerwahl)
        Me.PanelSpecials.Controls.Add(Me.ButtonWorkingDir)
        Me.PanelSpecials.Controls.Add(Me.ButtonOriginalFolder)
        Me.PanelSpecials.Controls.Add(Me.ButtonWatchFolder)
        Me.PanelSpecials.Location = New System.Drawing.Point(8, 25)
        Me.PanelSpecials.Name = "PanelSpecials"
        Me.PanelSpecials.Size = New System.Drawing.Size(616, 90)
        Me.PanelSpecials.TabIndex = 92
        '
        'ButtonOrdnerwahl
        '
        Me.ButtonOrdnerwahl.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOrdnerwahl.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonOrdnerwahl.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonOrdnerwahl.Image = CType(resources.GetObject("ButtonOrdnerwahl.Image"),System.Drawing.Image)
        Me.ButtonOrdnerwahl.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonOrdnerwahl.Location = New System.Drawing.Point(264, 0)
        Me.ButtonOrdnerwahl.Name = "ButtonOrdnerwahl"
        Me.ButtonOrdnerwahl.Size = New System.Drawing.Size(88, 86)
        Me.ButtonOrdnerwahl.TabIndex = 94
        Me.ButtonOrdnerwahl.Text = "Ordner wählen"
        Me.ButtonOrdnerwahl.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonOrdnerwahl.UseVisualStyleBackColor = false
        '
        'ButtonWorkingDir
        '
        Me.ButtonWorkingDir.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonWorkingDir.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonWorkingDir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonWorkingDir.Image = CType(resources.GetObject("ButtonWorkingDir.Image"),System.Drawing.Image)
        Me.ButtonWorkingDir.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonWorkingDir.Location = New System.Drawing.Point(176, 0)
        Me.ButtonWorkingDir.Name = "ButtonWorkingDir"
        Me.ButtonWorkingDir.Size = New System.Drawing.Size(88, 86)
        Me.ButtonWorkingDir.TabIndex = 93
        Me.ButtonWorkingDir.Text = "Mein Standard-Ordner"
        Me.ButtonWorkingDir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonWorkingDir.UseVisualStyleBackColor = false
        '
        'ButtonOriginalFolder
        '
        Me.ButtonOriginalFolder.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOriginalFolder.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonOriginalFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonOriginalFolder.Image = CType(resources.GetObject("ButtonOriginalFolder.Image"),System.Drawing.Image)
        Me.ButtonOriginalFolder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonOriginalFolder.Location = New System.Drawing.Point(88, 0)
        Me.ButtonOriginalFolder.Name = "ButtonOriginalFolder"
        Me.ButtonOriginalFolder.Size = New System.Drawing.Size(88, 86)
        Me.ButtonOriginalFolder.TabIndex = 92
        Me.ButtonOriginalFolder.Text = "Ordner des Originals"
        Me.ButtonOriginalFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonOriginalFolder.UseVisualStyleBackColor = false
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 125)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(614, 20)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Ordner:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxDefault
        '
        Me.CheckBoxDefault.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.CheckBoxDefault.Location = New System.Drawing.Point(8, 175)
        Me.CheckBoxDefault.Name = "CheckBoxDefault"
        Me.CheckBoxDefault.Size = New System.Drawing.Size(614, 20)
        Me.CheckBoxDefault.TabIndex = 40
        Me.CheckBoxDefault.Text = "Diesen Ordner als Standard merken"
        '
        'SetInWork
        '
        Me.SetInWork.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.SetInWork.Location = New System.Drawing.Point(606, 390)
        Me.SetInWork.Name = "SetInWork"
        Me.SetInWork.Size = New System.Drawing.Size(18, 20)
        Me.SetInWork.TabIndex = 50
        Me.SetInWork.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(376, 416)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(120, 23)
        Me.ButtonCancel.TabIndex = 70
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(502, 416)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(120, 23)
        Me.ButtonOK.TabIndex = 60
        Me.ButtonOK.Text = "Speichern"
        '
        'TbFilename
        '
        Me.TbFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbFilename.Location = New System.Drawing.Point(8, 225)
        Me.TbFilename.Name = "tbFilename"
        Me.TbFilename.Size = New System.Drawing.Size(614, 20)
        Me.TbFilename.TabIndex = 10
        Me.TbFilename.Text = "TextBox1"
        '
        'LabelFilename
        '
        Me.LabelFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelFilename.Location = New System.Drawing.Point(8, 200)
        Me.LabelFilename.Name = "LabelFilename"
        Me.LabelFilename.Size = New System.Drawing.Size(614, 20)
        Me.LabelFilename.TabIndex = 6
        Me.LabelFilename.Text = "Dateiname:"
        Me.LabelFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TbOrdner
        '
        Me.TbOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TbOrdner.Location = New System.Drawing.Point(8, 150)
        Me.TbOrdner.Name = "tbOrdner"
        Me.TbOrdner.ReadOnly = true
        Me.TbOrdner.Size = New System.Drawing.Size(614, 20)
        Me.TbOrdner.TabIndex = 96
        Me.TbOrdner.Text = "TextBox1"
        '
        'LblSetInWork
        '
        Me.LblSetInWork.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LblSetInWork.Location = New System.Drawing.Point(5, 389)
        Me.LblSetInWork.Name = "lblSetInWork"
        Me.LblSetInWork.Size = New System.Drawing.Size(595, 20)
        Me.LblSetInWork.TabIndex = 97
        Me.LblSetInWork.Text = "Set in Work"
        Me.LblSetInWork.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FileForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 452)
        Me.Controls.Add(Me.LblSetInWork)
        Me.Controls.Add(Me.TbOrdner)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelSpecials)
        Me.Controls.Add(Me.CheckBoxDefault)
        Me.Controls.Add(Me.SetInWork)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TbFilename)
        Me.Controls.Add(Me.LabelFilename)
        Me.Controls.Add(Me.LabelSearch)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FileForm"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FileForm"
        Me.PanelSpecials.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class
