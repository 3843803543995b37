' Lets the user pick a folder and file name for saving a file, checks the name against a database
' table for an existing entry, and can remember the chosen folder as a default for that file type.
' Callers set MyPathAndName, OriginalFolder and the write-only flags before the form loads,
' because Load reads the fields they fill to build the folder buttons and the watch-folder menu.
' Each folder button keeps its target folder in Tag; a null Tag hides the button, and MarkButton
' highlights every button whose folder matches the current one. OK runs the duplicate check and
' closes with DialogResult.OK only if it passes. Option Compare Text makes every = and <> string
' comparison in this file case-insensitive.
Option Compare Text
Imports System.IO
Imports FFedge.DB
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.DLM
Imports System.Data.SqlClient
Imports Ookii.Dialogs

Friend Class FileForm
    ''' <summary>
    ''' Extension grouped for picking a working folder: .psm counts as .par and .pwd as .asm. It is
    ''' set only by the MyPathAndName setter.
    ''' </summary>
    Private _ExtType As String = Nothing
    ''' <summary>
    ''' Extension appended when the typed file name has none.
    ''' </summary>
    Private _myExtension As String = Nothing
    ''' <summary>
    ''' When False, Load hides and disables the in-work checkbox instead of loading its saved state.
    ''' </summary>
    Private _MarkAsInWorkIsVisible As Boolean = True
    ''' <summary>
    ''' Chooses between asking whether to save anyway and refusing outright when the name already
    ''' exists.
    ''' </summary>
    Private _AskForOverwrite As Boolean = True
    ''' <summary>
    ''' Folder of the original file, copied into ButtonOriginalFolder.Tag on Load; Nothing hides
    ''' that button.
    ''' </summary>
    Private _OriginalFolder As String = Nothing

    Public Sub New()
        MyBase.New()


        'Diese Methode ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub
    Public Property MyPathAndName() As String
        Get
            ' Reading this property writes the missing extension back into the text box, so it can
            ' change TbFilename and raise TextChanged. Example: folder "C:\W", name "part1",
            ' extension ".par" gives "C:\W\part1.par".
            If Path.GetExtension(TbFilename.Text).Length = 0 Then TbFilename.Text = TbFilename.Text & _myExtension
            Dim tmp As String = Path.Combine(tbOrdner.Text, TbFilename.Text)

            Return tmp
        End Get
        Set(ByVal value As String)
            ' Splits the given path into folder, name and extension, which fill the two text boxes
            ' and the extension fields.
            Dim file As New MyFileClass(value, Config.AsString(ConfigItem.WatchFolderCap, Nothing), False)
            tbOrdner.Text = file.Path
            TbFilename.Text = file.FileName
            _myExtension = file.Extension

            _ExtType = _myExtension
            ' Because of Option Compare Text, ".PSM" and ".Pwd" map as well.
            If _ExtType = ".psm" Then _ExtType = ".par"
            If _ExtType = ".pwd" Then _ExtType = ".asm"
        End Set
    End Property
    Protected Property MyExtension() As String
        Get
            Return _myExtension
        End Get
        Set(ByVal value As String)
            _myExtension = value
        End Set
    End Property
    Friend WriteOnly Property MarkAsInWorkIsVisible() As Boolean
        Set(ByVal value As Boolean)
            _MarkAsInWorkIsVisible = value
        End Set
    End Property
    Friend WriteOnly Property AskForOverwrite() As Boolean
        Set(ByVal value As Boolean)
            _AskForOverwrite = value
        End Set
    End Property
    Public ReadOnly Property MarkAsInWork() As Boolean
        Get
            ' This is an assignment through the parameterized config property, so reading
            ' MarkAsInWork also stores the checkbox state as the new default.
            Config.AsBoolean(ConfigItem.SetInWork, Nothing) = SetInWork.Checked
            Return SetInWork.Checked
        End Get
    End Property
    Public WriteOnly Property OriginalFolder() As String
        Set(ByVal value As String)
            If value Is Nothing Then
                _OriginalFolder = Nothing
            Else
                Dim tmpPath As String = New MyFileClass(value, Config.AsString(ConfigItem.WatchFolderCap, Nothing), True).Path
                ' Falls back to the raw value when no folder can be derived from it.
                If tmpPath.Length = 0 Then tmpPath = value
                _OriginalFolder = tmpPath
            End If
        End Set
    End Property

    Private Sub TextBoxFilename_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbFilename.TextChanged
        ' OK stays disabled while the file name is empty.
        ButtonOK.Enabled = TbFilename.Text.Length > 0
    End Sub

    Private Function hasNoDuplicatesOrCanBeOverwritten(ByVal okMsg As Boolean) As Boolean
        Dim ret As Boolean
        ' The wait cursor is reset in Finally on every path.
        Cursor = Cursors.WaitCursor
        Try

            ' Reading MyPathAndName here may first append the default extension to TbFilename.
            Dim myExtension As String = Path.GetExtension(MyPathAndName)
            Dim whereClause As String
            ' The extension is compared ignoring case, so ".dft" in any case takes the
            ' exact-name branch.
            If (myExtension.Equals(".dft", StringComparison.OrdinalIgnoreCase)) And (Config.AsBoolean(ConfigItem.doFilenameCheckExcludeExtension, Nothing) = False) Then
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateiname), Path.GetFileName(MyPathAndName))
                whereClause = String.Format(" WHERE {0} = @{0}", DLM.DFN(DLM.FieldIDs.Dateiname))
            Else
                ' Matches the base name with any extension: "Bracket.par" becomes the pattern
                ' "Bracket.%", which finds "Bracket.dft" or "Bracket.asm".
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateiname), Path.GetFileNameWithoutExtension(MyPathAndName) & ".%")
                whereClause = String.Format(" WHERE {0} LIKE @{0}", DLM.DFN(DLM.FieldIDs.Dateiname))
            End If

            Dim selText As String = "SELECT " & DLM.DFN(DLM.FieldIDs.Dateiname) & " FROM " & Tables(0).Name
            ' The parameter registered above is used by this query; a non-Nothing result is a
            ' matching stored name and appears in the message.
            Dim exists As Object = GlobalDLM.SQLExecute(selText & whereClause, 2, "DLM_SE", Nothing)
            If exists IsNot Nothing Then
                If _AskForOverwrite Then
                    ' Only a Yes answer lets the save go ahead.
                    ret = MsgBox(String.Format(DB.trans.Late(867, "Es existiert bereits die Datei {0} in der Datenbank."), exists) & FastFinderCommons.Configuration.neueZeile & DB.trans.Late(868, "Soll Die Datei trotzdem gespeichert werden?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DB.trans.Late(1021, "Dateiname existiert bereits")) = MsgBoxResult.Yes
                Else
                    MsgBox(String.Format(DB.trans.Late(867, "Es existiert bereits die Datei {0} in der Datenbank."), exists), MsgBoxStyle.Exclamation, DB.trans.Late(1021, "Dateiname existiert bereits"))
                    ret = False
                End If
            Else
                ret = True
                If okMsg Then MsgBox(DB.trans.Late(869, "Es existiert keine Datei mit diesem Dateinamen in der Datenbank."), MsgBoxStyle.Information, DB.trans.Late(870, "Dateiname existiert nicht"))
            End If
        Catch ex As SqlException
            ' After either error ret keeps its default False, so OK does not close the dialog.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Catch ex As System.Exception
            Global.FastFinderCommons.ExceptionBoxForm.ExceptionBox("", ex)
        Finally
            Cursor = Cursors.Default
        End Try
        Return ret

    End Function


    Private Sub ButtonWatchFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWatchFolder.Click

        ' Opens the watch-folder menu directly below the button.
        ContextMenu1.Show(ButtonWatchFolder, New System.Drawing.Point(0, ButtonWatchFolder.Height))

    End Sub
    Private Sub ContextMenu1_selected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbOrdner.Text = (CType(sender, MenuItem)).Text
        ' Storing the choice keeps the Tag non-null, so MarkButton keeps checking this button.
        ButtonWatchFolder.Tag = tbOrdner.Text
        MarkButton()
    End Sub
    Private Sub ButtonWorkingDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWorkingDir.Click
        ' The button is visible only when Load has put a folder into its Tag.
        tbOrdner.Text = CType(sender, Button).Tag.ToString
        MarkButton()
    End Sub
    Private Sub ButtonOriginalFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOriginalFolder.Click
        tbOrdner.Text = CType(sender, Button).Tag.ToString
        MarkButton()
    End Sub
    Private Sub ButtonOrdnerwahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOrdnerwahl.Click

        ' When the current folder is not watched and the watch-folder button is visible, the
        ' watch-folder menu is shown; otherwise the folder browser opens.
        If Not (New MyFileClass(tbOrdner.Text, Config.AsString(ConfigItem.WatchFolderCap, Nothing), True).IsWatched) AndAlso ButtonWatchFolder.Visible Then
            ContextMenu1.Show(ButtonWatchFolder, New System.Drawing.Point(0, ButtonWatchFolder.Height))
        Else
            ' The browser opens at the current folder.
            Dim Ordnerdialog As New FolderBrowserDialog With {.SelectedPath = tbOrdner.Text}
            If Ordnerdialog.ShowDialog() = DialogResult.OK Then
                Me.tbOrdner.Text = Ordnerdialog.SelectedPath
                MarkButton()
            End If
        End If
    End Sub
    Private Sub MarkButton()
        If Not ButtonOriginalFolder.Tag Is Nothing Then
            ' Needs _OriginalFolder to be non-null; Load copies it into this Tag, so a non-null
            ' Tag means a set folder.
            If tbOrdner.Text.ToLower = _OriginalFolder.ToLower() Then
                ButtonOriginalFolder.BackColor = Color.Thistle
            Else
                ButtonOriginalFolder.BackColor = Control.DefaultBackColor
            End If
        End If
        If Not ButtonWatchFolder.Tag Is Nothing Then
            ' The capture setting is a semicolon-separated list and is tested by substring over
            ' the whole list, while the other three watch folders must match exactly.
            If (Config.AsString(ConfigItem.WatchFolderCap, Nothing).ToLower.Contains(tbOrdner.Text.ToLower) = True) Or
                (Config.AsString(ConfigItem.WatchFolderDft, Nothing).ToLower.Equals(tbOrdner.Text.ToLower) = True) Or
                (Config.AsString(ConfigItem.WatchFolderAsm, Nothing).ToLower.Equals(tbOrdner.Text.ToLower) = True) Or
                (Config.AsString(ConfigItem.WatchFolderPar, Nothing).ToLower.Equals(tbOrdner.Text.ToLower) = True) Then
                ButtonWatchFolder.BackColor = Color.Thistle
            Else
                ButtonWatchFolder.BackColor = Control.DefaultBackColor
            End If
        End If

        If Not ButtonWorkingDir.Tag Is Nothing Then
            If tbOrdner.Text.ToLower = CType(ButtonWorkingDir.Tag, String).ToLower Then
                ButtonWorkingDir.BackColor = Color.Thistle
            Else
                ButtonWorkingDir.BackColor = Control.DefaultBackColor
            End If
        End If
    End Sub

    Private Sub FileForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without available data nothing below runs, so buttons, menu and captions keep their
        ' designer state.
        If DB.IsDataAvailable(False) Then

            'Buttons und menuitems herrichten
            If _MarkAsInWorkIsVisible Then
                SetInWork.Checked = Config.AsBoolean(ConfigItem.SetInWork, Nothing)
            Else
                SetInWork.Visible = False
                SetInWork.Enabled = False
            End If

            ButtonOriginalFolder.Tag = _OriginalFolder
            ' Cleared here and set below only if a working folder is configured for this file
            ' type.
            ButtonWorkingDir.Tag = Nothing


            'Alle watchfolder:
            If Not Config.FirstWatchFolder.Length = 0 Then
                ContextMenu1.MenuItems.Clear()
                ' Each semicolon-separated capture folder becomes one menu entry.
                For Each mItem As String In Config.AsString(ConfigItem.WatchFolderCap, Nothing).Split(";"c)
                    ContextMenu1.MenuItems.Add(mItem, AddressOf ContextMenu1_selected)
                Next
                ' The separator is added only if at least one of the three extra folders follows.
                If Config.AsBoolean(ConfigItem.b2_4, Nothing) Or Config.AsBoolean(ConfigItem.b2_7, Nothing) Or Config.AsBoolean(ConfigItem.b2_10, Nothing) Then
                    ContextMenu1.MenuItems.Add("-")
                End If

                If Config.AsBoolean(ConfigItem.b2_4, Nothing) Then
                    ContextMenu1.MenuItems.Add(Config.AsString(ConfigItem.WatchFolderDft, Nothing), AddressOf ContextMenu1_selected)
                End If
                If Config.AsBoolean(ConfigItem.b2_7, Nothing) Then
                    ContextMenu1.MenuItems.Add(Config.AsString(ConfigItem.WatchFolderAsm, Nothing), AddressOf ContextMenu1_selected)
                End If
                If Config.AsBoolean(ConfigItem.b2_10, Nothing) Then
                    ContextMenu1.MenuItems.Add(Config.AsString(ConfigItem.WatchFolderPar, Nothing), AddressOf ContextMenu1_selected)
                End If


                ButtonWatchFolder.Tag = Config.FirstWatchFolder
            Else
                ButtonWatchFolder.Tag = Nothing
            End If

            'Locale Dateien (Zeichnungen, 3D-Modelle nach disziplin)
            If _ExtType = ".dft" Then
                If Config.IsSet(ConfigItem.DirDft, Nothing) Then ButtonWorkingDir.Tag = Config.AsString(ConfigItem.DirDft, Nothing)
            End If
            If _ExtType = ".asm" Then
                If Config.IsSet(ConfigItem.DirAsm, Nothing) Then ButtonWorkingDir.Tag = Config.AsString(ConfigItem.DirAsm, Nothing)
            End If
            If _ExtType = ".par" Then
                If Config.IsSet(ConfigItem.DirPsm, Nothing) Then ButtonWorkingDir.Tag = Config.AsString(ConfigItem.DirPsm, Nothing)
            End If

            ' Visibility follows the Tags, so a button appears only when it has a folder to jump
            ' to.
            ButtonOriginalFolder.Visible = (Not ButtonOriginalFolder.Tag Is Nothing)
            ButtonWatchFolder.Visible = (Not ButtonWatchFolder.Tag Is Nothing)
            ButtonWorkingDir.Visible = (Not ButtonWorkingDir.Tag Is Nothing)

            MarkButton()

            LabelSearch.Text = DB.trans.Late(871, "in:")
            ButtonWatchFolder.Text = DB.trans.Late(872, "FastFinder Ordner")
            ButtonOrdnerwahl.Text = DB.trans.Late(873, "Ordner wählen")
            ButtonWorkingDir.Text = DB.trans.Late(874, "Mein Standard-Ordner")
            ButtonOriginalFolder.Text = DB.trans.Late(875, "Ordner des Originals")
            Label1.Text = DB.trans.Late(877, "Ordner:")
            CheckBoxDefault.Text = DB.trans.Late(878, "Diesen Ordner als Standard merken")

            ' The checkbox shows no text; the label beside it carries the caption.
            SetInWork.Text = ""
            LblSetInWork.Text = DB.trans.Late(880, "Als 'In Arbeit' markieren")
            ButtonCancel.Text = DB.trans.Late(192, "Abbrechen")
            ButtonOK.Text = DB.trans.Late(193, "OK")
            LabelFilename.Text = DB.trans.Late(294, "Dateiname") & ":"
        End If
    End Sub

    Private Sub FileForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Closed runs whether the dialog ended with OK or Cancel, and it stores the folder of the
        ' final path as the default for its type.
        If CheckBoxDefault.Checked Then
            ' These comparisons are case-insensitive, so ".DFT" also updates the drawing folder.
            If Path.GetExtension(MyPathAndName) = ".dft" Then
                Config.AsString(ConfigItem.DirDft, Nothing) = Path.GetDirectoryName(MyPathAndName)
            ElseIf (Path.GetExtension(MyPathAndName) = ".asm") Or (Path.GetExtension(MyPathAndName) = ".pwd") Then
                Config.AsString(ConfigItem.DirAsm, Nothing) = Path.GetDirectoryName(MyPathAndName)
            ElseIf (Path.GetExtension(MyPathAndName) = ".par") Or (Path.GetExtension(MyPathAndName) = ".psm") Then
                Config.AsString(ConfigItem.DirPsm, Nothing) = Path.GetDirectoryName(MyPathAndName)
            End If
        End If
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Friend Overridable Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ' Setting DialogResult closes the modal dialog; if the check fails, the form stays open
        ' for another name or folder.
        If hasNoDuplicatesOrCanBeOverwritten(False) Then DialogResult = DialogResult.OK
    End Sub

End Class
