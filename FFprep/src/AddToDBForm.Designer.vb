<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddToDBForm
    Inherits WizardForm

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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelWatchFolder = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonShowSelectionErrors = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnShowSelectedFiles = New System.Windows.Forms.Button()
        Me.LabelNotSelectedFiles = New System.Windows.Forms.Label()
        Me.LabelSelectedFiles = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonAddFiles = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelNotAddedFiles = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelAddedFiles = New System.Windows.Forms.Label()
        Me.LabelFileName = New FastFinderCommons.ExtendedLabel()
        Me.LabelTimeRemaining = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonRetryErrors = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ButtonSeeErrors = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LabelFailedFiles = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LabelSuccessFiles = New System.Windows.Forms.Label()
        Me.PageSelectFiles = New System.Windows.Forms.TabPage()
        Me.PageProgress = New System.Windows.Forms.TabPage()
        Me.PageSuccess = New System.Windows.Forms.TabPage()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MI_DoOnlyFiles = New System.Windows.Forms.MenuItem()
        Me.MI_DoFolder = New System.Windows.Forms.MenuItem()
        Me.MI_DoFolderAndSubFolders = New System.Windows.Forms.MenuItem()
        Me.PanelPages.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PagesControl.SuspendLayout()
        Me.PageSelectFiles.SuspendLayout()
        Me.PageProgress.SuspendLayout()
        Me.PageSuccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelPages
        '
        Me.PanelPages.Size = New System.Drawing.Size(528, 274)
        '
        'Panel5
        '
        Me.Panel5.Size = New System.Drawing.Size(528, 334)
        '
        'PagesControl
        '
        Me.PagesControl.Controls.Add(Me.PageSelectFiles)
        Me.PagesControl.Controls.Add(Me.PageProgress)
        Me.PagesControl.Controls.Add(Me.PageSuccess)
        Me.PagesControl.Size = New System.Drawing.Size(528, 290)
        '
        'LabelWatchFolder
        '
        Me.LabelWatchFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelWatchFolder.Location = New System.Drawing.Point(8, 40)
        Me.LabelWatchFolder.Name = "LabelWatchFolder"
        Me.LabelWatchFolder.Size = New System.Drawing.Size(504, 32)
        Me.LabelWatchFolder.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(136, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(280, 24)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Hier können Sie die Fehlergründe sehen, und erneut versuchen die Dateien hinzuzufügen"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonShowSelectionErrors
        '
        Me.ButtonShowSelectionErrors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonShowSelectionErrors.Location = New System.Drawing.Point(48, 200)
        Me.ButtonShowSelectionErrors.Name = "ButtonShowSelectionErrors"
        Me.ButtonShowSelectionErrors.Size = New System.Drawing.Size(80, 23)
        Me.ButtonShowSelectionErrors.TabIndex = 10
        Me.ButtonShowSelectionErrors.Text = "Anzeigen..."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(136, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(256, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Hier können Sie auch einzelne Dateien aus der Auswahl entfernen."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnShowSelectedFiles
        '
        Me.BtnShowSelectedFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnShowSelectedFiles.Location = New System.Drawing.Point(48, 144)
        Me.BtnShowSelectedFiles.Name = "btnShowSelectedFiles"
        Me.BtnShowSelectedFiles.Size = New System.Drawing.Size(80, 23)
        Me.BtnShowSelectedFiles.TabIndex = 8
        Me.BtnShowSelectedFiles.Text = "Anzeigen..."
        '
        'LabelNotSelectedFiles
        '
        Me.LabelNotSelectedFiles.Location = New System.Drawing.Point(32, 176)
        Me.LabelNotSelectedFiles.Name = "LabelNotSelectedFiles"
        Me.LabelNotSelectedFiles.Size = New System.Drawing.Size(72, 20)
        Me.LabelNotSelectedFiles.TabIndex = 7
        Me.LabelNotSelectedFiles.Text = "Label4"
        Me.LabelNotSelectedFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSelectedFiles
        '
        Me.LabelSelectedFiles.Location = New System.Drawing.Point(32, 120)
        Me.LabelSelectedFiles.Name = "LabelSelectedFiles"
        Me.LabelSelectedFiles.Size = New System.Drawing.Size(72, 20)
        Me.LabelSelectedFiles.TabIndex = 6
        Me.LabelSelectedFiles.Text = "Label4"
        Me.LabelSelectedFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(104, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Dateien können nicht hinzugefügt werden"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(104, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Dateien ausgewählt"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAddFiles
        '
        Me.ButtonAddFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAddFiles.Location = New System.Drawing.Point(48, 72)
        Me.ButtonAddFiles.Name = "ButtonAddFiles"
        Me.ButtonAddFiles.Size = New System.Drawing.Size(168, 23)
        Me.ButtonAddFiles.TabIndex = 1
        Me.ButtonAddFiles.Text = "Dateien auswählen..."
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sie können entweder einzelne Dateien auswählen, oder einen Ordner angeben, aus welchem dann alle Dateien ausgewählt werden."
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(88, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(320, 40)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Auf der nächsten Seite erhalten Sie abschließend eine Übersicht über die Fehlerursachen."
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(88, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(248, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Dateien konnten nicht hinzugefügt werden."
        '
        'LabelNotAddedFiles
        '
        Me.LabelNotAddedFiles.Location = New System.Drawing.Point(16, 152)
        Me.LabelNotAddedFiles.Name = "LabelNotAddedFiles"
        Me.LabelNotAddedFiles.Size = New System.Drawing.Size(72, 16)
        Me.LabelNotAddedFiles.TabIndex = 9
        Me.LabelNotAddedFiles.Text = "Label8"
        Me.LabelNotAddedFiles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(88, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(192, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Dateien hinzugefügt"
        '
        'LabelAddedFiles
        '
        Me.LabelAddedFiles.Location = New System.Drawing.Point(16, 128)
        Me.LabelAddedFiles.Name = "LabelAddedFiles"
        Me.LabelAddedFiles.Size = New System.Drawing.Size(72, 16)
        Me.LabelAddedFiles.TabIndex = 7
        Me.LabelAddedFiles.Text = "Label8"
        Me.LabelAddedFiles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelFileName
        '
        Me.LabelFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFileName.LineLimit = False
        Me.LabelFileName.Location = New System.Drawing.Point(72, 24)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.NoClip = False
        Me.LabelFileName.NoWrap = True
        Me.LabelFileName.Size = New System.Drawing.Size(416, 16)
        Me.LabelFileName.TabIndex = 6
        Me.LabelFileName.Trimming = System.Drawing.StringTrimming.EllipsisPath
        Me.LabelFileName.Vertical = False
        '
        'LabelTimeRemaining
        '
        Me.LabelTimeRemaining.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTimeRemaining.Location = New System.Drawing.Point(120, 72)
        Me.LabelTimeRemaining.Name = "LabelTimeRemaining"
        Me.LabelTimeRemaining.Size = New System.Drawing.Size(240, 16)
        Me.LabelTimeRemaining.TabIndex = 5
        Me.LabelTimeRemaining.Text = "Label10"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Verbleibende Zeit:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(24, 48)
        Me.ProgressBar1.Maximum = 1
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(472, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Datei:"
        '
        'ButtonRetryErrors
        '
        Me.ButtonRetryErrors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonRetryErrors.Location = New System.Drawing.Point(80, 144)
        Me.ButtonRetryErrors.Name = "ButtonRetryErrors"
        Me.ButtonRetryErrors.Size = New System.Drawing.Size(240, 23)
        Me.ButtonRetryErrors.TabIndex = 17
        Me.ButtonRetryErrors.Text = "Fehlgeschlagene Dateien erneut versuchen"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(80, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(408, 48)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "info"
        '
        'ButtonSeeErrors
        '
        Me.ButtonSeeErrors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSeeErrors.Location = New System.Drawing.Point(80, 64)
        Me.ButtonSeeErrors.Name = "ButtonSeeErrors"
        Me.ButtonSeeErrors.Size = New System.Drawing.Size(136, 23)
        Me.ButtonSeeErrors.TabIndex = 15
        Me.ButtonSeeErrors.Text = "Fehlergründe ansehen"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(80, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(248, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Dateien konnten nicht hinzugefügt werden."
        '
        'LabelFailedFiles
        '
        Me.LabelFailedFiles.Location = New System.Drawing.Point(8, 40)
        Me.LabelFailedFiles.Name = "LabelFailedFiles"
        Me.LabelFailedFiles.Size = New System.Drawing.Size(72, 16)
        Me.LabelFailedFiles.TabIndex = 13
        Me.LabelFailedFiles.Text = "Label8"
        Me.LabelFailedFiles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(80, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(192, 16)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Dateien erfolgreich hinzugefügt"
        '
        'LabelSuccessFiles
        '
        Me.LabelSuccessFiles.Location = New System.Drawing.Point(8, 16)
        Me.LabelSuccessFiles.Name = "LabelSuccessFiles"
        Me.LabelSuccessFiles.Size = New System.Drawing.Size(72, 16)
        Me.LabelSuccessFiles.TabIndex = 11
        Me.LabelSuccessFiles.Text = "Label8"
        Me.LabelSuccessFiles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PageSelectFiles
        '
        Me.PageSelectFiles.Controls.Add(Me.LabelSelectedFiles)
        Me.PageSelectFiles.Controls.Add(Me.Label4)
        Me.PageSelectFiles.Controls.Add(Me.LabelNotSelectedFiles)
        Me.PageSelectFiles.Controls.Add(Me.Label2)
        Me.PageSelectFiles.Controls.Add(Me.ButtonAddFiles)
        Me.PageSelectFiles.Controls.Add(Me.LabelWatchFolder)
        Me.PageSelectFiles.Controls.Add(Me.Label5)
        Me.PageSelectFiles.Controls.Add(Me.Label1)
        Me.PageSelectFiles.Controls.Add(Me.Label3)
        Me.PageSelectFiles.Controls.Add(Me.BtnShowSelectedFiles)
        Me.PageSelectFiles.Controls.Add(Me.ButtonShowSelectionErrors)
        Me.PageSelectFiles.Location = New System.Drawing.Point(4, 22)
        Me.PageSelectFiles.Name = "PageSelectFiles"
        Me.PageSelectFiles.Size = New System.Drawing.Size(520, 264)
        Me.PageSelectFiles.TabIndex = 0
        Me.PageSelectFiles.Text = "Dateien auswählen"
        Me.PageSelectFiles.ToolTipText = "Belche Dateien sollen hinzugefügt werden?"
        '
        'PageProgress
        '
        Me.PageProgress.Controls.Add(Me.Label12)
        Me.PageProgress.Controls.Add(Me.Label8)
        Me.PageProgress.Controls.Add(Me.Label10)
        Me.PageProgress.Controls.Add(Me.LabelAddedFiles)
        Me.PageProgress.Controls.Add(Me.LabelFileName)
        Me.PageProgress.Controls.Add(Me.LabelTimeRemaining)
        Me.PageProgress.Controls.Add(Me.Label9)
        Me.PageProgress.Controls.Add(Me.ProgressBar1)
        Me.PageProgress.Controls.Add(Me.Label7)
        Me.PageProgress.Controls.Add(Me.LabelNotAddedFiles)
        Me.PageProgress.Location = New System.Drawing.Point(4, 22)
        Me.PageProgress.Name = "PageProgress"
        Me.PageProgress.Size = New System.Drawing.Size(520, 244)
        Me.PageProgress.TabIndex = 2
        Me.PageProgress.Text = "Fortschritt"
        Me.PageProgress.ToolTipText = "Die ausgewählten Dateien werden nun zur Datenbank hinzugefügt."
        '
        'PageSuccess
        '
        Me.PageSuccess.Controls.Add(Me.ButtonRetryErrors)
        Me.PageSuccess.Controls.Add(Me.Label16)
        Me.PageSuccess.Controls.Add(Me.ButtonSeeErrors)
        Me.PageSuccess.Controls.Add(Me.Label11)
        Me.PageSuccess.Controls.Add(Me.LabelFailedFiles)
        Me.PageSuccess.Controls.Add(Me.Label14)
        Me.PageSuccess.Controls.Add(Me.LabelSuccessFiles)
        Me.PageSuccess.Location = New System.Drawing.Point(4, 22)
        Me.PageSuccess.Name = "PageSuccess"
        Me.PageSuccess.Size = New System.Drawing.Size(520, 244)
        Me.PageSuccess.TabIndex = 3
        Me.PageSuccess.Text = "Fertig"
        Me.PageSuccess.ToolTipText = "Der Vorgang ist abgeschlossen."
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_DoOnlyFiles, Me.MI_DoFolder, Me.MI_DoFolderAndSubFolders})
        '
        'MI_DoOnlyFiles
        '
        Me.MI_DoOnlyFiles.Index = 0
        Me.MI_DoOnlyFiles.Text = "Einzelne Dateien..."
        '
        'MI_DoFolder
        '
        Me.MI_DoFolder.Index = 1
        Me.MI_DoFolder.Text = "Alle Dateien in Ordner..."
        '
        'MI_DoFolderAndSubFolders
        '
        Me.MI_DoFolderAndSubFolders.Index = 2
        Me.MI_DoFolderAndSubFolders.Text = "Alle Dateien in Ordner und Unterordner..."
        '
        'AddToDBForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 374)
        Me.FirstPage = Me.PageSelectFiles
        Me.LastPage = Me.PageSuccess
        Me.Name = "AddToDBForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dateien zur Datenbank hinzufügen"
        Me.PanelPages.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.PagesControl.ResumeLayout(False)
        Me.PageSelectFiles.ResumeLayout(False)
        Me.PageProgress.ResumeLayout(False)
        Me.PageSuccess.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents LabelSelectedFiles As System.Windows.Forms.Label
    Private WithEvents LabelNotSelectedFiles As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents ButtonShowSelectionErrors As System.Windows.Forms.Button
    Private WithEvents BtnShowSelectedFiles As System.Windows.Forms.Button
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents LabelTimeRemaining As System.Windows.Forms.Label
    Private WithEvents LabelAddedFiles As System.Windows.Forms.Label
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents LabelNotAddedFiles As System.Windows.Forms.Label
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents ButtonRetryErrors As System.Windows.Forms.Button
    Private WithEvents ButtonSeeErrors As System.Windows.Forms.Button
    Private WithEvents LabelFailedFiles As System.Windows.Forms.Label
    Private WithEvents LabelSuccessFiles As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents LabelWatchFolder As System.Windows.Forms.Label
    Private WithEvents LabelFileName As FastFinderCommons.ExtendedLabel
    Private WithEvents PageSelectFiles As System.Windows.Forms.TabPage
    Private WithEvents PageProgress As System.Windows.Forms.TabPage
    Private WithEvents PageSuccess As System.Windows.Forms.TabPage
    Private WithEvents ButtonAddFiles As System.Windows.Forms.Button
    Private WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MI_DoOnlyFiles As System.Windows.Forms.MenuItem
    Friend WithEvents MI_DoFolder As System.Windows.Forms.MenuItem
    Friend WithEvents MI_DoFolderAndSubFolders As System.Windows.Forms.MenuItem
End Class
