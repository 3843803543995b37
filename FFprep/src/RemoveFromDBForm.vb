' Wizard that removes Solid Edge document entries from the database, either from files and folders
' the user picks, from entries whose file no longer exists on disk, or all entries at once. Each
' path ends up in SelectedFiles; the progress page asks for confirmation, then DoRemoveFiles
' deletes each entry through RemoveFile and fills SuccessCount and ErrorsList for the success
' page. Database access goes through the DLM handed to Execute, so Execute must run before any
' page handler touches _dlm or Config. Failed files can be copied back into SelectedFiles and run
' through the progress page again.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons
Public Class RemoveFromDBForm
    Inherits WizardForm

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Watch-folder settings from Execute; FirstWatchFolder is the starting folder for the file and
    ''' folder dialogs and the errors form.
    ''' </summary>
    Private Config As FastFinderCommons.Configuration.ConfigClass
    ''' <summary>
    ''' Taken from FFPrepMain.trans in Execute; every Late call pairs a text number with a German
    ''' default text.
    ''' </summary>
    Private trans As FastFinderCommons.Configuration.TranslationClass 'Temporary reference to trans object
    'Global (in-form) reference to the dlm that is passed in Execute
    Private _dlm As DLM

    ''' <summary>
    ''' trans is set first because RemoveFromDBForm_Load reads it for every caption, while Config
    ''' and _dlm are assigned only afterwards. The Finally clears SelectedFiles, so the next Execute
    ''' on this instance starts with an empty selection, whether the wizard ended normally or threw.
    ''' </summary>
    Public Sub Execute(ByVal pdlm As DLM, ByVal Config As ConfigClass)

        trans = FFPrepMain.trans


        ' Voreinstellungen ändern
        RemoveFromDBForm_Load()

        Me.Config = Config
        Me._dlm = pdlm
        Try
            MyBase.Execute(trans)
        Catch ex As Exception

        Finally
            SelectedFiles.Clear()
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Apart from the captions, this wires three radio buttons to their Click handlers. Each
    ''' RemoveHandler comes before its AddHandler, so repeated Execute calls on the same form leave
    ''' exactly one subscription and a click never runs its handler twice.
    ''' </summary>
    Private Sub RemoveFromDBForm_Load()
        ' Lädt alle Texte etc. und übersetzt alles

        Me.PageSelectFiles.ToolTipText = trans.Late(642, "Welche Dokumente sollen entfernt werden?")
        Me.PageSelectFiles.Text = trans.Late(641, "Dokumente auswählen")
        Me.Label4.Text = trans.Late(643, "Hier können Sie auch einzelne Dateien aus der Auswahl entfernen.")
        Me.btnShowSelectedFiles.Text = trans.Late(644, "Anzeigen...")
        Me.lblXDateien.Text = trans.Late(567, "Dateien ausgewählt")
        Me.rbSelectedFiles.Text = trans.Late(648, "Zu entfernende Dokumente auswählen")
        Me.rbPurifyDB.Text = trans.Late(649, "Im Verzeichnis gelöschte Dokumente aus der Datenbank entfernen (Datenbank bereinigen).")
        Me.MI_SelectFiles.Text = trans.Late(650, "Einzelne Dateien...")
        Me.MI_SelectFolder.Text = trans.Late(651, "Alle Dateien in Ordner...")
        Me.MI_SelectSubfolders.Text = trans.Late(652, "Alle Dateien in Ordner und Unterordner...")
        Me.PageProgress.Text = trans.Late(653, "Dokumente entfernen")
        Me.PageProgress.ToolTipText = trans.Late(654, "Dokumente werden entfernt...")
        Me.PageSuccess.Text = trans.Late(581, "Fertig")
        Me.PageSuccess.ToolTipText = trans.Late(656, "Der Vorgang ist abgeschlossen.")
        Me.ButtonRetryErrors.Text = trans.Late(657, "Fehlgeschlagene Dateien erneut versuchen")
        Me.Label16.Text = trans.Late(658, "Unter 'Fehlergründe ansehen' können Sie auch einzelne fehlgeschlagene Dateien verwerfen. ") & trans.Late(659, "Wenn Sie die Fehlerursachen beheben konnten, können Sie erneut versuchen diese Dateien aus der Datenbank zu entfernen.")
        Me.ButtonSeeErrors.Text = trans.Late(660, "Fehlergründe ansehen")
        Me.Label11.Text = trans.Late(661, "Dateien konnten nicht entfernt werden")
        Me.Label14.Text = trans.Late(662, "Dateien erfolgreich entfernt")
        Me.rbCleanDB.Text = trans.Late(663, "Alle Dokumente aus der Datenbank entfernen")
        Me.Text = trans.Late(664, "Dokumente aus der Datenbank entfernen")

        RemoveHandler rbSelectedFiles.Click, AddressOf rbSelectedFiles_CheckedChanged
        AddHandler rbSelectedFiles.Click, AddressOf rbSelectedFiles_CheckedChanged
        RemoveHandler rbPurifyDB.Click, AddressOf rbPurifyDB_CheckedChanged
        AddHandler rbPurifyDB.Click, AddressOf rbPurifyDB_CheckedChanged

        RemoveHandler rbCleanDB.Click, AddressOf doCleanDB
        AddHandler rbCleanDB.Click, AddressOf doCleanDB

    End Sub

#Region "Dateiauswahl und SelectedFiles-Liste"

    ''' <summary>
    ''' Holds plain paths or member-format strings containing "!", in the order they were added.
    ''' </summary>
    Private SelectedFiles As New ArrayList

    ''' <summary>
    ''' There is no duplicate check: a file picked twice is counted twice and removed twice. Callers
    ''' must call SelectedFilesChanged afterwards to update the label and the Next button.
    ''' </summary>
    Private Sub AddToSelection(ByVal Filename As String)
        SelectedFiles.Add(Filename)
    End Sub

    ''' <summary>
    ''' Time of the last forced label repaint; used to throttle repaints to at most about one per
    ''' second.
    ''' </summary>
    Private LastSelectedFilesUpdate As Date
    ''' <summary>
    ''' Next is enabled only while the list is non-empty. The panel is repainted when it first
    ''' becomes visible or when ForceUpdate is set. Otherwise only the count label is repainted, and
    ''' only once a second has passed. For example, with the last update at 10:00:00 and Now at
    ''' 10:00:00.5, the cutoff 09:59:59.5 is not later than it, so nothing is repainted. At
    ''' 10:00:01.2 the cutoff 10:00:00.2 is later, so the label repaints.
    ''' </summary>
    Private Sub SelectedFilesChanged(Optional ByVal ForceUpdate As Boolean = False)
        LabelSelectedFilesCount.Text = SelectedFiles.Count & ""
        If SelectedFiles.Count > 0 Then
            Me.CanGoNext = True

            If Not PanelSelectedFiles.Visible Then
                PanelSelectedFiles.Visible = True
                PanelSelectedFiles.Refresh()
            ElseIf ForceUpdate Then
                PanelSelectedFiles.Visible = True
                PanelSelectedFiles.Refresh()
            Else
                If LastSelectedFilesUpdate < Now.AddSeconds(-1) Then
                    LabelSelectedFilesCount.Refresh()
                    LastSelectedFilesUpdate = Now
                End If
            End If
        Else
            Me.CanGoNext = False

            PanelSelectedFiles.Visible = False
        End If
    End Sub

    Private Sub ButtonAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#Region "Dateiauswahl: Optionen"

    ''' <summary>
    ''' Clicking the option opens the selection menu at the radio button's lower left corner; the
    ''' point is in the button's own coordinates, so the menu sits just below it.
    ''' </summary>
    Private Sub rbSelectedFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ContextMenu1.Show(rbSelectedFiles, New Point(0, rbSelectedFiles.Height))
    End Sub

    Private Sub MI_SelectFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_SelectFiles.Click
        ' The dialog is shared through FFPrepMain, so InitialDirectory is set only while empty and
        ' otherwise keeps the last folder used.
        With FFPrepMain.OpenSolidEdgeFiles
            If .InitialDirectory.Length = 0 Then
                .InitialDirectory = Config.FirstWatchFolder
            End If
            If .ShowDialog(Me) = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                Try
                    LastSelectedFilesUpdate = Now
                    For Each Filename As String In .FileNames
                        AddToSelection(Filename)
                    Next
                Catch ex As Exception
                    ExceptionBoxForm.ExceptionBox(trans.Late(665, "Unerwarteter Ausnahmefehler beim Hinzufügen der Dateien."), ex)
                Finally
                    ' Runs in Finally so files added before an exception still show in the count.
                    SelectedFilesChanged(True)
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End With
    End Sub

    Private Sub MI_SelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_SelectFolder.Click
        DoSelectFolders(False)
    End Sub
    Private Sub MI_SelectSubfolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_SelectSubfolders.Click
        DoSelectFolders(True)
    End Sub

    ''' <summary>
    ''' The watch folder is the default only when the shared dialog has no previous path. The
    ''' description text is switched to match whether subfolders are included.
    ''' </summary>
    Private Sub DoSelectFolders(ByVal IncludeSubFolders As Boolean)
        FFPrepMain.FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        If FFPrepMain.FolderBrowserDialog.SelectedPath.Length = 0 Then
            FFPrepMain.FolderBrowserDialog.SelectedPath = Config.FirstWatchFolder
        End If
        If IncludeSubFolders Then
            FFPrepMain.FolderBrowserDialog.Description = trans.Late(666, "Alle Solid Edge-Dateien im Ordner und seinen Unterordnern werden ausgewählt.")
        Else
            FFPrepMain.FolderBrowserDialog.Description = trans.Late(667, "Alle Solid Edge-Dateien im Ordner werden ausgewählt.")
        End If
        If FFPrepMain.FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Try
                LastSelectedFilesUpdate = Now
                AddFolderToSelection(FFPrepMain.FolderBrowserDialog.SelectedPath, IncludeSubFolders)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(668, "Unerwarteter Ausnahmefehler beim Hinzufügen der Dateien."), ex)
            Finally
                SelectedFilesChanged(True)
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Recurses depth-first. Each file is stored as the folder path plus "\" plus its name.
    ''' </summary>
    Private Sub AddFolderToSelection(ByVal Path As String, ByVal IncludeSubFolders As Boolean)
        Dim di As New IO.DirectoryInfo(Path)
        Dim fis As IO.FileInfo() = di.GetFiles
        Dim fi As IO.FileInfo
        For Each fi In fis
            ' Only Solid Edge files, as the folder dialog says. An unreadable folder throws out of
            ' the whole recursion; files already added stay selected.
            If IsSEExtension(fi.Name) Then AddToSelection(Path & "\" & fi.Name)
        Next
        If IncludeSubFolders Then
            Dim dirs() As String = IO.Directory.GetDirectories(Path)
            Dim subdir As String
            For Each subdir In dirs
                AddFolderToSelection(subdir, IncludeSubFolders)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the current selection with database entries whose file is gone, in two passes over
    ''' the same query. The first pass checks plain paths. The second checks paths containing "!" by
    ''' testing the file left after RemoveMemberName, but adds the full member string so RemoveFile
    ''' gets the original entry. DBNull rows are skipped. If the first query throws, the second
    ''' never runs and the entries found so far stay selected.
    ''' </summary>
    Private Sub rbPurifyDB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim QueryFailed As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        Try
            SelectedFiles.Clear()
            'Find all disappeared files in DB and add to Selected Files
            Dim dr As SqlClient.SqlDataReader = CType(_dlm.SQLExecute("SELECT " & DLM.DFN(DLM.ACol.PathAndFilename) & " FROM " & DLM.Tables(DLM.ATab.SolidEdgeDocuments).Name, 3, "DLM_SE", Nothing), SqlClient.SqlDataReader)
            Try

                While dr.Read
                    If dr(0) IsNot System.DBNull.Value AndAlso Not CStr(dr(0)).Contains("!") Then
                        If Not IO.File.Exists(CStr(dr(0))) Then
                            AddToSelection(CStr(dr(0)))
                        End If
                    End If
                End While
            Finally
                dr.Close()
                ' Called after every reader close in this method, in both passes, even when
                ' reading failed.
                _dlm.SQLExecute("", 6, "DLM_SE", Nothing)
            End Try
            dr = CType(_dlm.SQLExecute("SELECT " & DLM.DFN(DLM.ACol.PathAndFilename) & " FROM " & DLM.Tables(DLM.ATab.SolidEdgeDocuments).Name, 3, "DLM_SE", Nothing), SqlClient.SqlDataReader)
            Try

                While dr.Read
                    If Not dr(0) Is System.DBNull.Value AndAlso CStr(dr(0)).Contains("!") Then
                        Dim Filename As String = DLM.RemoveMemberName(CStr(dr(0)))
                        If Not IO.File.Exists(Filename) Then
                            AddToSelection(CStr(dr(0)))
                        End If
                    End If
                End While
            Finally
                dr.Close()
                _dlm.SQLExecute("", 6, "DLM_SE", Nothing)
            End Try
        Catch ex As Exception
            QueryFailed = True
            ExceptionBoxForm.ExceptionBox(trans.Late(669, "Fehler beim Bestimmen der zu entfernenden Dateien."), ex)
        Finally

            Me.Cursor = Cursors.Default
        End Try
        SelectedFilesChanged(True)
        ' The "all present" message is suppressed after a failed query, so an error is never
        ' reported as an empty result.
        If SelectedFiles.Count = 0 AndAlso Not QueryFailed Then
            MsgBox(trans.Late(670, "Alle Dokumente in der Datenbank sind im Verzeichnis vorhanden."), MsgBoxStyle.Information, trans.Late(671, "Alle Dokumente vorhanden"))
        End If
    End Sub

    ''' <summary>
    ''' Deletes every row of the documents table with no WHERE clause, after a Yes answer. The
    ''' result of mode 1 is read as the number of rows removed. i stays 0 when the delete fails, so
    ''' the success message appears only when rows were actually removed. SelectedFiles itself is
    ''' not changed.
    ''' </summary>
    Private Sub doCleanDB(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer = 0
        Me.Cursor = Cursors.WaitCursor
        Try
            If MsgBox(String.Format(trans.Late(675, "Die ausgewählten {0} Dokumente wirklich aus der Datenbank entfernen?"), ""), _
                MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, trans.Late(676, "Wirklich löschen?")) _
                             = MsgBoxResult.Yes Then
                Try
                    Dim SQL As String
                    SQL = "DELETE FROM " & DLM.Tables(DLM.ATab.SolidEdgeDocuments).Name
                    i = CInt(_dlm.SQLExecute(SQL, 1, "DLM_SE", Nothing))
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, trans.Late(663, "Alle Dokumente aus der Datenbank entfernen"))
                Finally
                    Me.Cursor = Cursors.Default
                    If i > 0 Then
                        MsgBox(i & " " & trans.Late(662, "Dateien erfolgreich entfernt"), MsgBoxStyle.Information, trans.Late(663, "Alle Dokumente aus der Datenbank entfernen"))
                    End If
                End Try
            End If
        Catch ex As Exception

        Finally

        End Try

        SelectedFilesChanged(True)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnShowSelectedFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowSelectedFiles.Click
        ' The form receives the same ArrayList object, so the count and the Next state are
        ' refreshed after it closes.
        Dim sff As New SelectedFilesForm()
        sff.Execute(SelectedFiles, Config)
        SelectedFilesChanged()
    End Sub


#End Region

#End Region

#Region "Seite 2 – Wirklich hinzufügen"

    ''' <summary>
    ''' Removal runs synchronously inside the page change. Yes runs DoRemoveFiles and moves on to
    ''' the success page; No returns to the selection page with the list untouched.
    ''' </summary>
    Private Sub RemoveFromDBForm_PageActive(ByVal Sender As Object, ByVal Page As TabPage) Handles MyBase.PageActive
        If Page Is PageProgress Then
            'Wirklich starten?
            If MsgBox(String.Format(trans.Late(675, "Die ausgewählten {0} Dokumente wirklich aus der Datenbank entfernen?"), SelectedFiles.Count), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, trans.Late(676, "Wirklich löschen?")) = MsgBoxResult.Yes Then
                DoRemoveFiles()
                CurrentPage(True) = PageSuccess
            Else
                CurrentPage(False) = PageSelectFiles
            End If
        End If
    End Sub


#End Region

#Region "Prepare Page Events (set 'CanGoNext')"

    ''' <summary>
    ''' The progress page is reset before removal starts. The success page reads the counters that
    ''' DoRemoveFiles filled, and both error buttons are enabled only when at least one file failed.
    ''' </summary>
    Private Sub RemoveFromDBForm_PreparePage(ByVal Sender As Object, ByVal Page As TabPage, ByVal IsForward As Boolean) Handles MyBase.PreparePage
        If Page Is PageSelectFiles Then
            SelectedFilesChanged()
        ElseIf Page Is PageProgress Then
            'goes to success page by itself
            LabelFilename.Text = ""
            ProgressBar1.Value = 0
        ElseIf Page Is PageSuccess Then
            LabelSuccessFiles.Text = SuccessCount & ""
            LabelFailedFiles.Text = ErrorsList.Count & ""
            ButtonSeeErrors.Enabled = (ErrorsList.Count > 0)
            ButtonRetryErrors.Enabled = (ErrorsList.Count > 0)
        End If
    End Sub

    Protected Overrides Function GetPreviousPage() As System.Windows.Forms.Control
        ' Landing on PageProgress would raise PageActive and ask to remove the files again.
        If CurrentPage Is PageSuccess Then
            'Skip progress page when going back
            Return PageSelectFiles
        Else
            Return MyBase.GetPreviousPage()
        End If
    End Function

#End Region

#Region "Process"
    ''' <summary>
    ''' Counts and failures of the most recent DoRemoveFiles run; both are reset at its start.
    ''' </summary>
    Private SuccessCount As Integer
    Private ErrorsList As New ArrayList
    ''' <summary>
    ''' Each file advances the bar by one, so after a complete run the value equals Maximum.
    ''' DoEvents lets the Cancel button be handled between files; after a cancel, the files not yet
    ''' processed are neither counted nor listed as errors. SelectedFiles is cleared after the loop,
    ''' including after a cancel, but not when an exception leaves the loop.
    ''' </summary>
    Private Sub DoRemoveFiles()
        ProgressBar1.Maximum = SelectedFiles.Count
        Me.Cursor = Cursors.WaitCursor
        SuccessCount = 0
        ErrorsList.Clear()
        Try
            For Each Filename As String In SelectedFiles
                LabelFilename.Text = Filename
                LabelFilename.Refresh()
                ProgressBar1.Refresh()
                Dim err As String = RemoveFile(Filename)
                If err IsNot Nothing Then
                    ErrorsList.Add(New AddToDBForm.FileError(Filename, err))
                Else
                    SuccessCount += 1
                End If
                ProgressBar1.Value += 1
                System.Windows.Forms.Application.DoEvents()
                If CancelPressed Then Exit For
            Next
            SelectedFiles.Clear()
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Entfernt die angegebene Datei aus der Datenbank.
    ''' </summary>
    ''' <param name="PathAndName">Dateiname, möglicherweise im Multiple-Solid-Edge-Document-Member-Format.</param>
    ''' <returns>null if successful or error message if there is an error.</returns>
    Private Function RemoveFile(ByVal PathAndName As String) As String

        ' The member part is stripped, so the checksum comes from the container file. LIKE with a
        ' trailing % deletes every row whose checksum starts with that value, which covers all
        ' member entries of the same file at once. Single quotes are doubled because the value is
        ' placed inside a quoted SQL literal.
        Dim sql As String = "DELETE FROM " & DLM.Tables(DLM.ATab.SolidEdgeDocuments).Name _
                              & " WHERE " & DLM.DFN(DLM.ACol.Checksum) & " LIKE '" & DLM.Checksum(DLM.RemoveMemberName(PathAndName)).Replace("'", "''") & "%'"
        Try
            _dlm.SQLExecute(sql, 1, "DLM_SE", Nothing)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return Nothing
    End Function

#End Region

#Region "Error Pages"

    Private Sub ButtonSeeErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSeeErrors.Click
        ' Failures are shown without the retry button; retrying goes through ButtonRetryErrors
        ' instead.
        Dim sf As New SelectedFilesErrorsForm
        sf.ShowRetryButton = False
        Dim newList As ArrayList = sf.Execute(ErrorsList, Config.FirstWatchFolder, trans)

    End Sub

    ''' <summary>
    ''' The filenames must be copied before the progress page opens, because DoRemoveFiles clears
    ''' ErrorsList at its start. Switching to PageProgress raises PageActive, which asks for
    ''' confirmation again before removing.
    ''' </summary>
    Private Sub ButtonRetryErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRetryErrors.Click
        With SelectedFiles
            .Clear()
            For Each Item As AddToDBForm.FileError In ErrorsList
                .Add(Item.Filename)
            Next
        End With
        CurrentPage(True) = PageProgress

    End Sub

#End Region

End Class
