' Runs a three-page wizard that gathers files for the document database, optionally copies or
' moves them into a watched folder first, and then writes one database row per document. Execute
' loads the configuration, sets the translated texts and builds two parallel folder arrays, then
' hands control to the base wizard. On the selection page, files end up in SelectedFilesList and
' rejected ones in SelectedFilesErrorList. When the progress page becomes active, StartAddFiles
' sends each file through TryAddFileToDB to SaveDocToDB or AddDok and sorts the outcome into
' AddedFiles or AddErrorFiles. On the final page those lists are shown and failed files can be put
' back into the selection. SaveDocToDB, GetProp and InsertLinksInDB share the open Revision
' Manager objects, the property sets and the custom-property cache as fields.
Imports FastFinderCommons.DocumentsSource
Imports FastFinderCommons.Configuration
Imports FastFinderCommons

''' <summary>
''' The wizard pages, labels and buttons used below are members of this form or of WizardForm, and
''' the page events arrive from the base class.
''' </summary>
Public Class AddToDBForm
    Inherits WizardForm

    ''' <summary>
    ''' Pairs a path with the reason it was rejected. The same type is used for selection errors and
    ''' for errors while adding to the database.
    ''' </summary>
    Friend Structure FileError
        Public ReadOnly Filename As String
        Public ReadOnly Message As String
        Public Sub New(Filename As String, Message As String)
            Me.Filename = Filename
            Me.Message = Message
        End Sub
    End Structure

    ''' <summary>
    ''' Records a file that was added on the progress page, for the counts on the final page.
    ''' </summary>
    Friend Structure FileSuccess
        Public ReadOnly Filename As String
        Public ReadOnly DokId As Guid
        Public Sub New(Filename As String, DokGuid As Guid)
            Me.Filename = Filename
            Me.DokId = DokGuid
        End Sub
    End Structure

    ''' <summary>
    ''' Loaded in Execute. It supplies the watch folder list, the extension lists used by
    ''' IsFileToAdd and the custom property names used in GetProp.
    ''' </summary>
    Private Config As New Configuration.ConfigClass
    Private trans As FastFinderCommons.Configuration.TranslationClass
    ''' <summary>
    ''' Parallel arrays with the same length and index order: replaceFolders(i) holds the other
    ''' spelling (local or UNC) of watchedFolders(i). InsertLinksInDB uses them to rewrite linked
    ''' paths back to the configured spelling.
    ''' </summary>
    Private watchedFolders As String()
    Private replaceFolders As String()

    ''' <summary>
    ''' The order matters here: trans and Config must be ready before AddToDBForm_Load, because
    ''' every label text goes through trans and the watch folder hint reads Config. Returns whatever
    ''' the base wizard's Execute returns.
    ''' </summary>
    Public Overloads Function Execute(pdlm As FastFinderCommons.DLM) As Boolean
        _dlm = pdlm
        trans = FFPrepMain.trans

        Config.Load("")
        AddToDBForm_Load()

        ' The setting is a semicolon-separated list. For example "W:\Cad;W:\Lib" gives two
        ' entries, and splitting twice gives two separate arrays, so one can be overwritten while
        ' the other keeps the original.
        Dim WatchFolders As String = Config.AsString(ConfigItem.WatchFolder, Nothing)
        watchedFolders = WatchFolders.Split(";"c)
        replaceFolders = WatchFolders.Split(";"c)
        For i = 0 To watchedFolders.Length - 1
            ' Each entry is turned into its other form: a UNC entry becomes its local path and a
            ' local entry becomes its UNC path.
            Dim tf As New Configuration.MyFileClass(watchedFolders(i), WatchFolders, True)
            If tf.IsUnc Then
                replaceFolders(i) = tf.NormalizeToLocal
            Else
                replaceFolders(i) = tf.NormalizeToUNC
            End If
        Next
        Return MyBase.Execute(trans)
    End Function

    ''' <summary>
    ''' The Back button from any page leads to the selection page.
    ''' </summary>
    Protected Overrides Function GetPreviousPage() As System.Windows.Forms.Control
        Return PageSelectFiles
    End Function

#Region "Form im Wizarddesign"
#Region "Form-Events"
    ''' <summary>
    ''' This is not wired to the Load event; Execute calls it directly. Each text comes from
    ''' trans.Late with a text number and a German fallback.
    ''' </summary>
    Private Sub AddToDBForm_Load()
        Label5.Text = trans.Late(564, "Hier können Sie die Fehlergründe sehen, und erneut versuchen die Dateien hinzuzufügen")
        ButtonShowSelectionErrors.Text = trans.Late(75, "Anzeigen") & "..."
        Label4.Text = trans.Late(565, "Hier können Sie auch einzelne Dateien aus der Auswahl entfernen.")
        BtnShowSelectedFiles.Text = trans.Late(75, "Anzeigen") & "..."
        Label3.Text = trans.Late(566, "Dateien können nicht hinzugefügt werden")
        Label2.Text = trans.Late(567, "Dateien ausgewählt")
        ButtonAddFiles.Text = trans.Late(568, "Dateien auswählen...")
        Label1.Text = trans.Late(569, "Sie können entweder einzelne Dateien auswählen, oder einen Ordner angeben, aus welchem dann alle Dateien ausgewählt werden.")
        Label12.Text = trans.Late(570, "Auf der nächsten Seite erhalten Sie abschließend eine Übersicht über die Fehlerursachen.")
        Label8.Text = trans.Late(571, "Dateien konnten nicht hinzugefügt werden.")
        Label10.Text = trans.Late(572, "Dateien hinzugefügt")
        Label9.Text = trans.Late(573, "Verbleibende Zeit:")
        Label7.Text = trans.Late(26, "Datei") & ":"
        ButtonRetryErrors.Text = trans.Late(574, "Fehlgeschlagene Dateien erneut versuchen")
        ButtonSeeErrors.Text = trans.Late(575, "Fehlergründe ansehen")
        Label11.Text = trans.Late(576, "Dateien konnten nicht hinzugefügt werden.")
        Label14.Text = trans.Late(577, "Dateien erfolgreich hinzugefügt")

        PageSelectFiles.Text = trans.Late(568, "Dateien auswählen...")
        PageProgress.Text = trans.Late(579, "Fortschritt")
        PageSuccess.Text = trans.Late(581, "Fertig")

        MI_DoOnlyFiles.Text = trans.Late(583, "Einzelne Dateien...")
        MI_DoFolder.Text = trans.Late(584, "Alle Dateien in Ordner...")
        MI_DoFolderAndSubFolders.Text = trans.Late(585, "Alle Dateien in Ordner und Unterordner...")

        Text = trans.Late(586, "Dateien zur Datenbank hinzufügen")
        ' Shows the configured watch folder value as it is stored, so with several folders the
        ' semicolons appear in the hint.
        LabelWatchFolder.Text = String.Format(trans.Late(563, "Hinweis: Alle Dateien müssen unterhalb des überwachten Verzeichnisses {0} liegen."), Config.AsString(ConfigItem.WatchFolder, Nothing))

        PageSelectFiles.ToolTipText = trans.Late(578, "Welche Dateien sollen hinzugefügt werden?")
        PageProgress.ToolTipText = trans.Late(580, "Die ausgewählten Dateien werden nun zur Datenbank hinzugefügt.")
        PageSuccess.ToolTipText = trans.Late(582, "Der Vorgang ist abgeschlossen.")

        Label16.Text = trans.Late(658, "Unter 'Fehlergründe ansehen' können Sie auch einzelne fehlgeschlagene Dateien verwerfen. ") & _
                        trans.Late(659, "Wenn Sie die Fehlerursachen beheben konnten, können Sie diese Dateien erneut versuchen.")
    End Sub

    ''' <summary>
    ''' Entering the progress page runs the whole import synchronously inside this event and then
    ''' moves straight on to the final page. The Refresh first paints the page before the long work
    ''' starts.
    ''' </summary>
    Private Sub AddToDBForm_PageActive(ByVal Sender As Object, ByVal Page As System.Windows.Forms.TabPage) Handles Me.PageActive
        If Page Is PageProgress Then
            PageProgress.Refresh()
            StartAddFiles()
            PreviewsCreatedCount = -1
            CurrentPage = PageSuccess
        End If
    End Sub

    ''' <summary>
    ''' Runs before a page is shown. The selection page recounts and enables Next only when at least
    ''' one file is selected. The progress page clears its labels and disables both navigation
    ''' buttons so that the run cannot be left halfway through. The final page shows the totals.
    ''' </summary>
    Private Sub AddToDBForm_PreparePage(ByVal Sender As Object, ByVal Page As System.Windows.Forms.TabPage, ByVal IsForward As Boolean) Handles Me.PreparePage
        If Page Is PageSelectFiles Then
            SelectedFilesChanged()
            CanGoNext = (SelectedFilesList.Count > 0)
            BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
            ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
        ElseIf Page Is PageProgress Then
            LabelFileName.Text = ""
            LabelTimeRemaining.Text = ""
            LabelAddedFiles.Text = ""
            LabelNotAddedFiles.Text = ""
            CanGoNext = False
            CanGoPrevious = False
        ElseIf Page Is PageSuccess Then
            AddedFilesChanged()
        End If
    End Sub

#End Region

#Region "Seite PageSelectFiles"

    ''' <summary>
    ''' Opens the context menu just below the button's bottom edge. It offers single files, one
    ''' folder, or a folder with its subfolders.
    ''' </summary>
    Private Sub ButtonAddFiles_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAddFiles.Click
        ContextMenu1.Show(ButtonAddFiles, New System.Drawing.Point(0, ButtonAddFiles.Height))
    End Sub


    ''' <summary>
    ''' Adds the files picked in the file dialog. The first unwatched file brings up the copy/move
    ''' question. Because TargetPathForImport then holds a path, the answer is reused for all later
    ''' files of the same pick. If the user keeps the method but cancels the folder choice, the path
    ''' stays Nothing and the question comes again for the next unwatched file. Cancelling the
    ''' question ends the loop and leaves the rest of the picked files out.
    ''' </summary>
    Private Sub MI_SelectFiles_Click(sender As Object, e As System.EventArgs) Handles MI_DoOnlyFiles.Click
        With FFPrepMain.OpenSolidEdgeFiles
            .Title = trans.Late(568, "Dateien auswählen...")
            ' InitialDirectory is empty only on the first use; after that the dialog keeps the
            ' last folder.
            If .InitialDirectory.Length = 0 Then
                .InitialDirectory = Config.FirstWatchFolder()
            End If

            If .ShowDialog(Me) = DialogResult.OK Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Try
                    ' Setting the timestamp to now makes the throttled refresh inside
                    ' AddToSelection wait a full second before its first update.
                    SelectionLastRefresh = Now
                    ' Resets the choices, so a target or method from an earlier pick is not
                    ' applied to this one.
                    TargetPathForImport = Nothing

                    ImportMethod = IMethod.Copy
                    For Each Filename In .FileNames
                        Dim tf As New Configuration.MyFileClass(Filename, Config.AsString(ConfigItem.WatchFolder, Nothing), False)
                        If Not tf.IsWatched Then
                            If TargetPathForImport Is Nothing Then
                                If AskForImportPathAndMethod(TargetPathForImport, ImportMethod) = False Then
                                    Exit For
                                End If
                            End If
                        End If
                        AddToSelection(Filename, TargetPathForImport, ImportMethod)
                        CanGoNext = (SelectedFilesList.Count > 0)
                        BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
                        ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
                        ' Lets the UI process clicks so that Cancel can set CancelPressed. On
                        ' cancel the method returns at once, without the final count refresh
                        ' below.
                        Application.DoEvents()
                        If CancelPressed Then Return
                    Next
                Catch ex As Exception
                    ExceptionBoxForm.ExceptionBox(trans.Late(587, "Unerwarteter Ausnahmefehler beim Hinzufügen der Dateien."), ex)
                End Try
                ' A forced refresh after the loop, because the throttled updates during the loop
                ' may have skipped the last changes.
                SelectedFilesChanged()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                CanGoNext = (SelectedFilesList.Count > 0)
                BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
                ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
            End If
        End With
    End Sub

    Private Sub MI_SelectFolder_Click(sender As Object, e As System.EventArgs) Handles MI_DoFolder.Click
        DoSelectFolders(False)
    End Sub

    Private Sub MI_SelectSubfolders_Click(sender As Object, e As System.EventArgs) Handles MI_DoFolderAndSubFolders.Click
        DoSelectFolders(True)
    End Sub

    ''' <summary>
    ''' Adds every matching file of one folder and, if requested, of all its subfolders. The watched
    ''' check and the copy/move question apply once to the chosen folder, not to each file.
    ''' </summary>
    Private Sub DoSelectFolders(IncludeSubFolders As Boolean)
        FFPrepMain.FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        ' SelectedPath is empty only on the first use; after that the dialog keeps the previous
        ' folder.
        If FFPrepMain.FolderBrowserDialog.SelectedPath.Length = 0 Then
            FFPrepMain.FolderBrowserDialog.SelectedPath = Config.FirstWatchFolder()
        End If
        If IncludeSubFolders Then
            FFPrepMain.FolderBrowserDialog.Description = trans.Late(588, "Alle Solid Edge-Dateien im Ordner und seinen Unterordnern werden ausgewählt.")
        Else
            FFPrepMain.FolderBrowserDialog.Description = trans.Late(589, "Alle Solid Edge-Dateien im Ordner werden ausgewählt.")
        End If
        If FFPrepMain.FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                TargetPathForImport = Nothing
                ImportMethod = IMethod.Copy
                SelectionLastRefresh = Now
                Dim FolderToAdd As String = FFPrepMain.FolderBrowserDialog.SelectedPath
                Dim tf As New Configuration.MyFileClass(FolderToAdd, Config.AsString(ConfigItem.WatchFolder, Nothing), True)
                If tf.IsWatched = False Then
                    If AskForImportPathAndMethod(TargetPathForImport, ImportMethod) = False Then
                        ' Cancelling the question skips the folder entirely, but the count refresh
                        ' after End Try still runs.
                        Exit Try
                    End If
                End If
                AddFolderToSelection(FolderToAdd, IncludeSubFolders, TargetPathForImport, ImportMethod)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(587, "Unerwarteter Ausnahmefehler beim Hinzufügen der Dateien."), ex)
            End Try
            SelectedFilesChanged()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            CanGoNext = (SelectedFilesList.Count > 0)
            BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
            ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
        End If
    End Sub

    ''' <summary>
    ''' These keep the last import target and method after a selection run.
    ''' ButtonShowSelectionErrors_Click reuses them when files are retried.
    ''' </summary>
    Private TargetPathForImport As String
    Private ImportMethod As IMethod

    Private Enum IMethod
        Copy
        Move
    End Enum

    ''' <summary>
    ''' Yes selects Copy, No selects Move, and anything else returns False with neither argument
    ''' changed. If the folder dialog is then cancelled, the function still returns True but
    ''' TargetPathForImport keeps its old value. In the callers that value is Nothing, so
    ''' AddToSelection files the unwatched files as errors instead of importing them.
    ''' </summary>
    Private Function AskForImportPathAndMethod(ByRef TargetPathForImport As String, ByRef ImportMethod As IMethod) As Boolean
        Dim Hinweis As DialogResult
        Hinweis = System.Windows.Forms.MessageBox.Show(trans.Late(590, "Kopieren = Ja, Verschieben = Nein, sonst Abbruch"), trans.Late(591, "Auswahl Aktion für Dateien"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If Hinweis = Windows.Forms.DialogResult.Yes Then
            ImportMethod = IMethod.Copy
        ElseIf Hinweis = Windows.Forms.DialogResult.No Then
            ImportMethod = IMethod.Move
        Else
            Return False
        End If

        ' The folder dialog is disposed in this method once the result has been read.
        Dim fbd As New Ookii.Dialogs.FolderBrowserDialog
        With fbd
            .Description = trans.Late(592, "Bitte jetzt den Zielordner auswählen!")
            .RootFolder = Environment.SpecialFolder.Desktop

            .SelectedPath = Config.FirstWatchFolder()
            If .ShowDialog() = DialogResult.OK Then
                TargetPathForImport = .SelectedPath
            End If
            .Dispose()
        End With
        Return True
    End Function

    ''' <summary>
    ''' Takes a bare file name. The five built-in extensions are accepted whatever the settings say.
    ''' Other extensions count only when their group is switched on and lists them. For example,
    ''' "Part1.PAR" is lowercased to ".par", trimmed to "par" and accepted.
    ''' </summary>
    Public Shared Function IsFileToAdd(FileName As String, cfg As ConfigClass) As Boolean
        ' A name starting with "~" is always rejected, even if its extension is in a list.
        If FileName.StartsWith("~") Then
            Return False
        End If
        Dim Extension As String = IO.Path.GetExtension(FileName).ToLower
        ' A name without an extension, such as "README", has an empty extension and is rejected.
        If Extension.Length = 0 Then
            Return False
        End If
        ' Removes the leading dot so the extension can be compared with entries like "par".
        Extension = Extension.Substring(1)
        If Extension = "par" _
            OrElse Extension = "psm" _
            OrElse Extension = "pwd" _
            OrElse Extension = "asm" _
            OrElse Extension = "dft" Then
            Return True
        End If

        ' The extension must equal a whole entry of the configured list, so "xls" does not match
        ' a list that contains only "xlsx". Because And and Or are used here, all three settings
        ' are read every time.
        If ((cfg.AsBoolean(ConfigItem.DocCFG, Nothing) And ListHasExtension(cfg.AsString(ConfigItem.DocCFGItems, Nothing), Extension)) Or
            (cfg.AsBoolean(ConfigItem.ExcelFiles, Nothing) And ListHasExtension(cfg.AsString(ConfigItem.ExcelFilesItems, Nothing), Extension)) Or
            (cfg.AsBoolean(ConfigItem.MailFiles, Nothing) And ListHasExtension(cfg.AsString(ConfigItem.MailFilesItems, Nothing), Extension))) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Selects matching files in one folder and, if requested, walks its subfolders. The target
    ''' path is extended by each subfolder's name, so the source tree is mirrored under the target.
    ''' For example, target D:\Import and subfolder C:\Src\Sub1 give D:\Import\Sub1.
    ''' </summary>
    Private Sub AddFolderToSelection(Path As String, IncludeSubFolders As Boolean, TargetPathForImport As String, ImportMethod As IMethod)
        ' A folder path longer than 248 characters is passed to Err and skipped together with all
        ' its subfolders.
        If Path.Length > 248 Then
            Err(Path & " Länge = " & Path.Length & ". Wird nicht mehr bearbeitet.")
            Exit Sub
        End If
        Try
            Dim filelist() As String = IO.Directory.GetFiles(Path)

            For Each FileName In filelist
                ' A full name longer than 260 characters is reported through Err and skipped, and
                ' the other files carry on.
                If FileName.Length > 260 Then
                    Err(FileName & " " & trans.Late(1050, "Maximal 260 Zeichen für Pfad und Name"))
                    Continue For
                End If
                If IsFileToAdd(IO.Path.GetFileName(FileName), Config) Then
                    AddToSelection(FileName, TargetPathForImport, ImportMethod)
                End If
            Next
        Catch ex As Exception
            ' If GetFiles or an addition throws, the folder itself goes into the error list and
            ' the rest of its files are not visited.
            SelectedFilesErrorList.Add(New FileError(Path, ex.Message))
        End Try
        Application.DoEvents()
        ' Each recursion level checks for cancel, so a cancel stops at the next folder boundary.
        If CancelPressed Then Return

        If IncludeSubFolders Then
            ' GetDirectories lies outside the Try, so its exceptions reach the caller's handler.
            ' DoSelectFolders shows them in the exception box.
            For Each FolderName In IO.Directory.GetDirectories(Path)
                Dim NewTargetPath As String = Nothing
                ' With no target (a watched source), subfolders get no target either, and their
                ' files must already be watched.
                If TargetPathForImport IsNot Nothing Then
                    Dim RelativePath As String = IO.Path.GetFileName(FolderName)
                    NewTargetPath = IO.Path.Combine(TargetPathForImport, RelativePath)
                End If
                AddFolderToSelection(FolderName, IncludeSubFolders, NewTargetPath, ImportMethod)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the new full path, which is the target folder plus the source file name.
    ''' CreateDirectory has no effect when the folder already exists.
    ''' </summary>
    Private Function ImportFile(Filename As String, TargetPathForImport As String, ImportMethod As IMethod) As String
        Dim NeueFile As String = IO.Path.Combine(TargetPathForImport, IO.Path.GetFileName(Filename))
        If Not String.IsNullOrEmpty(TargetPathForImport) Then
            IO.Directory.CreateDirectory(TargetPathForImport)
        End If
        Select Case ImportMethod
            Case IMethod.Copy
                Try
                    ' Clears the destination and its .cfg sibling first, so that File.Copy and
                    ' File.Move, which both refuse an existing destination, can succeed. Failures
                    ' of this clean-up are ignored.
                    FastFinderCommons.Utils.DeleteFile(NeueFile)
                    FastFinderCommons.Utils.DeleteFile(IO.Path.ChangeExtension(NeueFile, ".cfg"))
                Catch ex As Exception
                End Try
                IO.File.Copy(Filename, NeueFile)
                ' An assembly also takes along the .cfg file of the same base name. For example,
                ' C:\x\A.asm brings C:\x\A.cfg to the target as A.cfg. Exceptions here propagate
                ' to AddToSelection, which records them for the file.
                If Filename.ToLower.EndsWith(".asm") Then
                    IO.File.Copy(IO.Path.ChangeExtension(Filename, ".cfg"), IO.Path.ChangeExtension(NeueFile, ".cfg"))
                End If
            Case IMethod.Move
                Try
                    FastFinderCommons.Utils.DeleteFile(NeueFile)
                    FastFinderCommons.Utils.DeleteFile(IO.Path.ChangeExtension(NeueFile, ".cfg"))
                Catch ex As Exception
                End Try
                IO.File.Move(Filename, NeueFile)
                If Filename.ToLower.EndsWith(".asm") Then
                    IO.File.Move(IO.Path.ChangeExtension(Filename, ".cfg"), IO.Path.ChangeExtension(NeueFile, ".cfg"))
                End If
        End Select
        Return NeueFile
    End Function

    ''' <summary>
    ''' Validates one path and either selects it, files it as an error, or imports it and validates
    ''' the copy. Navigation buttons are disabled during the call; every caller enables them again
    ''' afterwards. There is no duplicate check, so a file picked twice appears twice in the list.
    ''' </summary>
    Private Sub AddToSelection(PathAndName As String, TargetPathForImport As String, ImportMethod As IMethod)
        CanGoNext = False
        BtnShowSelectedFiles.Enabled = False
        ButtonShowSelectionErrors.Enabled = False

        Dim Path As String = IO.Path.GetDirectoryName(PathAndName)
        ' The folder part may be at most 248 characters and the whole path at most 260. The folder
        ' limit is checked first.
        If Path.Length > 248 Then
            SelectedFilesErrorList.Add(New FileError(PathAndName, trans.Late(1050, "Maximal 260 Zeichen für Pfad und Name") & " (path > 248) "))
        ElseIf PathAndName.Length > 260 Then
            SelectedFilesErrorList.Add(New FileError(PathAndName, trans.Late(1050, "Maximal 260 Zeichen für Pfad und Name")))
        Else
            Try
                Dim tf As New Configuration.MyFileClass(PathAndName, Config.AsString(ConfigItem.WatchFolder, Nothing), False)
                If tf.Exists = False Then
                    SelectedFilesErrorList.Add(New FileError(PathAndName, trans.Late(593, "Datei existiert nicht")))
                ElseIf Not tf.IsWatched Then
                    If TargetPathForImport Is Nothing Then
                        SelectedFilesErrorList.Add(New FileError(PathAndName, trans.Late(594, "Datei ist außerhalb des überwachten Verzeichnis")))
                    Else
                        ' After the import, the new path is checked again with no target. If the
                        ' target itself lies outside the watched folders, the copy ends up as an
                        ' "outside" error instead of being imported over and over.
                        Dim NeuDatei As String = ImportFile(PathAndName, TargetPathForImport, ImportMethod)
                        AddToSelection(NeuDatei, Nothing, ImportMethod)
                    End If
                Else
                    ' Files for which IsSEExtension is False are selected directly. The others are
                    ' selected only when IsFileToAdd accepts the name, and a rejected one is
                    ' dropped without an error entry.
                    If Not tf.IsSEExtension Then
                        SelectedFilesList.Add(PathAndName)
                    Else
                        If IsFileToAdd(IO.Path.GetFileName(PathAndName), Config) Then
                            SelectedFilesList.Add(PathAndName)
                        End If
                    End If
                End If
            Catch ex As Exception
                SelectedFilesErrorList.Add(New FileError(PathAndName, ex.Message))
            End Try
        End If
        ' A throttled refresh, so selecting thousands of files updates the counts at most about
        ' once a second.
        SelectedFilesChanged(False)
    End Sub

    Private SelectionLastRefresh As DateTime
    ''' <summary>
    ''' ForceRefresh defaults to True. With False, the labels update only when the last update is
    ''' more than one second old. For example, with a refresh at 0.2 s, a call at 0.9 s is skipped
    ''' and a call at 1.3 s updates.
    ''' </summary>
    Private Sub SelectedFilesChanged(Optional ForceRefresh As Boolean = True)
        If ForceRefresh OrElse SelectionLastRefresh < Now.AddSeconds(-1) Then
            SelectionLastRefresh = Now
            LabelSelectedFiles.Text = SelectedFilesList.Count.ToString
            LabelNotSelectedFiles.Text = SelectedFilesErrorList.Count.ToString
            LabelSelectedFiles.Refresh()
            LabelNotSelectedFiles.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Untyped lists: SelectedFilesList holds path strings, and SelectedFilesErrorList holds
    ''' FileError values.
    ''' </summary>
    Private SelectedFilesList As New ArrayList
    Private SelectedFilesErrorList As New ArrayList

    ''' <summary>
    ''' The dialog gets the selection list itself. Counts and buttons are then recomputed from the
    ''' list as it stands after the dialog closes.
    ''' </summary>
    Private Sub BtnShowSelectedFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnShowSelectedFiles.Click
        Dim SelectedFilesForm As New SelectedFilesForm()
        SelectedFilesForm.Execute(SelectedFilesList, Config)
        SelectedFilesChanged()
        CanGoNext = (SelectedFilesList.Count > 0)
        BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
        ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
    End Sub

    ''' <summary>
    ''' The errors dialog returns the files to try again, or Nothing. The returned files go through
    ''' AddToSelection again with the last target and method.
    ''' </summary>
    Private Sub ButtonShowSelectionErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonShowSelectionErrors.Click
        Dim SelectedFilesErrorsForm As New SelectedFilesErrorsForm
        Dim SelectedFiles = SelectedFilesErrorsForm.Execute(SelectedFilesErrorList, Config.FirstWatchFolder(), trans)
        If SelectedFiles IsNot Nothing Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                SelectionLastRefresh = Now
                For Each File As String In SelectedFiles
                    AddToSelection(File, TargetPathForImport, ImportMethod)
                Next
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(587, "Unerwarteter Ausnahmefehler beim Hinzufügen der Dateien."), ex)
            End Try
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

        SelectedFilesChanged()
        CanGoNext = (SelectedFilesList.Count > 0)
        BtnShowSelectedFiles.Enabled = (SelectedFilesList.Count > 0)
        ButtonShowSelectionErrors.Enabled = (SelectedFilesErrorList.Count > 0)
    End Sub

#End Region


#Region "Seite PageProgress"

    ''' <summary>
    ''' Set in Execute. It is the data layer used for parameters, SQL commands and the LastDBChange
    ''' stamp.
    ''' </summary>
    Private _dlm As FastFinderCommons.DLM

    ''' <summary>
    ''' Results of the latest run, cleared at the start of each StartAddFiles. AddErrorFiles holds
    ''' FileError and AddedFiles holds FileSuccess.
    ''' </summary>
    Private AddErrorFiles As New ArrayList
    Private AddedFiles As New ArrayList

    ''' <summary>
    ''' The Application is created at the start of each run and released at its end. The Document is
    ''' the file most recently opened by SaveDocToDB, and InsertLinksInDB reads its links.
    ''' </summary>
    Private RevisionManagerApplication As RevisionManager.Application
    Private RevisionManagerDocument As RevisionManager.Document
    ''' <summary>
    ''' 0 means not yet probed. SaveDocToDB sets it once, and the value then stays for the lifetime
    ''' of the form.
    ''' </summary>
    Private SEVersion As Integer = 0

    Private PreviewsCreatedCount As Integer
    Private PreviewsErrors As ArrayList

    ''' <summary>
    ''' Adds every selected file to the database, updating the progress labels as it goes. Maximum
    ''' is the file count plus one: the loop steps once per file and the final PerformStep fills the
    ''' bar. For example, 10 files give Maximum 11, value 10 after the loop and 11 at the end. If
    ''' the COM object cannot be created, a message is shown and nothing is processed, which leaves
    ''' the selection intact.
    ''' </summary>
    Private Sub StartAddFiles()
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = SelectedFilesList.Count + 1
        Dim StartTime As DateTime = Now
        LabelAddedFiles.Text = "0"
        LabelNotAddedFiles.Text = "0"

        LabelFileName.Text = trans.Late(596, "Erstelle SolidEdge.FileProperties-Objekt...")
        LabelFileName.Refresh()
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        LabelFileName.Text = trans.Late(597, "Erstelle RevisionManager.Application-Objekt...")
        LabelFileName.Refresh()

        Try
            RevisionManagerApplication = New RevisionManager.Application()
        Catch ex As Exception
            MsgBox(String.Format(trans.Late(598, "Das COM-Objekt 'RevisionManager.Application' konnte nicht erstellt werden. {1}Meldung:{1} {0}{1}{1} ") &
                                 trans.Late(599, "Möglicherweise ist Solid Edge nicht richtig installiert, oder der Revisionmanager nicht geladen. ") &
                                 trans.Late(600, "Es können keine Dokumente zur Datenbank hinzugefügt werden."), ex.Message, FastFinderCommons.Configuration.neueZeile), MsgBoxStyle.Critical, "Fataler Fehler")
            Exit Sub
        End Try

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        AddErrorFiles.Clear()
        AddedFiles.Clear()
        Try
            ' Files are handled in list order. A cancel takes effect only after the current file
            ' is finished.
            For Each FileName As String In SelectedFilesList

                LabelFileName.Text = FileName
                LabelTimeRemaining.Text = TimeRemainingString(StartTime, ProgressBar1)
                Dim ErrorReason As String = TryAddFileToDB(FileName)
                If ErrorReason IsNot Nothing Then
                    AddErrorFiles.Add(New FileError(FileName, ErrorReason))
                    LabelNotAddedFiles.Text = AddErrorFiles.Count.ToString
                Else
                    AddedFiles.Add(New FileSuccess(FileName, New Guid))
                    LabelAddedFiles.Text = AddedFiles.Count.ToString
                End If
                ProgressBar1.PerformStep()
                Me.Refresh()
                Application.DoEvents()
                If CancelPressed Then
                    Exit For
                End If
            Next
            ' The selection is emptied after the loop, also after a cancel, so files that were not
            ' reached drop out of it.
            SelectedFilesList.Clear()
            RevisionManagerApplication.Quit()
            RevisionManagerApplication = Nothing
            ' Forces a collection after releasing the COM reference, so its wrapper is finalized
            ' now instead of at some later collection.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        Finally
            Try
                If AddedFiles.Count > 0 Then
                    _dlm.LastDBChange = Now()
                End If
            Catch ex As Exception
            End Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
        ProgressBar1.PerformStep()
        LabelTimeRemaining.Text = ""
        LabelTimeRemaining.Invalidate()
    End Sub

    ''' <summary>
    ''' Extrapolates from elapsed time and the bar's position. It is called before each file, so the
    ''' first file shows an empty string because Value is still 0.
    ''' </summary>
    Public Function TimeRemainingString(StartTime As DateTime, ProgressBar As System.Windows.Forms.ProgressBar) As String
        If ProgressBar.Value <> 0 Then
            Dim ElapseTicks As Long = Now.Subtract(StartTime).Ticks
            ' The ratio keeps its fraction when multiplying, so the estimate follows the progress
            ' smoothly. For example, Maximum 11 and Value 4 give 11/4 - 1 = 1.75; with 40 s
            ' elapsed that shows 70 s.
            Dim RemainTicksL As Long = CLng(ElapseTicks * (ProgressBar.Maximum / ProgressBar.Value - 1))
            Dim RemainTicks As New TimeSpan(RemainTicksL)
            Return TimeSpanToString(RemainTicks)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Shows only the two largest units. For example, 3725 seconds, which is 1 hour 2 minutes 5
    ''' seconds, takes the hours branch with 1 and 2. Parts smaller than a second are dropped.
    ''' </summary>
    Public Function TimeSpanToString(T As TimeSpan) As String
        If T.Days > 0 Then
            Return String.Format(trans.Late(601, "{0} Tage {1} Stunden"), T.Days, T.Hours)
        ElseIf T.Hours > 0 Then
            Return String.Format(trans.Late(602, "{0} Stunden {1} Minuten"), T.Hours, T.Minutes)
        ElseIf T.Minutes > 0 Then
            Return String.Format(trans.Late(603, "{0} Minuten {1} Sekunden"), T.Minutes, T.Seconds)
        Else
            Return String.Format(trans.Late(604, "{0} Sekunden"), T.Seconds)
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing on success, otherwise the reason text. A row that is up to date for the same
    ''' path is reported as a failure and left as it is. An outdated row is deleted before the file
    ''' is added again. Exceptions become a reason text, so the caller's loop continues.
    ''' </summary>
    Private Function TryAddFileToDB(PathAndName As String) As String
        Dim ErrorText As String
        Try
            Dim uptodate As Boolean
            If ExitstsInDB(PathAndName, uptodate) Then
                If uptodate Then
                    ErrorText = trans.Late(606, "Dokument existiert bereits in der Datenbank und ist auf neuestem Stand")
                    Return ErrorText
                End If
                DeleteDokFromDB(PathAndName)
            End If

            ' Files for which IsSEExtension is True go through Revision Manager. Other accepted
            ' types get a metadata-only row from AddDok. Anything else is refused with a fixed
            ' text.
            If FastFinderCommons.Configuration.IsSEExtension(PathAndName) Then
                ErrorText = SaveDocToDB(PathAndName)
            ElseIf IsFileToAdd(IO.Path.GetFileName(PathAndName), Config) Then
                ErrorText = AddDok(PathAndName)
            Else
                ErrorText = "nicht hinzugefügt"
            End If
        Catch ex As Exception
            ErrorText = String.Format(trans.Late(607, "Unerwarteter Ausnahmefehler: {0}"), ex.Message)
        End Try
        Return ErrorText
    End Function

    ''' <summary>
    ''' CustomProperties is filled by GetProp from the custom property set of the current file.
    ''' GetProp removes entries as database fields consume them, and SaveDocToDB writes the rest as
    ''' user-property rows. oPropSets is opened lazily by GetProp and closed after each row.
    ''' </summary>
    Private CustomProperties As Dictionary(Of String, SEFileProperty) = Nothing
    Private oPropSets As SolidEdgeFileProperties.PropertySets = Nothing

    ''' <summary>
    ''' One custom property. ID is the type code from DLM.cBenType whose matching type in
    ''' DLM.cBenTypes equals the runtime type of Value.
    ''' </summary>
    Public Structure SEFileProperty
        Dim Name As String
        Dim Value As Object
        Dim ID As Integer
    End Structure

    ''' <summary>
    ''' Writes the Solid Edge document, and for an assembly each of its members, as Dok rows. Custom
    ''' properties and links are written along with them. Properties and links are always read from
    ''' BaseFileName, so member rows carry the base file's values under their own DokID. Returns
    ''' Nothing on success or the exception message.
    ''' </summary>
    Private Function SaveDocToDB(BaseFileName As String) As String
        Try
            CustomProperties = Nothing
            oPropSets = Nothing
            RevisionManagerDocument = RevisionManagerApplication.Open(BaseFileName)
            Dim FilesList As New List(Of String) From {BaseFileName}
            Dim FOP As RevisionManager.DocFOPStatus = RevisionManager.DocFOPStatus.FopStatusUnknown
            Dim i As Integer
            ' The FOP status arrives through the ByRef argument i and is then cast to
            ' DocFOPStatus.
            Dim Result As Integer = RevisionManagerDocument.IsDocumentFOP(i)
            FOP = CType(i, RevisionManager.DocFOPStatus)

            If BaseFileName.ToLower.EndsWith(".asm") Then
                oPropSets = New SolidEdgeFileProperties.PropertySets
                Dim NoOfMembers As Integer
                Dim MemberNames As Array = Nothing
                Try
                    ' Probed only once per form. The value becomes 107 when GetMembersForFOA
                    ' succeeds and 106 when it throws. Only the comparison with 107 below matters,
                    ' which chooses between the property-set call and the Revision Manager call
                    ' for member names.
                    If SEVersion = 0 Then
                        Try
                            Result = RevisionManagerDocument.GetMembersForFOA(MemberNames)
                            SEVersion = 107
                        Catch ex As Exception
                            SEVersion = 106
                        End Try
                    End If
                    If SEVersion < 107 Then
                        oPropSets.GetFamilyOfAssemblyMemberNames(BaseFileName, NoOfMembers, MemberNames)
                        If NoOfMembers > 0 Then
                            For Each Member As String In MemberNames
                                ' A member entry is the assembly path, "!", and the member name,
                                ' for example C:\a\Asm1.asm!Member1.
                                FilesList.Add(BaseFileName & "!" & Member)
                            Next
                        End If
                    Else
                        Result = RevisionManagerDocument.GetMembersForFOA(MemberNames)
                        If MemberNames IsNot Nothing Then
                            NoOfMembers = MemberNames.Length

                            If NoOfMembers > 0 Then
                                For Each Member As String In MemberNames
                                    FilesList.Add(BaseFileName & "!" & Member)
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            For Each PathAndName In FilesList
                Dim mf As New Configuration.MyFileClass(PathAndName, Config.AsString(ConfigItem.WatchFolder, Nothing), False)
                ' oPropSets and CustomProperties are cleared for each row so that GetProp opens
                ' the property sets and reads the custom properties afresh.
                oPropSets = Nothing
                CustomProperties = Nothing
                Dim docId As Guid = Guid.NewGuid
                ' Clears parameters left over from the previous row before the new Dok row is
                ' collected.
                _dlm.clearSQLParams()
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokID), docId)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.AddedToFF), Now)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.AddedBy), _dlm.UserName)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokName), mf.FileNameWithMember)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Extension), mf.Extension)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokNamePath), mf.FullName)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum), mf.Checksum)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene1), mf.Ebene(0))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene2), mf.Ebene(1))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene3), mf.Ebene(2))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene4), mf.Ebene(3))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene5), mf.Ebene(4))
                ' i is reused for the two version numbers. This is possible because FOP already
                ' holds the status read into it earlier.
                RevisionManagerApplication.GetCreatedSEFileVersion(BaseFileName, i)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.SE_SavedAsVersion), i)
                RevisionManagerApplication.GetSavedSEFileVersion(BaseFileName, i)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.FFUpdatedSEVersion), i)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.SE_FOP), FOP)


                ' Every SEPropertyField of the Dok table is read through GetProp. The first call
                ' opens the property sets for this row.
                For Each df As DLM.FieldSpec In DLM.Tables(DLM.TableIDs.Dok).Fields
                    If TypeOf df Is DLM.SEPropertyField Then
                        Dim de As DLM.SEPropertyField = CType(df, DLM.SEPropertyField)
                        Dim Value As Object = GetProp(BaseFileName, de)
                        _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, Value)
                    End If
                Next df
                ' Closes the property sets that GetProp opened for this row before the insert is
                ' run.
                oPropSets.Close()

                Dim cmdString As String = _dlm.CreateInsertCommandText(DLM.Tables(DLM.TableIDs.Dok))
                _dlm.SQLExecute(cmdString, DLM.ExecuteMode.ExecNonQuery, "DLM_SE", Nothing)
                ' Writes each custom property that no field consumed as its own row. The value
                ' goes into the cBenWert column at the index whose cBenType equals the property's
                ' ID, and every other value column gets DBNull.
                If CustomProperties IsNot Nothing Then
                    For Each Para In CustomProperties
                        _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), DLM.DFN(DLM.FieldIDs.DokID), docId)
                        _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), "Name", Para.Key)
                        For a = 0 To DLM.cBenType.Length - 1
                            If DLM.cBenType(a) = Para.Value.ID Then
                                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), DLM.cBenWert(a), Para.Value.Value)
                            Else
                                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), DLM.cBenWert(a), DBNull.Value)
                            End If
                        Next
                        _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), "Type", Para.Value.ID)
                        _dlm.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), DLM.DFN(DLM.FieldIDs.AddedToFF), Now)

                        cmdString = _dlm.CreateInsertCommandText(DLM.Tables(DLM.TableIDs.DokUserProperty))
                        _dlm.SQLExecute(cmdString, DLM.ExecuteMode.ExecNonQuery, "DLM_SE", Nothing)
                    Next
                End If

                ' The link table depends on the base file's extension: .asm and .pwd use AsmLink,
                ' .dft uses DftLink, and .par and .psm use PrtLink. Other extensions get no link
                ' rows.
                Select Case IO.Path.GetExtension(BaseFileName).ToLower
                    Case ".asm", ".pwd"
                        InsertLinksInDB(DLM.Tables(DLM.TableIDs.AsmLink), PathAndName, docId)
                    Case ".dft"
                        InsertLinksInDB(DLM.Tables(DLM.TableIDs.DftLink), PathAndName, docId)
                    Case ".par", ".psm"
                        InsertLinksInDB(DLM.Tables(DLM.TableIDs.PrtLink), PathAndName, docId)
                End Select
            Next
        Catch ex As Exception
            ' Closes the property sets on failure, with any error from the close ignored. The
            ' exception message then becomes the file's failure reason.
            Try
                If oPropSets IsNot Nothing Then oPropSets.Close()
            Catch
            End Try
            Return ex.Message
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a value ready for the SQL parameter of field df, converted by the field's SqlDbType
    ''' and DBNull when there is nothing. The set at index 0 of SEPropertySetNames is served from
    ''' the CustomProperties cache. Other sets are read by property name or ID. For .asm files the
    ''' set at index 3 is never searched, so the field falls through to the default of its type.
    ''' </summary>
    Private Function GetProp(FileName As String, df As DLM.SEPropertyField) As Object
        If oPropSets Is Nothing Then
            oPropSets = New SolidEdgeFileProperties.PropertySets
            Dbg("Info", "[SaveDocToDB]" & FileName)
            ' Opened only when oPropSets is Nothing. The callers reset it, so each row opens the
            ' file afresh.
            oPropSets.Open(FileName, True)
        End If
        Dim SetName As String = DLM.SEPropertySetNames(df.SEProperty.SetNameId)
        Dim oPropSet As Object = Nothing
        Dim oSetFound As Boolean = False
        If SetName.Equals(DLM.SEPropertySetNames(3)) And FileName.ToLower.EndsWith(".asm") Then
        Else
            For Each oSet As SolidEdgeFileProperties.Properties In oPropSets
                Dim ps As String
                Try
                    ' Reading a set name may throw. Such a set gets an empty name and then never
                    ' matches.
                    ps = oSet.Name
                Catch ex As Exception
                    ps = ""
                End Try

                If (ps.Equals(SetName)) Then
                    oSetFound = True
                    Exit For
                End If
            Next
        End If

        Dim Indizierung As Object = df.SEProperty.ID
        If oSetFound Then
            If SetName.Equals(DLM.SEPropertySetNames(0)) Then
                ' The cache is filled once per row. Properties with a null name, with a value
                ' whose type matches no cBenTypes entry, or that throw, are left out. A duplicate
                ' name makes Add throw, so the first property with that name stays.
                If CustomProperties Is Nothing Then
                    CustomProperties = New Dictionary(Of String, SEFileProperty)
                    Dim oSet As SolidEdgeFileProperties.Properties = Nothing
                    oSet = CType(oPropSets(SetName), SolidEdgeFileProperties.Properties)
                    For k As Integer = 0 To oSet.Count - 1
                        Dim oProp As SolidEdgeFileProperties.Property
                        oProp = CType(oSet(k), SolidEdgeFileProperties.Property)
                        Try
                            Dim Para As SEFileProperty
                            Para.Value = oProp.Value
                            If oProp.Name IsNot Nothing Then
                                Para.Name = oProp.Name
                                Para.Value = oProp.Value
                                For a = 0 To DLM.cBenType.Length - 1
                                    If oProp.Value.GetType Is DLM.cBenTypes(a) Then
                                        Para.ID = DLM.cBenType(a)
                                        CustomProperties.Add(Para.Name, Para)
                                        Exit For
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
                Dim key As String = CType(Indizierung, String)

                ' These document fields take their custom property name from configuration instead
                ' of from the field's ID.
                If df.FieldID = DLM.FieldIDs.SEDocKeywords Then
                    key = Config.AsString(ConfigItem.SEDocKeywords, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocReview Then
                    key = Config.AsString(ConfigItem.SEDocReview, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocRevision Then
                    key = Config.AsString(ConfigItem.SEDocRevision, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocTitle Then
                    key = Config.AsString(ConfigItem.SEDocTitle, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocNumber Then
                    key = Config.AsString(ConfigItem.SEDocNumber, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocStatus Then
                    key = Config.AsString(ConfigItem.SEDocStatus, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocKategorie Then
                    key = Config.AsString(ConfigItem.SEDocKategorie, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocZeichner Then
                    key = Config.AsString(ConfigItem.SEDocZeichner, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocBearbeiter Then
                    key = Config.AsString(ConfigItem.SEDocBearbeiter, Nothing)
                ElseIf df.FieldID = DLM.FieldIDs.SEDocFreigabe Then
                    key = Config.AsString(ConfigItem.SEDocFreigabe, Nothing)
                End If

                ' A found entry is removed so that SaveDocToDB does not also write it as a
                ' user-property row. A missing key leaves the value Nothing.
                If CustomProperties.ContainsKey(key) Then
                    oPropSet = CustomProperties(key).Value
                    CustomProperties.Remove(key)
                End If
            Else
                Dim Value As SolidEdgeFileProperties.Property = Nothing
                Dim oSet As SolidEdgeFileProperties.Properties
                oSet = CType(oPropSets(SetName), SolidEdgeFileProperties.Properties)
                Try
                    ' A string ID is looked up by name through the set's indexer, and any other ID
                    ' through PropertyByID. A failed lookup gives Nothing.
                    If TypeOf Indizierung Is String Then
                        Value = CType(oSet(Indizierung), SolidEdgeFileProperties.Property)
                    Else
                        Value = CType(oSet.PropertyByID(CInt(Indizierung)), SolidEdgeFileProperties.Property)
                    End If
                Catch ex As Exception
                    Value = Nothing
                End Try
                If Not IsNothing(Value) AndAlso Not IsNothing(Value.Value) Then
                    oPropSet = Value.Value
                Else
                    oPropSet = Nothing
                End If
            End If
        End If

        ' Missing or unconvertible values fall back to a default. For NVarChar, Nothing becomes ""
        ' and other types use ToString. For Int, "12" gives 12 and "abc" gives 0, while Nothing
        ' stays Nothing. Float behaves like Int with 0.0. Bit gives False for Nothing or a failed
        ' conversion. Char, Decimal and Image are passed through unchanged.
        Select Case df.SqlDBType
            Case SqlDbType.NVarChar
                If Not TypeOf oPropSet Is String Then
                    If oPropSet Is Nothing Then
                        oPropSet = ""
                    Else
                        oPropSet = oPropSet.ToString
                    End If
                End If

            Case SqlDbType.Int
                If oPropSet IsNot Nothing Then
                    Try
                        oPropSet = CInt(oPropSet)
                    Catch ex As Exception
                        oPropSet = 0
                    End Try
                End If

            Case SqlDbType.DateTime
                If IsDate(oPropSet) Then
                    ' SQL Server's datetime type starts at the year 1753, so earlier dates and
                    ' values that are not dates are stored as NULL.
                    If CDate(oPropSet).Year < 1753 Then
                        oPropSet = Nothing
                    End If
                Else
                    oPropSet = Nothing
                End If

            Case SqlDbType.Float
                If oPropSet IsNot Nothing Then
                    Try
                        oPropSet = CDbl(oPropSet)
                    Catch ex As Exception
                        oPropSet = 0.0R
                    End Try
                End If

            Case SqlDbType.Bit
                If oPropSet Is Nothing Then
                    oPropSet = False
                Else
                    Try
                        oPropSet = CBool(oPropSet)
                    Catch ex As Exception
                        oPropSet = False
                    End Try
                End If

            Case SqlDbType.Char
            Case SqlDbType.Decimal
            Case SqlDbType.Image
        End Select
        If oPropSet Is Nothing Then oPropSet = DBNull.Value

        Return oPropSet
    End Function

    ''' <summary>
    ''' Writes one link row per distinct linked path of the open RevisionManagerDocument. Each path
    ''' is first normalised to the watched-folder spelling and possibly redirected into the parent's
    ''' folder. Collection maps a path to {sum of occurrences, FOP of the first link}. Unique-key
    ''' violations on insert are ignored.
    ''' </summary>
    Private Sub InsertLinksInDB(Table As DLM.TableSpec, ParentFileName As String, docId As Guid)
        Dim documents As RevisionManager.LinkedDocuments = DirectCast(RevisionManagerDocument(System.Reflection.Missing.Value), RevisionManager.LinkedDocuments)

        Dim Collection As New Dictionary(Of String, Integer())
        Dim ParentDirName As String = IO.Path.GetDirectoryName(ParentFileName)

        For Each document As RevisionManager.Document In documents
            Dim FileName As String = document.FullName

            Dim ReplacedPath As String = FileName
            Dim HasReplaced As Boolean = False

            ' The comparison ignores case, and the first matching pair wins. A matching watched
            ' prefix is rewritten in its configured casing, and a matching replace prefix is
            ' swapped for the watched one. For example, with watched "W:\Cad" the link
            ' "w:\cad\a.par" becomes "W:\Cad\a.par".
            For p = 0 To replaceFolders.Length - 1
                If ReplacedPath.ToLower.StartsWith(watchedFolders(p).ToLower) Then
                    ReplacedPath = watchedFolders(p) & ReplacedPath.Substring(watchedFolders(p).Length)
                    HasReplaced = True
                    Exit For
                ElseIf ReplacedPath.ToLower.StartsWith(replaceFolders(p).ToLower) Then
                    ReplacedPath = watchedFolders(p) & ReplacedPath.Substring(replaceFolders(p).Length)
                    HasReplaced = True
                    Exit For
                Else
                    ' Logs once for every folder pair that does not match, so a link outside all
                    ' folders produces one line per configured folder.
                    Dbg("Info", "no replace  in " & ParentFileName & " ?missing of " & ReplacedPath)
                End If
            Next
            Dim FOP As Integer
            document.IsDocumentFOP(FOP)

            'bei dft ohne ableitung gibt document zb Teapot.par zurück. Das ist nicht richtig
            Dim ReplacedPathNoMember As String = FastFinderCommons.DLM.RemoveMemberName(ReplacedPath)
            ' If a file with the link's name lies in the parent's own folder and the link points
            ' elsewhere, the link is redirected there and keeps any member suffix. For example,
            ' parent D:\P\x.dft with link E:\Old\Teapot.par becomes D:\P\Teapot.par when that file
            ' exists. The comparison is case-sensitive.
            Dim FileNameNoMember As String = IO.Path.GetFileName(ReplacedPathNoMember)
            Dim PossibleParent As String = IO.Path.Combine(ParentDirName, FileNameNoMember)
            If Not PossibleParent.Equals(ReplacedPathNoMember) Then
                If IO.File.Exists(PossibleParent) Then
                    ReplacedPath = IO.Path.Combine(ParentDirName, IO.Path.GetFileName(ReplacedPath))
                    HasReplaced = True
                End If
            End If

            ' Linked Excel files are added to the database as documents of their own, but only
            ' when their path was rewritten or redirected above and no row exists for it yet.
            ' AddDok's result is not checked here.
            If FileName.ToLower.EndsWith(".xls") Or FileName.ToLower.EndsWith(".xlsx") Then

                Dim XlsUpToDate As Boolean
                If HasReplaced AndAlso Not ExitstsInDB(ReplacedPath, XlsUpToDate) Then
                    AddDok(ReplacedPath)
                End If
            End If

            ' Index 0 sums the occurrences and index 1 keeps the FOP of the first link seen. A
            ' different FOP on a later link is only logged.
            Dim PathEntry(1) As Integer
            If Collection.ContainsKey(ReplacedPath) Then
                PathEntry = Collection(ReplacedPath)
                Collection.Remove(ReplacedPath)
                PathEntry(0) = PathEntry(0) + document.Occurrences
                If PathEntry(1) <> FOP Then
                    Dbg("Info", ReplacedPath & " different FOP - Information")
                End If
                Collection.Add(ReplacedPath, PathEntry)
            Else
                PathEntry(0) = document.Occurrences
                PathEntry(1) = FOP
                Collection.Add(ReplacedPath, PathEntry)
            End If

            ' A member link is counted a second time under its bare file path. For example,
            ' a.asm!M1 with 2 occurrences and a.asm!M2 with 3 give rows for both members and a.asm
            ' with 5.
            If FastFinderCommons.DLM.isMember(ReplacedPath) Then
                ReplacedPath = FastFinderCommons.DLM.RemoveMemberName(ReplacedPath)
                Dim BarePathEntry(1) As Integer
                If Collection.ContainsKey(ReplacedPath) Then
                    BarePathEntry = Collection(ReplacedPath)
                    Collection.Remove(ReplacedPath)
                    BarePathEntry(0) = BarePathEntry(0) + document.Occurrences
                    If BarePathEntry(1) <> FOP Then
                        Dbg("Info", ReplacedPath & " different FOP - Information")
                    End If
                    Collection.Add(ReplacedPath, BarePathEntry)
                Else
                    BarePathEntry(0) = document.Occurrences
                    BarePathEntry(1) = FOP
                    Collection.Add(ReplacedPath, BarePathEntry)
                End If
            End If
        Next

        For Each Eintrag As KeyValuePair(Of String, Integer()) In Collection
            Dim cmdString As String = _dlm.CreateInsertCommandText(Table)
            _dlm.SQLParam(Table, DLM.DFN(DLM.FieldIDs.DokID), docId)
            _dlm.SQLParam(Table, "LinkDateiname", IO.Path.GetFileName(Eintrag.Key))
            _dlm.SQLParam(Table, "LinkPathAndName", Eintrag.Key)
            _dlm.SQLParam(Table, DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum), FastFinderCommons.DLM.Checksum(Eintrag.Key))
            _dlm.SQLParam(Table, "Anzahl", Eintrag.Value(0))
            _dlm.SQLParam(Table, "LinkTyp", Eintrag.Value(1))
            _dlm.SQLParam(Table, DLM.DFN(DLM.FieldIDs.AddedToFF), Now)
            Try
                _dlm.SQLExecute(cmdString, DLM.ExecuteMode.ExecNonQuery, "DLM_SE", Nothing)
            Catch exp As SqlClient.SqlException
                ' SQL Server error 2627 is a primary-key or unique-constraint violation. Such an
                ' existing link row is skipped, and any other SQL error propagates to SaveDocToDB.
                If Not exp.Number = 2627 Then
                    Throw exp
                End If
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Looks up Dok rows by the checksum of the full path, with single quotes doubled for the SQL
    ''' literal. The result is True when any row exists. IsUpToDate is True when the stored
    ''' AddedToFF is not earlier than the file's last write time. The reader and the connection are
    ''' closed in every case, and a swallowed exception makes the function return False.
    ''' </summary>
    Private Function ExitstsInDB(strFilename As String, ByRef IsUpToDate As Boolean) As Boolean
        Dim DocDate As DateTime
        Dim DocId As Guid
        Dim SQLCommand As String = "SELECT " & DLM.DFN(DLM.FieldIDs.AddedToFF) &
                        ", " & DLM.DFN(DLM.FieldIDs.DokID) &
                        " FROM " & DLM.Tables(DLM.TableIDs.Dok).Name &
                        " WHERE " & DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum) & " = '" &
                   Replace(FastFinderCommons.DLM.Checksum(strFilename), "'", "''") & "'"
        Dim reader As System.Data.SqlClient.SqlDataReader = DirectCast(_dlm.SQLExecute(SQLCommand, DLM.ExecuteMode.ExecReader, "DLM_SE", Nothing), System.Data.SqlClient.SqlDataReader)
        Try
            If reader.HasRows Then
                While reader.Read
                    ' When several rows match, the values of the last row read are the ones used.
                    DocDate = CType(reader(DLM.DFN(DLM.FieldIDs.AddedToFF)), DateTime)
                    DocId = CType(reader(DLM.DFN(DLM.FieldIDs.DokID)), Guid)
                End While
                Dim FileDate As DateTime = IO.File.GetLastWriteTime(strFilename)
                IsUpToDate = DocDate >= FileDate
                Return True
            End If
            Return False
        Catch exp As Exception
        Finally
            reader.Close()
            _dlm.SQLExecute("", DLM.ExecuteMode.ExecClose, "DLM_SE", Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Removes from the Dok table every row whose checksum starts with the checksum of the path
    ''' without its member name, using LIKE with a trailing %. Link and user-property tables are not
    ''' touched by this statement.
    ''' </summary>
    Private Sub DeleteDokFromDB(PathAndName As String)
        Dim SQLCommand As String = "DELETE FROM " & DLM.Tables(DLM.TableIDs.Dok).Name &
                                   " WHERE " &
                         DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum) & " LIKE '" & Replace(FastFinderCommons.DLM.Checksum(FastFinderCommons.DLM.RemoveMemberName(PathAndName)), "'", "''") & "%'"
        _dlm.SQLExecute(SQLCommand, DLM.ExecuteMode.ExecNonQuery, "DLM_SE", Nothing)
    End Sub


    ''' <summary>
    ''' Writes one metadata-only Dok row for a file that is not a Solid Edge file and returns
    ''' Nothing or the exception message. The version and FOP fields are set to -1. VerMFrei gets
    ''' the file name without extension. Property fields get fixed defaults by type.
    ''' </summary>
    Private Function AddDok(pFileName As String) As String
        Try
            CustomProperties = Nothing
            oPropSets = Nothing
            Dim FilesList As New List(Of String) From {pFileName}
            For Each PathAndName In FilesList
                Dim tf As New Configuration.MyFileClass(PathAndName, Config.AsString(ConfigItem.WatchFolder, Nothing), False)
                oPropSets = Nothing
                Dim DocID As Guid = Guid.NewGuid
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokID), DocID)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.AddedToFF), Now)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.AddedBy), _dlm.UserName)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokName), tf.FileNameWithMember)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Extension), tf.Extension)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.VerMFrei), tf.FileNameWithoutExtension)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokNamePath), tf.FullName)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum), tf.Checksum)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene1), tf.Ebene(0))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene2), tf.Ebene(1))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene3), tf.Ebene(2))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene4), tf.Ebene(3))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.Ebene5), tf.Ebene(4))
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.SE_SavedAsVersion), -1)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.FFUpdatedSEVersion), -1)
                _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), DLM.DFN(DLM.FieldIDs.SE_FOP), -1)

                Dim fi As New IO.FileInfo(PathAndName)

                For Each df As DLM.FieldSpec In DLM.Tables(DLM.TableIDs.Dok).Fields
                    ' Skipped so that the file name set above is not replaced by a default.
                    If df.FieldID = DLM.FieldIDs.VerMFrei Then Continue For

                    If TypeOf df Is DLM.SEPropertyField Then
                        Dim de As DLM.SEPropertyField = CType(df, DLM.SEPropertyField)
                        If de.SqlDBType = SqlDbType.NVarChar Then
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, "")
                        ElseIf de.SqlDBType = SqlDbType.DateTime Then
                            Dim d As DateTime = Now
                            ' Date fields default to now. Only the creation date and last-saved
                            ' date fields take their values from the file system.
                            If de.FieldID = DLM.FieldIDs.FileCreationDate Then d = fi.CreationTime
                            If de.FieldID = DLM.FieldIDs.FileLastSavedDate Then d = fi.LastWriteTime
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, d)
                        ElseIf de.SqlDBType = SqlDbType.Int Then
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, 0)
                        ElseIf de.SqlDBType = SqlDbType.Bit Then
                            ' Every Bit property field of such a file is stored as True.
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, True)
                        ElseIf de.SqlDBType = SqlDbType.Float Then
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, 0.0R)
                        Else
                            _dlm.SQLParam(DLM.Tables(DLM.TableIDs.Dok), de.Name, "")
                        End If
                    End If
                Next df

                Dim cmdString = _dlm.CreateInsertCommandText(DLM.Tables(DLM.TableIDs.Dok))
                _dlm.SQLExecute(cmdString, DLM.ExecuteMode.ExecNonQuery, "DLM_SE", Nothing)
            Next PathAndName
        Catch ex As Exception
            Return ex.Message
        End Try
        Return Nothing
    End Function

#End Region

#Region "Seite PageSuccess"

    ''' <summary>
    ''' The errors dialog returns the files to retry, or Nothing.
    ''' </summary>
    Private Sub ButtonSeeErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSeeErrors.Click
        Dim AddToDBErrorsForm As New AddedFilesErrorsForm
        Dim SelectedFiles As ArrayList = AddToDBErrorsForm.Execute(AddErrorFiles, Config.FirstWatchFolder(), trans)
        AddedFilesChanged()
        ' On retry the remaining files go back into the selection, as with ButtonRetryErrors.
        If SelectedFiles IsNot Nothing Then
            ' The returned files replace the whole selection. Going back to the selection page
            ' recounts it in PreparePage.
            SelectedFilesList.Clear()
            SelectedFilesList.AddRange(SelectedFiles)
            CurrentPage = PageSelectFiles
        End If
    End Sub

    ''' <summary>
    ''' The retry and error buttons are enabled only when the last run produced failures.
    ''' </summary>
    Private Sub AddedFilesChanged()
        LabelSuccessFiles.Text = AddedFiles.Count.ToString
        LabelFailedFiles.Text = AddErrorFiles.Count.ToString
        ButtonSeeErrors.Enabled = AddErrorFiles.Count > 0
        ButtonRetryErrors.Enabled = AddErrorFiles.Count > 0
    End Sub

    ''' <summary>
    ''' Puts every failed file back into the selection, including files that were reported as
    ''' already up to date. PreparePage recounts when the selection page is shown.
    ''' </summary>
    Private Sub ButtonRetryErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRetryErrors.Click
        With SelectedFilesList
            .Clear()
            For Each Eintrag As FileError In AddErrorFiles
                .Add(Eintrag.Filename)
            Next
        End With
        CurrentPage = PageSelectFiles

    End Sub

#End Region

#End Region

End Class
