' Shows the options dialog for copying, revising or re-projecting a document and its bill of
' materials, then runs the job and reports each processed file. The constructor builds a CopyBom
' job from either the bill-of-materials top node or the passed row. Load fills the controls from
' Main.Config and the chosen mode, and the first OK click copies the control values into the job
' and into Main.Config, runs it, and turns the button into a closing OK button. Progress events
' from the job feed ShowProgress, which logs each pair and marks that something changed.
Imports FastFinderCommons.Configuration
Public Class CopyBomGui

    ''' <summary>
    ''' One dialog instance is shared by the three browse buttons; each handler calls Reset before
    ''' setting its own description, start folder and new-folder option.
    ''' </summary>
    Dim FolderBrowserDialog As Ookii.Dialogs.FolderBrowserDialog
    Dim _todo As CopyBom.Possibilities
    Dim _srcDocument As System.Data.DataRow
    ''' <summary>
    ''' The job object that the form configures; it is created in the constructor so Load can
    ''' already read its source paths and project.
    ''' </summary>
    Dim p As CopyBom
    Dim _bom As Usage
    ''' <summary>
    ''' True when no subset of the bill of materials is selected; it only decides whether the
    ''' warning label is shown.
    ''' </summary>
    Dim completeBom As Boolean = False
    ''' <summary>
    ''' Set by ShowProgress and exposed through SomethingChanged; Load clears it again after its own
    ''' progress line.
    ''' </summary>
    Dim _somethingChanged As Boolean = False
    Dim _newFileName As String = ""

    Friend Sub New(todo As CopyBom.Possibilities, srcDocument As System.Data.DataRow, bom As Usage)

        InitializeComponent()
        FolderBrowserDialog = New Ookii.Dialogs.FolderBrowserDialog

        _todo = todo
        ' Without a bill of materials the TopNode branch is skipped, so the passed row is used
        ' below and the whole structure is processed.
        If bom Is Nothing Then
            _srcDocument = Nothing
        Else
            _srcDocument = bom.TopNode
            ' A bill of materials with no checked nodes counts as a complete run, because there is
            ' no subset to limit the job to.
            If bom.CheckedNodes.Count = 0 Then
                completeBom = True
            End If
        End If

        ' Also covers a bill of materials whose TopNode is Nothing: the passed row becomes the
        ' source and the run is treated as complete.
        If _srcDocument Is Nothing Then
            _srcDocument = srcDocument
            completeBom = True
        End If

        p = New FastFinder.CopyBom() With {
            .Possibility = _todo,
            .SrcDocument = _srcDocument
        }

        _bom = bom

        ' Wired here, before Load sets the stored draft state, so any change of that state made in
        ' Load already updates the button text and icon.
        AddHandler handleDrafts.CheckStateChanged, AddressOf HandleDrafts_CheckedChanged
    End Sub
    Public ReadOnly Property SomethingChanged As Boolean
        Get
            Return _somethingChanged
        End Get
    End Property

    Public ReadOnly Property NewFileName As String
        Get
            Return _newFileName
        End Get
    End Property

    Private Sub CopyGui_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' With no DialogResult, the first click runs the job without closing the form; OK_Click
        ' sets OK only after the job has finished.
        btnFertig.DialogResult = System.Windows.Forms.DialogResult.None

        ' Three states map to all, selected and no drawings, shown as a flat icon button whose
        ' image follows the state.
        handleDrafts.ThreeState = True
        handleDrafts.Appearance = Appearance.Button
        handleDrafts.ForeColor = Me.ForeColor
        handleDrafts.BackColor = Me.BackColor
        handleDrafts.FlatStyle = FlatStyle.Flat
        handleDrafts.FlatAppearance.MouseDownBackColor = Me.BackColor
        handleDrafts.FlatAppearance.MouseOverBackColor = Me.BackColor
        handleDrafts.FlatAppearance.BorderSize = 0
        handleDrafts.TextImageRelation = TextImageRelation.ImageBeforeText
        handleDrafts.ImageAlign = ContentAlignment.MiddleLeft
        handleDrafts.ImageList = FastFinderCommons.Configuration.imgs.StateIcons

        ' The last chosen target folder is preferred; an empty setting falls back to the source
        ' base path.
        dstPath.Text = Main.Config.AsString(ConfigItem.DialogInputDirectory, Nothing)
        If dstPath.Text.Length = 0 Then
            dstPath.Text = p.SrcBasePath
        End If
        Select Case _todo
            Case CopyBom.Possibilities.copyProject
                Me.Text = trans.Late(1037, "Kopieren")
                lblDstProject.Enabled = False
                dstProject.Enabled = False
                ProjectRestrictToNewerRevisionExists.Enabled = False
                ProjectRestrictToNewerRevisionExists.Checked = False
                ProjectRestrictToProject.Checked = False
                keepProperties.Checked = True
            Case CopyBom.Possibilities.reviseProject
                Me.Text = trans.Late(1038, "Revisionieren")
                lblDstProject.Enabled = False
                dstProject.Enabled = False
                ProjectRestrictToNewerRevisionExists.Enabled = True
                ProjectRestrictToNewerRevisionExists.Checked = Main.Config.AsBoolean(ConfigItem.projectRestrictToNewerRevisionExists, Nothing)
                ProjectRestrictToProject.Checked = False
                keepProperties.Enabled = False
                keepProperties.Checked = False
                ' In revise mode the target field starts empty and keepProperties is forced off.
                dstPath.Text = ""
            Case CopyBom.Possibilities.newProject
                Me.Text = trans.Late(1039, "Projektieren")
                ProjectRestrictToNewerRevisionExists.Enabled = False
                ProjectRestrictToNewerRevisionExists.Checked = False
                ProjectRestrictToProject.Checked = Main.Config.AsBoolean(ConfigItem.onlyProjectFiles, Nothing)
                keepProperties.Checked = False

        End Select

        Me.Text &= " " & System.IO.Path.GetFileName(p.SrcFileName)

        CopyExternalFiles.Checked = False
        If completeBom Then
            lblWarning.Visible = True
            lblWarning.Text = trans.Late(1122, "Warnung: Die komplette Stückliste wird abgearbeitet werden!")
        Else
            lblWarning.Visible = False
        End If

        '-- Lokalisation
        btnFertig.Text = trans.Late(193, "Ok")
        btnCancel.Text = trans.Late(192, "Abbrechen")
        lblDstPath.Text = trans.Late(1042, "Verzeichnis")
        dstPanel.Text = trans.Late(1041, "Ziel")
        lblDstProject.Text = trans.Late(1043, "Projekt")
        selectDstPath.Text = "..."
        gbVerzeichnisstruktur.Text = trans.Late(1073, "Verzeichnisstruktur")
        preserveDirectoryStructure.Text = trans.Late(1045, "Verzeichnisstruktur erhalten")
        lblBasePath.Text = trans.Late(1068, "Basis Verzeichnis")
        SelectBasePath.Text = "..."
        gbEinschraenkungen.Text = trans.Late(1072, "Einschränkungen")
        ProjectRestrictToNewerRevisionExists.Text = trans.Late(1174, "Nur aktualisieren. Neuere Revisionen ersetzen Ältere. Falls benötigt, werden neuere erstellt und verbaut.")
        ProjectRestrictToProject.Text = trans.Late(1044, "Nur Dokumente des Projektes: ")
        ProjectRestrictToNoReleased.Text = trans.Late(1195, "Nur nicht freigegebene Dokumente")
        ProjectRestrictToNoReleased.Checked = Main.Config.AsBoolean(ConfigItem.projectRestrictToNoReleased, Nothing)
        ProjectRestrictToNotBaselined.Text = trans.Late(1074, "Ignoriere Festgeschriebene")
        ProjectRestrictToNotBaselined.Checked = Main.Config.AsBoolean(ConfigItem.projectRestrictToNoBaselined, Nothing)
        lblProjectRestrictToPath.Text = trans.Late(1075, "Nur unterhalb des Verzeichnisses")
        ProjectRestrictToPath.Text = Main.Config.AsString(ConfigItem.projectRestrictToPath, Nothing)
        BtnProjectRestrictToPath.Text = "..."

        ' The stored value is an integer; a negative value means unchecked, and other values are
        ' cast directly to CheckState (0 unchecked, 1 checked, 2 indeterminate).
        If Main.Config.AsInteger(ConfigItem.noDrafts, Nothing) < 0 Then
            handleDrafts.CheckState = CheckState.Unchecked
        Else
            handleDrafts.CheckState = Main.Config.AsInteger(ConfigItem.noDrafts, Nothing)
        End If
        ' Called by hand because assigning a CheckState equal to the current one raises no
        ' CheckStateChanged, which would leave the text and icon unset.
        HandleDrafts_CheckedChanged(Nothing, Nothing)

        notSondertabelle1.Checked = Main.Config.AsBoolean(ConfigItem.notSondertabelle1, Nothing)
        notSondertabelle2.Checked = Main.Config.AsBoolean(ConfigItem.notSondertabelle2, Nothing)
        notSondertabelle3.Checked = Main.Config.AsBoolean(ConfigItem.notSondertabelle3, Nothing)

        ' A table that is not in use hides its option and clears it, so OK_Click stores False for
        ' it.
        If Main.Config.AsBoolean(ConfigItem.useSonderTabelle1, Nothing) Then
            notSondertabelle1.Visible = True
            notSondertabelle1.Text = trans.Late(1115, "Ohne") & " " & Main.Config.AsString(ConfigItem.nameSonderTabelle1, Nothing)
        Else
            notSondertabelle1.Visible = False
            notSondertabelle1.Checked = False
        End If

        If Main.Config.AsBoolean(ConfigItem.useSonderTabelle2, Nothing) Then
            notSondertabelle2.Visible = True
            notSondertabelle2.Text = trans.Late(1115, "Ohne") & " " & Main.Config.AsString(ConfigItem.nameSonderTabelle2, Nothing)
        Else
            notSondertabelle2.Visible = False
            notSondertabelle2.Checked = False
        End If

        If Main.Config.AsBoolean(ConfigItem.useSonderTabelle3, Nothing) Then
            notSondertabelle3.Visible = True
            notSondertabelle3.Text = trans.Late(1115, "Ohne") & " " & Main.Config.AsString(ConfigItem.nameSonderTabelle3, Nothing)
        Else
            notSondertabelle3.Visible = False
            notSondertabelle3.Checked = False
        End If

        keepProperties.Text = trans.Late(1047, "Eigenschaften beibehalten")
        progressPanel.Text = trans.Late(1046, "Verlauf")
        CopyExternalFiles.Text = trans.Late(1194, "Ähnliche nicht SE-Dateien kopieren?")

        dstProject.Text = ""
        preserveDirectoryStructure.Checked = True

        BasePath.Text = p.SrcBasePath
        ' The base path can only be changed through SelectBasePath, which writes the job's source
        ' base path and this box together.
        BasePath.Enabled = False
        ShowProgress(trans.Late(1043, "Projekt") & ": ", p.SrcProject)

        ' Cleared here because the ShowProgress call above has just set it to True.
        _somethingChanged = False
    End Sub

    Private Sub SelectDstPath_Click(sender As System.Object, e As System.EventArgs) Handles selectDstPath.Click
        'now show the choose directory dialogue
        FolderBrowserDialog.Reset()
        FolderBrowserDialog.Description = trans.Late(592, "Bitte jetzt das Zielverzeichnis auswählen!")
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog.SelectedPath = Main.Config.AsString(ConfigItem.DialogInputDirectory, Nothing)
        If FolderBrowserDialog.SelectedPath.Length = 0 Then
            FolderBrowserDialog.SelectedPath = p.SrcBasePath
        End If
        FolderBrowserDialog.ShowNewFolderButton = True
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            dstPath.Text = FolderBrowserDialog.SelectedPath

            ' The folder is persisted only when it differs, and Load and the next browse start
            ' from it.
            If Not dstPath.Text.Equals(Main.Config.AsString(ConfigItem.DialogInputDirectory, Nothing)) Then
                Main.Config.AsString(ConfigItem.DialogInputDirectory, Nothing) = dstPath.Text
            End If
        End If
    End Sub

    Private Sub SelectBasePath_Click(sender As System.Object, e As System.EventArgs) Handles SelectBasePath.Click
        'now show the choose directory dialogue
        FolderBrowserDialog.Reset()
        FolderBrowserDialog.Description = trans.Late(1076, "Verzeichnisbasis auswählen")
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog.SelectedPath = p.SrcBasePath
        FolderBrowserDialog.ShowNewFolderButton = False
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            ' The job's source base path is changed directly, so the choice takes effect even
            ' though it is not saved to Main.Config.
            p.SrcBasePath = FolderBrowserDialog.SelectedPath
            BasePath.Text = p.SrcBasePath
        End If
    End Sub

    Private Sub RestrictToPath_Click(sender As System.Object, e As System.EventArgs) Handles BtnProjectRestrictToPath.Click
        'now show the choose directory dialogue
        FolderBrowserDialog.Reset()
        FolderBrowserDialog.Description = trans.Late(1076, "Verzeichnisbasis auswählen")
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog.SelectedPath = p.SrcBasePath
        FolderBrowserDialog.ShowNewFolderButton = False
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            ' Only fills the text box in effect, because OK_Click later overwrites RestrictToPath
            ' with the box text, so typed edits win as well.
            p.RestrictToPath = FolderBrowserDialog.SelectedPath
            ProjectRestrictToPath.Text = p.RestrictToPath
        End If
    End Sub

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles btnFertig.Click
        ' Once a run has finished the button has DialogResult OK, so a second click only closes
        ' the form and does not repeat the job.
        If btnFertig.DialogResult = Windows.Forms.DialogResult.OK Then Exit Sub
        If _todo = CopyBom.Possibilities.reviseProject Then
            ' Revising asks for a revision text first and stores the newer-revision restriction,
            ' which Load reads back only in revise mode.
            p.RevisionsText =
                FastFinderCommons.InputBox.EingabeText(trans, trans.Late(376, "Revisionstext"), False, trans.Late(510, "Revisionierung"), "")
            Main.Config.AsBoolean(ConfigItem.projectRestrictToNewerRevisionExists, Nothing) = _
                ProjectRestrictToNewerRevisionExists.Checked
        End If

        p.DstBasePath = dstPath.Text
        p.DstProject = dstProject.Text
        p.PreserveDirectoryStructure = preserveDirectoryStructure.Checked
        p.RestrictToNewerRevisionExists = ProjectRestrictToNewerRevisionExists.Checked
        p.RestrictToProject = ProjectRestrictToProject.Checked
        ' Saved on every run, though Load reads it back only in new-project mode.
        Main.Config.AsBoolean(ConfigItem.onlyProjectFiles, Nothing) = ProjectRestrictToProject.Checked
        p.RestrictToNotBaselined = ProjectRestrictToNotBaselined.Checked
        p.RestrictToNotReleased = ProjectRestrictToNoReleased.Checked
        p.RestrictToPath = ProjectRestrictToPath.Text
        p.KeepProperties = keepProperties.Checked
        ' The three-state draft choice is saved as its integer value and read back through the
        ' cast in Load.
        Main.Config.AsInteger(ConfigItem.noDrafts, Nothing) = handleDrafts.CheckState
        Main.Config.AsBoolean(ConfigItem.notSondertabelle1, Nothing) = notSondertabelle1.Checked
        Main.Config.AsBoolean(ConfigItem.notSondertabelle2, Nothing) = notSondertabelle2.Checked
        Main.Config.AsBoolean(ConfigItem.notSondertabelle3, Nothing) = notSondertabelle3.Checked
        p.NoDrafts = handleDrafts.CheckState

        Cursor = Cursors.WaitCursor
        If _bom IsNot Nothing Then
            ' Limits the job to the checked nodes; when none are checked, the collection passed
            ' here is empty.
            p.OnlyTheseFiles = _bom.CheckedNodes
        End If
        p.CopyExternalFiles = CopyExternalFiles.Checked
        ' Progress events append to the log while DoIt runs; the handler is added at most once per
        ' successful run, because later clicks exit early.
        AddHandler p.ProgressInfo, AddressOf ShowProgress
        ' The value returned by DoIt is exposed to the caller through NewFileName after the dialog
        ' closes.
        _newFileName = p.DoIt()
        p.Finish()
        Cursor = Cursors.Default
        ' Relabels the button and gives it DialogResult OK, so the next click closes the form with
        ' OK.
        btnFertig.Text = trans.Late(581, "Fertig")
        btnFertig.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ShowProgress(fromFileName As String, toFileName As String)
        ' Each event becomes one tab-separated line in the log box and is also passed to Info.
        ProgressInfo.AppendText(fromFileName & vbTab & toFileName & neueZeile)
        Info(fromFileName & vbTab & toFileName)
        _somethingChanged = True
    End Sub

    Private Sub HandleDrafts_CheckedChanged(sender As Object, e As EventArgs)
        Select Case handleDrafts.CheckState
            Case CheckState.Checked
                handleDrafts.Text = " " & trans.Late(1172, "Alle Zeichnungen")
            Case CheckState.Indeterminate
                handleDrafts.Text = " " & trans.Late(1173, "Ausgewählte Zeichnungen")
            Case CheckState.Unchecked
                handleDrafts.Text = " " & trans.Late(1102, "Keine Zeichnungen")
        End Select
        ' The icon index equals the CheckState value, so StateIcons must hold the unchecked,
        ' checked and indeterminate images at indexes 0, 1 and 2.
        handleDrafts.ImageIndex = handleDrafts.CheckState
    End Sub
End Class
