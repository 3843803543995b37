' Brings a database document table in line with the files under the configured watch folders. Main
' first drops rows whose file is gone, then walks the folder given on the command line, or the
' first watch folder, and adds new or changed files. Solid Edge files are opened through
' RevisionManager and read through SolidEdgeFileProperties, which supply their properties,
' assembly family members and links; other matching files get a row of default values. All of this
' runs through module-level state set up in Main: theDLM, config and trans must exist before any
' helper runs. The three counters and errorList collect the outcome, and Main turns that into the
' exit code. RevisionManagerApplication exists only while addFilesToDb runs, and SaveDocToDB and
' GetProp share oPropSets and CustomProperties.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.DLM
Imports System.Data.SqlClient
Imports SolidEdgeFileProperties
Imports System.Reflection

Module FFSyncMain

    ''' <summary>
    ''' DeleteDokFromDB raises DeleteCount once per call that removed rows, and addFileToDB raises
    ''' AddCount and UpdateCount. An updated file goes through DeleteDokFromDB first, so it counts
    ''' in both DeleteCount and UpdateCount. AddCount is raised before the insert is attempted.
    ''' </summary>
    Dim DeleteCount As Long = 0L
    Dim AddCount As Long = 0L
    Dim UpdateCount As Long = 0L
    ''' <summary>
    ''' Every SQL statement in the module goes through this instance, which Main creates before
    ''' anything else.
    ''' </summary>
    Dim theDLM As FastFinderCommons.DLM
    Dim config As FastFinderCommons.Configuration.ConfigClass
    Dim trans As FastFinderCommons.Configuration.TranslationClass
    ''' <summary>
    ''' Collects one entry per problem across the whole run. Main writes the entries to the debug
    ''' log only when nothing was deleted, added or updated.
    ''' </summary>
    Dim errorList As New List(Of FileError)
    ''' <summary>
    ''' An error that is not tied to a file is stored with an empty Filename.
    ''' </summary>
    Private Structure FileError
        Public ReadOnly Filename As String
        Public ReadOnly Message As String
        Public Sub New(ByVal Filename As String, ByVal Message As String)
            Me.Filename = Filename
            Me.Message = Message
        End Sub
    End Structure

    ''' <summary>
    ''' Returns 0 when at least one row was deleted, added or updated, and 1 otherwise. Exceptions
    ''' in each phase are caught, so a failing phase does not stop the later phases from running.
    ''' </summary>
    <STAThread()> _
    Function Main() As Integer
        Dim result As Integer = 0

        Dim CommandLine As String = ""
        ' An argument equal to "debug" in any case turns on debug output. Any other argument is
        ' taken as the folder to sync, and when several are given the last one wins.
        For Each t As String In My.Application.CommandLineArgs
            If t.ToLower.Equals("debug") Then
                FastFinderCommons.Configuration.DbgLevel = "debug"
            Else
                CommandLine = t
            End If
        Next

        Try
            ' The log file is created under the user's application data folder. A failure here is
            ' ignored, and the run goes on without a file log.
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\BraleVo\FastFinder")
            twTraceListenerName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\BraleVo\FastFinder\FFSyncLog.txt"
            ' File.Create empties an existing log, so each run starts a fresh FFSyncLog.txt before
            ' the listener appends to it.
            System.IO.File.Create(twTraceListenerName).Close()
            twTraceListener = New TextWriterTraceListener(System.IO.File.AppendText(twTraceListenerName))
            Debug.Listeners.Add(twTraceListener)
        Catch ex As Exception
        End Try

        Dbg("debug", Now & ": Start FFSync at " & Now)
        Try

            ' config.Load needs theDLM.LoginName, so the DLM has to be created before the
            ' configuration is loaded.
            theDLM = New FastFinderCommons.DLM With _
                    {.ServerName = FastFinderCommons.Configuration.SQLServerNameOfRegistry}

            config = New FastFinderCommons.Configuration.ConfigClass
            config.Load(theDLM.LoginName)
            trans = config.Trans

            'Einstellungen checken

            If CommandLine.Length = 0 Then
                ' With no folder argument, the sync covers the first configured watch folder.
                CommandLine = config.FirstWatchFolder
            End If

            errorList = New List(Of FileError)

            ' Stale rows are removed before the folder check, so they are removed even when the
            ' requested folder turns out not to be watched.
            removeFromDB()

            ' A folder outside every watch folder adds nothing. It only records an error with an
            ' empty file name.
            If Not isWatched(CommandLine, config.AsString(ConfigItem.FastFinderWatchFolder)) Then
                errorList.Add(New FileError("", "kein überwachtes Verzeichnis angegeben"))
            Else
                Dim selectedFiles As List(Of String)
                ' The listing recurses into subfolders. An exception while listing the top folder
                ' itself reaches the catch below, and then no files are added at all.
                selectedFiles = addFolderFilesToSelectionList(CommandLine, True)
                If selectedFiles.Count > 0 Then
                    addFilesToDb(selectedFiles)
                End If
            End If

        Catch ex As Exception
        End Try

        Try
            ' This runs with an empty command and the RawSaving state after both the delete and
            ' add phases, and any failure is ignored.
            theDLM.SQLExecute("", DLMStates.RawSaving, "DLM_SE")
        Catch ex As Exception
        End Try

        Try
            ' Example: 2 deletes and 0 adds or updates give a sum of 2, so LastDBChange is set to
            ' now and the result is 0.
            If DeleteCount + AddCount + UpdateCount > 0L Then
                theDLM.LastDBChange = Now
                If DeleteCount > 0L Then Msg(DeleteCount.ToString & " nicht mehr vorhandene Dateien gelöscht.")
                If UpdateCount > 0L Then Msg(UpdateCount.ToString & " geänderte Dateien in DB aktualisiert.")
                If AddCount > 0L Then Msg(AddCount.ToString & " neue Dateien zur DB hinzugefügt.")
                result = 0
            Else
                ' nichts gemacht --> das sollte ein Fehler sein! --> siehe errolist
                For Each m In errorList
                    ' The error list is logged only when nothing changed. Errors from a run that
                    ' also changed rows are never written out.
                    Dbg("debug", Now & ": " & m.Filename & ": " & m.Message)
                Next

                result = 1 'Zwecks LastDbChange Success=0
            End If
        Catch ex As Exception
        End Try
        Msg("Stop FFSync at " + Now)
        Return result
    End Function

    ''' <summary>
    ''' Works in two passes. First it reads PathAndName from every row and keeps the paths whose
    ''' file no longer exists. Only after the reader is closed does it call DeleteDokFromDB for each
    ''' kept path. That call deletes by checksum prefix, so it also removes the member rows of an
    ''' assembly whose base file is gone.
    ''' </summary>
    Private Sub removeFromDB()
        Dim savedFilesWhichDontExistAnymore As Object = New List(Of String)
        Try
            Dim sqlCommand As String = _
                  "SELECT " & DFN(DFNs.PathAndName) & " FROM " _
                  & Tables(TableNames.BelegStamm).Name

            Dim dataReader As SqlDataReader
            dataReader = theDLM.SQLExecute(sqlCommand, DLMStates.Reading)

            Try
                Do While dataReader.Read
                    If Not dataReader(0) Is System.DBNull.Value Then
                        ' Paths with "!" are assembly family members, which SaveDocToDB writes as
                        ' base!member. No file exists under that name, so they are skipped here
                        ' and removed together with their base row.
                        If Not CStr(dataReader(0)).Contains("!") Then
                            If Not IO.File.Exists(dataReader(0)) Then
                                savedFilesWhichDontExistAnymore.add(CStr(dataReader(0)))
                            End If
                        End If
                    End If
                Loop
            Catch ex As Exception
            Finally
                ' The reader is closed even when reading fails. Paths collected before the failure
                ' are still deleted below.
                dataReader.Close()
            End Try
        Catch ex As Exception
        Finally
        End Try


        For Each item As String In savedFilesWhichDontExistAnymore
            ' DeleteDokFromDB returns a message only when no row matched. Database exceptions are
            ' recorded inside DeleteDokFromDB itself.
            Dim where = DeleteDokFromDB(item)
            If where.Length > 0 Then
                errorList.Add(New FileError(item, where))
            End If
            ' Pumps pending window messages between database calls during long loops; the same
            ' call appears in the other file loops.
            System.Windows.Forms.Application.DoEvents()
        Next

        savedFilesWhichDontExistAnymore.Clear()
    End Sub

    ''' <summary>
    ''' Returns full paths built as Path &amp; "\" &amp; name, filtered by IsFileToAdd on the bare
    ''' file name. Example: C:\w holding a.par and ~a.par yields only C:\w\a.par, followed by the
    ''' matches from each subfolder in turn.
    ''' </summary>
    Private Function addFolderFilesToSelectionList(ByVal Path As String, ByVal IncludeSubFolders As Boolean) As List(Of String)
        Dim result As New List(Of String)
        Dim di As New System.IO.DirectoryInfo(Path)

        ' GetFiles is outside any Try. For a subfolder, a failure here is caught by the parent
        ' call's Try and recorded; for the top folder it propagates to Main.
        For Each FI As System.IO.FileInfo In di.GetFiles()
            If IsFileToAdd(FI.Name) Then
                result.Add(Path & "\" & FI.Name)
            End If
        Next
        System.Windows.Forms.Application.DoEvents()

        If IncludeSubFolders = True Then
            For Each SubDirectory As String In System.IO.Directory.GetDirectories(Path)
                Try
                    result.AddRange(addFolderFilesToSelectionList(SubDirectory, IncludeSubFolders))
                Catch ex As Exception
                    ' An unreadable subfolder is recorded and skipped; the other folders are synced.
                    errorList.Add(New FileError(SubDirectory, ex.Message))
                End Try
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Creates one RevisionManager application for the whole batch. If that creation fails, the
    ''' error is recorded and no file is added, not even files that are not Solid Edge files. Files
    ''' are processed in list order, and any exception that escapes the loop ends the batch early.
    ''' </summary>
    Private Sub addFilesToDb(ByVal selectedFiles As System.Collections.Generic.List(Of String))

        Try
            RevisionManagerApplication = New RevisionManager.Application
        Catch ex As Exception
            errorList.Add(New FileError("", ex.Message))
            Return
        End Try

        Try
            ' A file whose addFileToDB returns a message is recorded, and the loop goes on with
            ' the next file.
            For Each File In selectedFiles
                Dim where = addFileToDB(File)
                If where.Length > 0 Then
                    errorList.Add(New FileError(File, where))
                End If
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
        Finally
            Try
                ' Quitting, dropping the reference and forcing a collection with finalizers lets
                ' the COM objects be released before the run ends. Errors during this cleanup are
                ' ignored.
                RevisionManagerApplication.Quit()
                RevisionManagerApplication = Nothing
                GC.Collect()
                GC.WaitForPendingFinalizers()
            Catch ex As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Set only inside addFilesToDb. SaveDocToDB and InsertLinksInDB use it, so they must run
    ''' inside that window.
    ''' </summary>
    Private RevisionManagerApplication As RevisionManager.Application
    Private RevisionManagerDocument As RevisionManager.Document

    ''' <summary>
    ''' Returns "" when the file was skipped or stored, and an error text otherwise. A file found by
    ''' checksum whose row is at least as new as its last write time is skipped. An older row is
    ''' deleted and the file is reinserted. A file with no row is inserted new. Example: row
    ''' LastChange 10:00 and file written 10:05 means the file is stale and gets updated.
    ''' </summary>
    Private Function addFileToDB(ByVal PathAndName As String) As String
        Try
            Dim UptoDate As Boolean

            If exitstsInDB(PathAndName, UptoDate) Then
                If UptoDate Then
                    Return ""
                Else
                    'Update
                    Dim where As String = DeleteDokFromDB(PathAndName)
                    ' When the delete reports that no row matched, the file is not reinserted and
                    ' the message goes back to the caller.
                    If where.Length > 0 Then
                        Return where
                    End If
                    UpdateCount += 1
                End If
            Else
                'NEW
                AddCount += 1
            End If

            ' The Solid Edge test comes first because IsFileToAdd also accepts the Solid Edge
            ' extensions. A file passing neither test inserts nothing, yet returns "" after the
            ' counter has already been raised.
            If IsSolidEdgeFile(PathAndName) Then
                Return SaveDocToDB(PathAndName)
            ElseIf IsFileToAdd(PathAndName) Then
                Return AddDok(PathAndName)
            End If
        Catch ex As Exception
            ' The message is looked up through trans, with the German text as fallback, and the
            ' exception text is placed into {0}.
            Return String.Format(trans.Late(607, "Unerwarteter Ausnahmefehler: {0}"), ex.Message)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' The extension test ignores case. Names starting with "~" are rejected even when they have a
    ''' Solid Edge extension, so "~a.par" returns False.
    ''' </summary>
    Private Function IsSolidEdgeFile(ByVal Filename As String) As Boolean
        Select Case System.IO.Path.GetExtension(Filename).ToLower
            Case ".par", ".psm", ".pwd", ".asm", ".dft"
                If System.IO.Path.GetFileName(Filename).StartsWith("~") Then
                    Return False
                Else
                    Return True
                End If
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Accepts either a bare file name or a full path. The "~" test looks at the first character of
    ''' the string as given, so for a full path it checks the path, not the name.
    ''' </summary>
    Private Function IsFileToAdd(ByVal Filename As String) As Boolean
        If Filename.StartsWith("~") Then
            Return False
        End If

        Dim ext As String = System.IO.Path.GetExtension(Filename).ToLower
        If ext.Length = 0 Then Return False
        ' Substring(1) drops the leading dot, so ".DOCX" becomes "docx" after ToLower. Names
        ' without an extension were already rejected above.
        Dim typ = ext.Substring(1)
        Select Case typ
            Case "cfg"
                Return False
            Case "par", "psm", "pwd", "asm", "dft"
                Return True
        End Select

        ' The extension must equal a whole entry of the filter text, so "doc" does not match a
        ' filter that lists only "docx". "cfg" is always excluded, and the Solid Edge extensions
        ' are always included, whatever the filters say.
        If (config.AsBoolean(ConfigItem.FastFinderImagesActive) And ListHasExtension(config.AsString(ConfigItem.FastFinderImagesFilter), typ)) _
            Or (config.AsBoolean(ConfigItem.FastFinderDocumentsActive) And ListHasExtension(config.AsString(ConfigItem.FastFinderDocumentsFilter), typ)) _
            Or (config.AsBoolean(ConfigItem.FastFinderOtherDocumentsActive) And ListHasExtension(config.AsString(ConfigItem.FastFinderOtherDocumentsFilter), typ)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Stays 0 until the first assembly is handled, then holds 107 or 106 for the rest of the run.
    ''' That choice depends only on whether GetMembersForFOA threw for that first assembly.
    ''' </summary>
    Private SEVersion As Integer = 0

    ''' <summary>
    ''' Nothing means the custom property set has not been read for the current entry. GetProp fills
    ''' it and removes each entry it maps to a column. SaveDocToDB then writes whatever is left into
    ''' BelegZusatz rows.
    ''' </summary>
    Private CustomProperties As Generic.Dictionary(Of String, SEFileProperty) = Nothing
    ''' <summary>
    ''' ID holds the cBenType code whose cBenTypes entry matches the runtime type of Value.
    ''' SaveDocToDB uses it to choose the cBenWert column.
    ''' </summary>
    Public Structure SEFileProperty
        Public Name As String
        Public Value As Object
        Public ID As Integer
    End Structure

    ''' <summary>
    ''' Handles one Solid Edge file plus, for .asm files, one entry per family member named
    ''' base!member. For each entry it removes the old row, sets the row parameters, fills the
    ''' property columns through GetProp, inserts the row, then writes the leftover custom
    ''' properties and the links. An exception stops the remaining entries and returns its message,
    ''' and rows already inserted for earlier entries stay in place.
    ''' </summary>
    Private Function SaveDocToDB(ByVal BasePathAndName As String) As String
        Try

            CustomProperties = Nothing
            oPropSets = Nothing

            ' The opened document supplies the FOP status stored for every entry of this file,
            ' members included.
            RevisionManagerDocument = RevisionManagerApplication.Open(BasePathAndName)

            Dim DocsToAdd As New Generic.List(Of String)
            DocsToAdd.Add(BasePathAndName)

            Dim fopstat As RevisionManager.DocFOPStatus = RevisionManager.DocFOPStatus.FopStatusUnknown

            ' IsDocumentFOP fills fopstat through its argument, and that value goes to the FOP
            ' column. The returned status is not used afterwards.
            Dim status As Integer = RevisionManagerDocument.IsDocumentFOP(fopstat) '107

            ' Only assemblies get member entries. The property sets created here serve
            ' GetFamilyOfAssemblyMemberNames and are discarded before GetProp runs.
            If BasePathAndName.ToLower.EndsWith(".asm") Then
                oPropSets = New SolidEdgeFileProperties.PropertySets
                'Memberliste ist immer in der Baugruppe egal ob FOP oder selber wenn FOP dann wichtig
                Dim assemblyComps As Array = Nothing
                Dim num As Integer
                Try
                    ' The probe runs once per run. If the first assembly has no members and the
                    ' call throws, 106 is kept, and every later assembly uses the property-set
                    ' path.
                    If SEVersion = 0 Then
                        'kein Member in der Familie wirft auch Exceptions!
                        Try
                            status = RevisionManagerDocument.GetMembersForFOA(assemblyComps)
                            SEVersion = 107
                        Catch ex As Exception
                            SEVersion = 106
                        End Try
                    End If

                    ' Both paths add the members the same way. The older one reports the count in
                    ' num, while the newer one leaves assemblyComps as Nothing when there are
                    ' none.
                    If SEVersion < 107 Then
                        oPropSets.GetFamilyOfAssemblyMemberNames(BasePathAndName, num, assemblyComps)
                        If num > 0 Then
                            ' Example: C:\w\a.asm with members M1 and M2 gives the entries
                            ' C:\w\a.asm, C:\w\a.asm!M1 and C:\w\a.asm!M2.
                            For Each s As String In assemblyComps
                                DocsToAdd.Add(BasePathAndName & "!" & s)
                            Next
                        End If
                    Else
                        status = RevisionManagerDocument.GetMembersForFOA(assemblyComps)
                        If Not assemblyComps Is Nothing Then
                            num = assemblyComps.Length
                            If num > 0 Then
                                For Each s As String In assemblyComps
                                    DocsToAdd.Add(BasePathAndName & "!" & s)
                                Next
                            End If
                        End If
                    End If

                Catch ex As Exception
                End Try

            End If

            ' The base file always comes first, then the members in the order they were listed.
            ' Any failure while listing members was ignored above, so the base entry is still
            ' stored.
            For Each p_PathAndName In DocsToAdd
                Try
                    'alte Memberobjekte löschen
                    Dim deleteCommand As String = "DELETE FROM " _
                        & Tables(TableNames.BelegStamm).Name _
                        & " WHERE " & DFN(DFNs.Checksum) & " = '" & Checksum(p_PathAndName).Replace("'", "''") & "'"
                    ' Matches the checksum exactly, unlike the prefix match in DeleteDokFromDB, so
                    ' only this entry's row is removed. Quotes are doubled so the value stays
                    ' inside the SQL literal, and a failure is ignored.
                    theDLM.SQLExecute(deleteCommand, DLMStates.Deleting)
                Catch ex As Exception
                Finally
                End Try

                ' Reset for each entry, so GetProp reopens the property sets and reads the custom
                ' properties again. Properties, extension, versions and levels are always taken
                ' from the base file, members included.
                oPropSets = Nothing
                ' newID ties the main row to its BelegZusatz rows and link rows.
                CustomProperties = Nothing
                Dim newID As Guid = System.Guid.NewGuid

                ' Values are set per column on the table spec, and CreateInsertCommandText and
                ' SQLExecute further down build and run the insert from them.
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.ID), newID)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChange), Now)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChangeUser), theDLM.UserName)
                ' For a member this stores the name with its suffix, for example "a.asm!M1". The
                ' extension, levels, versions and properties come from the base file.
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.FileName), System.IO.Path.GetFileName(p_PathAndName))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Extension), [System].IO.Path.GetExtension(BasePathAndName).ToLower)

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                       DFN(DFNs.PathAndName), p_PathAndName)

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Checksum), Checksum(p_PathAndName))

                ' Fills the five Ebene columns with the first five folder names below the matching
                ' watch folder, using "" where there are fewer.
                Dim ebenen As String() = getEbenenUnderWatchFolder(BasePathAndName, config.AsString(ConfigItem.FastFinderWatchFolder))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                              DFN(DFNs.Ebene1), ebenen(0))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene2), ebenen(1))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene3), ebenen(2))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene4), ebenen(3))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene5), ebenen(4))

                Dim version As Integer
                ' version is filled by reference. The saved-version call below reuses the same
                ' variable.
                RevisionManagerApplication.GetCreatedSEFileVersion(BasePathAndName, version)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.CreatedWith), version)

                RevisionManagerApplication.GetSavedSEFileVersion(BasePathAndName, version)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChangeWith), version)

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                             DFN(DFNs.FOP), fopstat)


                ' Every SEPropertyField column of the table gets a value converted by GetProp. For
                ' assemblies, set 3 is skipped inside GetProp.
                For Each x As FieldSpec In Tables(TableNames.BelegStamm).Fields
                    If TypeOf x Is SEPropertyField Then
                        Dim y As SEPropertyField = TryCast(x, SEPropertyField)
                        Dim z As Object = GetProp(BasePathAndName, y)
                        theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, z)
                    End If

                Next x

                ' GetProp reopened the property sets inside the loop above. So Close relies on the
                ' table having at least one SEPropertyField.
                oPropSets.Close()

                Dim insertCommand As String = theDLM.CreateInsertCommandText(Tables(TableNames.BelegStamm))
                theDLM.SQLExecute(insertCommand, DLMStates.Inserting)

                Dim i As Integer

                ' Each custom property not used by a column becomes one BelegZusatz row. Its value
                ' goes into the cBenWert column at the index whose cBenType equals the property's
                ' ID, and every other value column gets DBNull. Example: if ID matches index 2,
                ' only cBenWert(2) holds the value.
                If Not CustomProperties Is Nothing Then
                    For Each Entry As KeyValuePair(Of String, SEFileProperty) In CustomProperties
                        theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                                DFN(DFNs.ID), newID)
                        theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                                        "Name", Entry.Key)
                        For i = 0 To UBound(cBenType)
                            If cBenType(i) = Entry.Value.ID Then
                                theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                                cBenWert(i), Entry.Value.Value)
                            Else
                                theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                                    cBenWert(i), DBNull.Value)
                            End If
                        Next i
                        theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                               "Type", Entry.Value.ID)

                        theDLM.SQLParam(Tables(TableNames.BelegZusatz), _
                                    DFN(DFNs.LastChange), Now)
                        insertCommand = theDLM.CreateInsertCommandText(Tables(TableNames.BelegZusatz))
                        theDLM.SQLExecute(insertCommand, DLMStates.Inserting)
                    Next Entry
                End If

                ' The link table depends on the base extension. Member entries pass their
                ' base!member path, so the links are read from that name.
                Select Case System.IO.Path.GetExtension(BasePathAndName).ToLower
                    Case ".asm", ".pwd"
                        InsertLinksInDB(Tables(TableNames.BelegLinks_db_asm), p_PathAndName, newID)
                    Case ".dft"
                        InsertLinksInDB(Tables(TableNames.BelegLinks_dft), p_PathAndName, newID)
                    Case ".par", ".psm"
                        InsertLinksInDB(Tables(TableNames.BelegLinks_db_part), p_PathAndName, newID)
                End Select

            Next

        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Shared by SaveDocToDB and GetProp. Setting it to Nothing makes the next GetProp open the
    ''' file's property sets again.
    ''' </summary>
    Dim oPropSets As SolidEdgeFileProperties.PropertySets = Nothing

    ''' <summary>
    ''' Returns a value for one database column, ready for SQLParam. It first finds the property set
    ''' named by the column, reading custom properties from the cached CustomProperties and the
    ''' others by name or ID. It then converts the value to the column's SQL type and returns DBNull
    ''' when nothing usable was found.
    ''' </summary>
    Private Function GetProp(FileName As String, df As SEPropertyField) As Object
        If oPropSets Is Nothing Then
            oPropSets = New SolidEdgeFileProperties.PropertySets
            Dbg("debug", "[SaveDocToDB]" & FileName)
            oPropSets.Open(FileName, True)
        End If

        ' SetNameId picks the set name. Index 0 is treated as the custom set below, and index 3 is
        ' skipped for assemblies.
        Dim setName As String = DLM.SEPropertySetNames(df.SEProperty.SetNameId)
        Dim propName As Object = df.SEProperty.ID
        Dim serverSideValue As Object = Nothing
        'assemblyMemberList
        Dim found As Boolean = False
        ' For an .asm file with set 3, found stays False, so the value goes straight to the type
        ' conversion as Nothing.
        If setName.Equals(DLM.SEPropertySetNames(3)) And FileName.ToLower.EndsWith(".asm") Then

        Else
            For Each x As SolidEdgeFileProperties.Properties In oPropSets
                Dim cname As String
                ' A set whose Name throws is treated as unnamed and can never match.
                Try
                    cname = x.Name
                Catch ex As Exception
                    cname = ""
                End Try

                If cname.Equals(setName) Then
                    found = True
                    Exit For
                End If
            Next
        End If

        If found Then
            If setName.Equals(DLM.SEPropertySetNames(0)) Then
                Dim spropName As String
                ' The custom property set is read into CustomProperties on the first custom lookup
                ' for each entry, members included. Properties without a name are
                ' skipped. So are properties whose value type matches none of cBenTypes. A
                ' duplicate name throws and is skipped.
                If CustomProperties Is Nothing Then
                    CustomProperties = New Generic.Dictionary(Of String, SEFileProperty)
                    Dim prop As SolidEdgeFileProperties.Properties = Nothing
                    prop = oPropSets(setName)

                    ' Properties are read by position, passing the index boxed as Object.
                    For i As Integer = 0 To prop.Count - 1
                        Dim prop2 As SolidEdgeFileProperties.[Property] = _
                       CType(prop(CObj(i)), SolidEdgeFileProperties.[Property])

                        Try

                            Dim value As SEFileProperty
                            value.Value = prop2.Value
                            If Not prop2.Name Is Nothing Then
                                value.Name = prop2.Name
                                value.Value = prop2.Value
                                For I2 As Integer = 0 To UBound(cBenType)
                                    If prop2.Value.GetType Is cBenTypes(I2) Then
                                        value.ID = cBenType(I2)
                                        CustomProperties.Add(value.Name, value)
                                        Exit For
                                    End If
                                Next I2
                            End If
                        Catch ex As Exception

                        End Try


                    Next

                End If
                ' The column's ID serves as the property name. A Custom01 to Custom10 column is
                ' redirected to the name configured for it. Example: Custom03 with
                ' FFCustomProp3AsNr1 set to "Material" looks up "Material".
                spropName = propName
                If spropName.Equals(DLM.DFN(DFNs.Custom01)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp1AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom02)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp2AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom03)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp3AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom04)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp4AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom05)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp5AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom06)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp6AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom07)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp7AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom08)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp8AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom09)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp9AsNr1)
                ElseIf spropName.Equals(DLM.DFN(DFNs.Custom10)) Then
                    spropName = config.AsString(ConfigItem.FFCustomProp10AsNr1)
                End If

                ' Removing the entry keeps it out of the BelegZusatz rows. A second column mapped
                ' to the same name then finds nothing and stores NULL.
                If CustomProperties.ContainsKey(spropName) Then
                    serverSideValue = CustomProperties(spropName).Value
                    CustomProperties.Remove(spropName)
                End If
            Else


                Dim prop As SolidEdgeFileProperties.[Property] = Nothing
                Dim prop2 As SolidEdgeFileProperties.Properties = CType(oPropSets(setName) _
                    , SolidEdgeFileProperties.Properties)

                Try
                    ' A string ID is looked up by name, anything else through PropertyByID. A
                    ' lookup that throws counts as not found.
                    If TypeOf propName Is String Then
                        prop = prop2(propName)
                    Else
                        prop = prop2.PropertyByID(CInt(propName))
                    End If
                Catch ex As Exception
                    prop = Nothing
                End Try

                If Not IsNothing(prop) AndAlso Not IsNothing(prop.Value) Then
                    serverSideValue = prop.Value
                Else

                    serverSideValue = Nothing
                End If

            End If
        End If

        ' Conversion by column type. Example: a value of 5.5 for an Int column becomes CInt(5.5) =
        ' 6 with VB rounding, and text that cannot convert becomes 0.
        Select Case df.SqlDBType
            Case SqlDbType.NVarChar
                ' NVarChar columns never receive NULL: Nothing becomes "", and any other type
                ' becomes its ToString text.
                If TypeOf serverSideValue Is String Then

                ElseIf serverSideValue Is Nothing Then
                    serverSideValue = "" 'wir drücken uns daum in der DB immer einen leeren String rein
                Else
                    serverSideValue = serverSideValue.ToString
                End If
            ' A missing Int value stays Nothing and becomes DBNull at the end. Only values that
            ' fail to convert become 0.
            Case SqlDbType.Int
                If Not serverSideValue Is Nothing Then
                    Try
                        serverSideValue = CInt(serverSideValue)
                    Catch ex As Exception
                        serverSideValue = 0
                    End Try
                End If
            Case SqlDbType.DateTime
                If IsDate(serverSideValue) Then
                    ' SQL Server datetime cannot hold years before 1753, so such dates are stored
                    ' as NULL. Example: 1601-01-01 becomes NULL.
                    If CDate(serverSideValue).Year < 1753 Then
                        serverSideValue = Nothing
                    End If
                Else 'SE liefert manchmal auch nicht Gregorianische Daten
                    serverSideValue = Nothing
                End If
            Case SqlDbType.Float
                If Not serverSideValue Is Nothing Then
                    Try
                        ' A value that CDbl cannot convert is stored as NULL.
                        serverSideValue = CDbl(serverSideValue)
                    Catch ex As Exception
                        serverSideValue = Nothing
                    End Try
                End If
            ' Bit columns never receive NULL. A missing or unconvertible value becomes False.
            Case SqlDbType.Bit
                If serverSideValue Is Nothing Then
                    serverSideValue = False
                Else
                    Try
                        serverSideValue = CBool(serverSideValue)
                    Catch ex As Exception
                        serverSideValue = False
                    End Try
                End If
            ' Values for Char, Decimal, Image and any other type pass through unconverted.
            Case SqlDbType.Char
            'not used
            Case SqlDbType.Decimal
            'not used
            Case SqlDbType.Image
                'not used
        End Select

        ' DBNull stands for NULL for SQLParam wherever no value remains.
        If serverSideValue Is Nothing Then
            serverSideValue = DBNull.Value
        End If
        Return serverSideValue
    End Function

    ''' <summary>
    ''' Opens the parent document and counts its linked documents per child path. Value(0) holds the
    ''' summed occurrences and Value(1) the FOP status seen first for that path. It then inserts one
    ''' row per path into the given table under docId. A link to a family member is also counted
    ''' under its base file.
    ''' </summary>
    Private Sub InsertLinksInDB(ByVal Table As TableSpec, ByVal ParentFileName As String, ByVal docId As System.Guid)
        Dim doc As RevisionManager.Document = RevisionManagerApplication.Open(ParentFileName)
        Dim RmLinks As RevisionManager.LinkedDocuments = doc.LinkedDocuments()

        Dim LinksToAdd As New Dictionary(Of String, Integer())
        Dim parentDirectory As String = System.IO.Path.GetDirectoryName(ParentFileName)
        For Each x As RevisionManager.Document In RmLinks
            Dim fullpath As String = x.FullName
            Dim isFOP As Integer
            x.IsDocumentFOP(isFOP)

            ' getWatchedPathAndName returns "" when no watch folder matches, and the link's full
            ' name is then used unchanged.
            Dim ChildPathName As String =
                unc.getWatchedPathAndName(fullpath)
            If ChildPathName.Length = 0 Then
                ChildPathName = fullpath
            End If
            ' When a file with the child's base name exists in the parent's folder, the link is
            ' redirected there. Example: parent C:\w\p\a.asm, link C:\lib\b.par!M1 and existing
            ' C:\w\p\b.par give C:\w\p\b.par!M1.
            Dim TestParentPathName As String = RemoveMemberName(ChildPathName)
            Dim TestChildParentPathAndName As String = System.IO.Path.Combine(parentDirectory, IO.Path.GetFileName(TestParentPathName))
            If Not TestChildParentPathAndName.Equals(TestParentPathName) Then
                If IO.File.Exists(TestChildParentPathAndName) Then
                    ChildPathName = System.IO.Path.Combine(parentDirectory, IO.Path.GetFileName(ChildPathName))
                End If
            End If

            ' Index 0 holds the occurrence count and index 1 the FOP status of the first link seen
            ' for this path.
            Dim ccc As Integer() = New Integer(1) {}
            If LinksToAdd.ContainsKey(ChildPathName) Then
                ccc = LinksToAdd(ChildPathName)
                LinksToAdd.Remove(ChildPathName)
                ccc(0) += x.Occurrences
                ' A later link to the same path with a different FOP status is only reported
                ' through Err. The stored status stays the first one.
                If ccc(1) <> isFOP Then

                    Err(CStr(Now) & ": " & ChildPathName & " different FOP - Information")
                End If
                LinksToAdd.Add(ChildPathName, ccc)
            Else
                ccc(0) = x.Occurrences
                ccc(1) = isFOP
                LinksToAdd.Add(ChildPathName, ccc)
            End If

            ' Example: links to b.par!M1 with 2 occurrences and b.par!M2 with 3 give the keys
            ' b.par!M1 = 2, b.par!M2 = 3 and b.par = 5.
            If isMember(ChildPathName) Then
                ChildPathName = RemoveMemberName(ChildPathName)
                Dim dddd As Integer() = New Integer(1) {}
                If LinksToAdd.ContainsKey(ChildPathName) Then
                    dddd = LinksToAdd(ChildPathName)
                    LinksToAdd.Remove(ChildPathName)
                    dddd(0) += x.Occurrences
                    If dddd(1) <> isFOP Then

                        Err(CStr(Now) & ": " & ChildPathName & " different FOP - Information")
                    End If
                    LinksToAdd.Add(ChildPathName, dddd)
                Else
                    dddd(0) = x.Occurrences
                    dddd(1) = isFOP
                    LinksToAdd.Add(ChildPathName, dddd)
                End If
            End If

        Next

        ' Paths are unique here because the dictionary merged duplicates, so each path is inserted
        ' once per parent entry.
        For Each kvp As KeyValuePair(Of String, Integer()) In LinksToAdd
            Dim insertCommand As String = theDLM.CreateInsertCommandText(Table)
            theDLM.SQLParam(Table, DFN(DFNs.ID), docId)
            theDLM.SQLParam(Table, "LinkDateiname", System.IO.Path.GetFileName(kvp.Key))
            theDLM.SQLParam(Table, "LinkPathAndName", kvp.Key)
            theDLM.SQLParam(Table, DFN(DFNs.Checksum), Checksum(kvp.Key))
            theDLM.SQLParam(Table, "Anzahl", kvp.Value(0))
            theDLM.SQLParam(Table, "LinkTyp", kvp.Value(1))
            theDLM.SQLParam(Table, DFN(DFNs.LastChange), Now)
            Try
                theDLM.SQLExecute(insertCommand, DLMStates.Inserting)
            Catch ex As SqlClient.SqlException

                ' A SqlException numbered 2627 is ignored and the loop goes on. Any other error is
                ' rethrown, ends SaveDocToDB for this file, and its message is returned.
                If ex.Number = 2627 Then
                Else
                    Throw ex
                End If
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Looks up rows by exact checksum. Returns True when a row exists, and sets IsUpToDate when
    ''' the stored LastChange is not older than the file's last write time. With several rows, the
    ''' values of the last row read are used. If an exception is caught, the function ends without a
    ''' Return, gives False, and leaves IsUpToDate unchanged.
    ''' </summary>
    Private Function exitstsInDB(ByVal strFilename As String, ByRef IsUpToDate As Boolean) As Boolean
        Dim sqlCommand As String = "SELECT " & DLM.DFN(DLM.DFNs.LastChange) & ", " + DLM.DFN(DLM.DFNs.ID) + " FROM " _
                  & Tables(TableNames.BelegStamm).Name _
                  & " WHERE " & DFN(DFNs.Checksum) & " = '" & Checksum(strFilename).Replace("'", "''") & "'"
        Dim myReader As SqlClient.SqlDataReader =
            theDLM.SQLExecute(sqlCommand, DLMStates.Reading)

        Dim dbDateTime As DateTime
        Dim ID As Guid
        Try
            ' An empty result returns False right away, and IsUpToDate is not touched.
            If myReader.HasRows Then

                Do While myReader.Read

                    dbDateTime = myReader(DFN(DFNs.LastChange))
                    ID = myReader(DFN(DFNs.ID))

                Loop

                ' LastChange was written as Now, the local time of the insert, and
                ' GetLastWriteTime also gives local time. Example: stored 10:05 and written 10:00
                ' means the row is up to date.
                Dim LWT As DateTime = IO.File.GetLastWriteTime(strFilename)

                IsUpToDate = (dbDateTime >= LWT)

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        Finally
            myReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Deletes every row whose checksum starts with the checksum of the path with any member name
    ''' removed, so a base file and its member rows go together. Returns a translated message when
    ''' no row matched, and "" after a delete or a database error. A database error is put into
    ''' errorList here rather than returned.
    ''' </summary>
    Private Function DeleteDokFromDB(ByVal PathAndName As String) As String
        Dim sqlcommand As String = _
            "DELETE FROM " & Tables(TableNames.BelegStamm).Name _
            & " WHERE " & DFN(DFNs.Checksum) & " LIKE " _
            & "'" & Checksum(FastFinderCommons.DLM.RemoveMemberName(PathAndName)).Replace("'", "''") & "%'"

        Try
            ' The result of SQLExecute is taken as the number of rows affected. DeleteCount rises
            ' by one per call, however many rows went.
            If CInt(theDLM.SQLExecute(sqlcommand, DLMStates.Deleting)) = 0 Then
                Return trans.Late(677, "Dokument ist nicht in der Datenbank enthalten")
            Else
                DeleteCount += 1
            End If
        Catch ex As Exception
            errorList.Add(New FileError(PathAndName, ex.Message))
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Stores one row for a file that is not a Solid Edge file, without opening it. It writes no
    ''' custom properties and no links. Example: C:\w\a\report.docx gets FileName report.docx,
    ''' ModelBezeichnung report and Extension .docx.
    ''' </summary>
    Private Function AddDok(ByVal pFileName As String) As String
        Try
            CustomProperties = Nothing

            oPropSets = Nothing
            Dim DocsToAdd As New Generic.List(Of String)
            DocsToAdd.Add(pFileName)

            For Each p_PathAndName In DocsToAdd

                oPropSets = Nothing
                Dim newID As Guid = System.Guid.NewGuid

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.ID), newID)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChange), Now)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChangeUser), theDLM.UserName)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                    DFN(DFNs.FileName), System.IO.Path.GetFileName(p_PathAndName))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Extension), [System].IO.Path.GetExtension(pFileName).ToLower)
                ' ModelBezeichnung is set here, and the field loop below skips it so this value is
                ' kept.
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.ModelBezeichnung), _
                                    System.IO.Path.GetFileNameWithoutExtension(p_PathAndName))

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                       DFN(DFNs.PathAndName), p_PathAndName)

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Checksum), Checksum(p_PathAndName))

                Dim ebenen As String() = getEbenenUnderWatchFolder(p_PathAndName, config.AsString(ConfigItem.FastFinderWatchFolder))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                              DFN(DFNs.Ebene1), ebenen(0))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene2), ebenen(1))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene3), ebenen(2))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene4), ebenen(3))
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                DFN(DFNs.Ebene5), ebenen(4))

                ' -1 in the two version columns and in FOP marks a row that did not come from a
                ' Solid Edge file.
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.CreatedWith), -1)
                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                                    DFN(DFNs.LastChangeWith), -1)

                theDLM.SQLParam(Tables(TableNames.BelegStamm), _
                             DFN(DFNs.FOP), -1)


                Dim fi As New System.IO.FileInfo(p_PathAndName)
                For Each x As FieldSpec In Tables(TableNames.BelegStamm).Fields
                    ' Property columns get fixed values by type: "" for text and other types, 0
                    ' for Int, 0.0 for Float and True for Bit. DateTime gets the current time,
                    ' except the Created and LastWriteTime fields, which take the file's own
                    ' times.
                    If x.FieldID = FieldIDs.ModelBezeichnung Then

                    ElseIf TypeOf x Is SEPropertyField Then
                        Dim y As SEPropertyField = TryCast(x, SEPropertyField)

                        If y.SqlDBType = SqlDbType.NVarChar Then
                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, "")
                        ElseIf y.SqlDBType = SqlDbType.DateTime Then
                            Dim dt As DateTime = Now
                            If y.FieldID = FieldIDs.Created Then
                                dt = fi.CreationTime
                            End If
                            If y.FieldID = FieldIDs.LastWriteTime Then
                                dt = fi.LastWriteTime
                            End If

                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, dt)
                        ElseIf y.SqlDBType = SqlDbType.Int Then
                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, 0)
                        ElseIf y.SqlDBType = SqlDbType.Bit Then
                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, True)
                        ElseIf y.SqlDBType = SqlDbType.Float Then
                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, 0.0)
                        Else
                            theDLM.SQLParam(Tables(TableNames.BelegStamm), y.Name, "")
                        End If
                    End If
                Next x
                Dim insertCommand As String = theDLM.CreateInsertCommandText(Tables(TableNames.BelegStamm))
                theDLM.SQLExecute(insertCommand, DLMStates.Inserting)

            Next

        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    Private Function isWatched(ByVal PathToCheck As String, ByVal configWatchFolder As String) As Boolean
        'Frueher wurde nur geprueft, ob der Pfad beim Lauwerk nach : mit dem Link beginnt.

        Dim watchFolder As String() = configWatchFolder.Split(";")
        ' Each path form is computed at most once. UNC entries are tested against the UNC form of
        ' the path and the others against its local form. Blank entries, such as one left by a
        ' trailing ";", are skipped.
        Dim uncPath As String = Nothing
        Dim localPath As String = Nothing
        For Each item As String In watchFolder
            If item.Trim.Length = 0 Then Continue For
            If unc.isUNC(item) Then
                If uncPath Is Nothing Then
                    uncPath = unc.toUNC(PathToCheck)
                End If
                ' Whole folder names are compared, without case, with the entry trimmed. So watch
                ' folder C:\a\b matches C:\a\b\x but not C:\a\bc\x.
                If MyFileClass.IsInFolder(uncPath, item) Then
                    Return True
                End If
            Else
                If localPath Is Nothing Then
                    localPath = unc.toLocal(PathToCheck)
                End If
                If MyFileClass.IsInFolder(localPath, item) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    Private Function getWatchFolderOf(ByVal PathToCheck As String, ByVal configWatchFolder As String) As String
        'fuer Pfad PathToCheck wird aus den überwachten Folder in configWatchFolder das Watchfolder
        'ermittelt, welches mit dem Pfad beginnt.
        'Beispiel ist watchfolder existiert mit pfad danne gib den watchfolder als String zurück

        'z.b. Pathtocheck           c:\a\b\c.txt
        '     configWatchFolder    "...;c:\a\b"
        'getWatchFolerOf()        = c:\a\b

        'Returns "" wenn pathtocheck in keinem watchfolde liegt.

        Dim watchFolder As String() = configWatchFolder.Split(";")
        Dim uncPath As String = Nothing
        Dim localPath As String = Nothing
        For Each item As String In watchFolder
            If item.Trim.Length = 0 Then Continue For
            If unc.isUNC(item) Then
                If uncPath Is Nothing Then
                    uncPath = unc.toUNC(PathToCheck)
                End If
                ' This is a plain prefix test, ignoring case, so watch folder c:\a\b also matches
                ' c:\a\bc\x, unlike the whole-name comparison in isWatched.
                If uncPath.ToLower.StartsWith(item.ToLower.Trim) Then
                    Return item.Trim
                End If
            Else
                If localPath Is Nothing Then
                    localPath = unc.toLocal(PathToCheck)
                End If
                If localPath.ToLower.StartsWith(item.ToLower.Trim) Then
                    Return item.Trim
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns five entries with the first folder names below the first matching watch folder, and
    ''' "" for the levels that are missing.
    ''' </summary>
    Private Function getEbenenUnderWatchFolder(ByVal PathToCheck As String, ByVal configWatchFolder As String) As String()

        'Ausgangslage Dateiname E:\a\b\c\d\e\FILE.TXT
        ' Watchfolder E:\a\b
        'Ergebnis c:Arbeitsumgebung d:Abteilung e:Arbeitsgruppe

        '1. Schritt muss checken vs checksum oder einzelne strings verglichen werden müssen (uncvslocal)
        '2. Schritt root oder c\doc und ausleithen der Ebenen

        Dim watchFolder As String() = configWatchFolder.Split(";")
        Dim uncPath As String = Nothing
        Dim localPath As String = Nothing
        Dim Pathrest As String = ""
        For Each item As String In watchFolder
            If item.Trim.Length = 0 Then Continue For
            If unc.isUNC(item) Then
                If uncPath Is Nothing Then
                    uncPath = unc.toUNC(PathToCheck)
                End If
                If MyFileClass.IsInFolder(uncPath, item) Then
                    ' The part after the watch folder is cut at the trimmed entry's length. With
                    ' no matching entry, Pathrest stays "".
                    Pathrest = uncPath.Substring(item.Trim.Length)
                    Exit For
                End If
            Else
                If localPath Is Nothing Then
                    localPath = unc.toLocal(PathToCheck)
                End If
                If MyFileClass.IsInFolder(localPath, item) Then
                    Pathrest = localPath.Substring(item.Trim.Length)
                    Exit For
                End If
            End If
        Next

        ' Example: watch folder E:\a\b and file E:\a\b\c\d\FILE.TXT give "\c\d\FILE.TXT", which
        ' becomes "c\d\FILE.TXT" here and "c\d" after GetDirectoryName.
        If Pathrest.StartsWith("\") Or Pathrest.StartsWith("/") Then Pathrest = Pathrest.Substring(1)

        ' A file lying directly in the watch folder leaves an empty directory part, so every level
        ' stays "".
        Pathrest = System.IO.Path.GetDirectoryName(Pathrest)

        Dim result(4) As String
        result(0) = ""
        result(1) = ""
        result(2) = ""
        result(3) = ""
        result(4) = ""

        'E:\a\b\c\d\e\FILE.TXT minus E:\a =
        '        \b\c\d\e\file.txt
        Dim parts() As String = Pathrest.Split("\"c, "/"c)
        'parts(0)=  b 
        'parts(1)   c 
        'parts(2)   d
        'part(3)    e

        Dim parts15 As Integer = parts.Length - 1
        ' Levels beyond five are dropped. Example: 1\2\3\4\5\6\f fills "1" to "5" and leaves out
        ' "6".
        If parts15 > 4 Then parts15 = 4

        For i As Integer = 0 To parts15 Step 1
            result(i) = parts(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Converts between mapped drive paths and UNC share paths by scanning the drives that
    ''' Scripting.FileSystemObject reports. Only drives with a non-empty ShareName are used.
    ''' </summary>
    Public Class unc
        ''' <summary>
        ''' Returns the path in the form (UNC or local) of the first watch folder whose text starts
        ''' it, compared without case. It returns "" when no watch folder does. The conversion is
        ''' redone for each entry.
        ''' </summary>
        Public Shared Function getWatchedPathAndName(ByVal PathToCheck As String) As String
            Dim watchFolder As String() = config.AsString(ConfigItem.FastFinderWatchFolder).Split(";")
            Dim uncPath As String = Nothing
            Dim localPath As String = Nothing
            For Each item As String In watchFolder
                If item.Trim.Length = 0 Then Continue For
                uncPath = Nothing
                localPath = Nothing
                If isUNC(item) Then
                    uncPath = toUNC(PathToCheck)
                    If uncPath.ToLower.StartsWith(item.ToLower.Trim) Then
                        Return uncPath
                    End If
                Else
                    localPath = toLocal(PathToCheck)
                    If localPath.ToLower.StartsWith(item.ToLower.Trim) Then
                        Return localPath
                    End If
                End If
            Next
            Return ""
        End Function

        Public Shared Function isUNC(ByVal Filename As String) As Boolean
            Return Filename.StartsWith("\\")
        End Function

        ''' <summary>
        ''' A path already starting with "\\" is returned unchanged, and so is a path on no shared
        ''' drive. Example: with drive Z: shared as \\srv\data, Z:\x\y becomes \\srv\data\x\y.
        ''' </summary>
        Public Shared Function toUNC(ByVal Filename As String) As String
            If isUNC(Filename) Then Return Filename
            Dim fso As New Scripting.FileSystemObject
            For Each Drive As Scripting.Drive In fso.Drives
                ' The drive's Path is compared as a prefix, ignoring case, and the first matching
                ' drive wins.
                If Not String.IsNullOrEmpty(Drive.ShareName) AndAlso Filename.ToLower.StartsWith(Drive.Path.ToLower) Then
                    Dim rest As String = Filename.Substring(Drive.Path.Length)
                    If rest.StartsWith("\") Then
                        Return Drive.ShareName & rest
                    Else
                        Return Drive.ShareName & "\" & rest
                    End If
                End If
            Next
            Return Filename
        End Function

        ''' <summary>
        ''' This is the reverse of toUNC. Example: \\srv\data\x becomes Z:\x when Z: maps
        ''' \\srv\data. Local paths and UNC paths with no mapped share come back unchanged.
        ''' </summary>
        Public Shared Function toLocal(ByVal Filename As String) As String
            If isUNC(Filename) Then
                Dim fso As New Scripting.FileSystemObject
                For Each Drive As Scripting.Drive In fso.Drives
                    If Not String.IsNullOrEmpty(Drive.ShareName) AndAlso Filename.ToLower.StartsWith(Drive.ShareName.ToLower) Then
                        Dim rest As String = Filename.Substring(Drive.ShareName.Length)
                        If rest.StartsWith("\") Then
                            Return Drive.Path & rest
                        Else
                            Return Drive.Path & "\" & rest
                        End If
                    End If
                Next
                Return Filename
            Else
                Return Filename
            End If
        End Function

    End Class

End Module
