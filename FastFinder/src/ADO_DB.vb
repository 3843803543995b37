' Keeps an in-memory DataSet of document tables and their linked tables, loaded through GlobalDLM
' from the SQL server, and keeps it in step with the database and with the document files.
' InitADO_DB must run first: it hooks the server and configuration events, starts the watch timer
' and does the first Reload, after which DokTable loads each document group lazily and builds its
' relations. Update merges rows changed since lastDBLoad and applies the deletions logged in
' Tables(5), while SaveChanges writes edited rows back to both the file properties and Tables(0).
' All queries share ds, the lastDBLoad stamp and the cache of load queries. Delete,
' RemoveFileFromSQL_DB and the permission functions handle removal of documents.
Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.DLM
Imports FastFinderCommons.Configuration

Public Class ADO_DB

    ''' <summary>
    ''' Holds every loaded table together with the relations built in LoadTablesOfDokGruppe; all
    ''' loading, updating and saving goes through this one DataSet.
    ''' </summary>
    Friend ds As New DataSet
    ''' <summary>
    ''' Raised at the end of Reload and of Update, after pending changes have been accepted.
    ''' </summary>
    Friend Event neuGeladen(ByVal Sender As Object)
    ''' <summary>
    ''' Raised by WatchTimer_Tick with this instance's load stamp and the server's LastDBChange when
    ''' the server is newer.
    ''' </summary>
    Friend Event istVeraltet(ByVal OldRevision As DateTime, ByVal NewRevision As DateTime)
    ''' <summary>
    ''' Lower bound for every incremental query: the Changed parameter from DateTimeRestriction, the
    ''' client-side Changed filter in LoadOrUpdateTable and the Tables(5) query in Update. It is set
    ''' by Reload, Update and Delete.
    ''' </summary>
    Private lastDBLoad As DateTime
    ''' <summary>
    ''' Full-load SELECT text per table name. ConfigChanged clears it when an item that shapes the
    ''' queries changes, and update queries are never cached because they bind lastDBLoad.
    ''' </summary>
    Private LoadSelectCommand As New Dictionary(Of String, String)

    Friend Sub New()
        ' With constraints off, tables can be filled in any order and child rows without a parent
        ' don't throw, even though the relations added later create constraints.
        ds.EnforceConstraints = False
    End Sub

    ''' <summary>
    ''' Bindet sich an Server- und Konfigurationsänderungs-Events, lädt die Datenbank und entfernt veraltete Löscheinträge.
    ''' </summary>
    Friend Sub InitADO_DB()
        AddHandler GlobalDLM.ServerNameChanged, AddressOf ServerChanged
        AddHandler Config.ValueChanged, AddressOf ConfigChanged

        ' The timer is set up before the load, so a Reload that exits early for lack of a server
        ' still leaves the watch configured.
        InitWatchTimer()
        Reload()

        ' Starts at now and drops to the earliest saved last-activity stamp of any loaded user.
        ' Users with an empty name or without a stamp are skipped. Example: stamps 09:00 and 10:00
        ' at 12:00 give 09:00, and log entries older than that are deleted.
        Dim firstLoadTime As DateTime = Now()
        For Each User As String In Config.LoadedUsers()
            If User.Length > 0 Then
                If Config.IsSet(ConfigItem.AnwenderLetzteAktivitaet, User) Then
                    Dim Letzte As DateTime = CDate(Config.AsObject(ConfigItem.AnwenderLetzteAktivitaet, User))
                    If Letzte < firstLoadTime Then firstLoadTime = Letzte
                End If
            End If
        Next
        ' The parameter is bound before the DELETE text is executed, and the statement refers to
        ' it as @Date.
        GlobalDLM.SQLParam(Tables(5), "Date", firstLoadTime)
        Dim removed As Object = GlobalDLM.SQLExecute(String.Concat("DELETE FROM ", Tables(5).Name, String.Format(" WHERE {0} < @{0}", "Date")), 1, "DLM_SE", Nothing)
        Debug.WriteLine(String.Concat(CStr(Now()), " Removed ", CStr(CInt(removed)), " Entries from ", Tables(5).Name))
    End Sub

    ''' <summary>Wird aufgerufen wenn sich der Server geändert hat.</summary>
    Private Sub ServerChanged(ByVal Sender As Object)
        ' A new server invalidates all loaded rows, so the whole DataSet is refilled.
        Reload()
    End Sub

    ''' <summary>
    ''' Compares all records deleted in the database with all records in the working memory.
    ''' </summary>
    Friend Sub Update()
        ' Commits pending edits as the new baseline and drops rows already marked deleted, so the
        ' merge and DeleteRow below start from a clean change state.
        ds.AcceptChanges()
        ' Fills rows changed since lastDBLoad into the existing tables. The primary keys set on
        ' the first load let Fill replace matching rows instead of adding duplicates.
        UpdateTables()

        'Alle Einträge nach der letzten Aktualisierung in dieser Instanz der Anwendung in der Datenbank finden mit Date >= lastDBLoad
        Dim CmdText As String = String.Concat("SELECT * FROM ", Tables(5).Name, String.Format(" WHERE {0} >= @{0} ORDER BY {0} ", "Date"))
        ' lastDBLoad still holds the previous load time here and is only advanced after the log
        ' has been read.
        GlobalDLM.SQLParam(Tables(5), "Date", lastDBLoad)

        ' Log entries come ordered by Date. The reader is closed and the mode-6 call made in
        ' Finally, even if DeleteRow throws.
        Dim dt As SqlClient.SqlDataReader = CType(GlobalDLM.SQLExecute(CmdText, 3, "DLM_SE", Nothing), SqlClient.SqlDataReader)
        Try
            While dt.Read
                ' A null Date becomes MinValue, so such an entry only removes matching rows whose
                ' Changed stamp is also missing.
                Dim Date_gerade As DateTime = DLM.getDate(dt("Date"), DateTime.MinValue)
                Dim PNMD5_gerade As String = DLM.getString(dt("PNMD5"), "")
                DeleteRow(Date_gerade, PNMD5_gerade)
            End While
        Finally
            dt.Close()
            GlobalDLM.SQLExecute("", 6, "DLM_SE", Nothing)
        End Try

        lastDBLoad = Now()
        ' Both branches raise neuGeladen; the AcceptChanges turns the row deletions from DeleteRow
        ' into removals, so HasChanges is false afterwards.
        If ds.GetChanges Is Nothing Then RaiseEvent neuGeladen(Me) Else ds.AcceptChanges() : RaiseEvent neuGeladen(Me)
        ' The change event is switched off so that writing the stamp doesn't reach ConfigChanged.
        ' The stamp is saved for InitADO_DB of later starts to read, then unset in memory.
        Config.disableConfigChangedEvent()
        Config.AsObject(ConfigItem.AnwenderLetzteAktivitaet, Nothing) = Now()
        Config.Save(GlobalDLM)
        Config.Unset(ConfigItem.AnwenderLetzteAktivitaet, Nothing)
        Config.enableConfigChangedEvent()
    End Sub

    ''' <summary>
    ''' PAN is matched as a prefix of PNMD5. Only rows whose DFN(DLM.FieldIDs.Changed) stamp is not later than the
    ''' deletion are removed, so a document added again after being deleted stays. The search stops
    ''' at the first table that has any match.
    ''' </summary>
    Private Sub DeleteRow(ByVal wurdGeloeschtAmUm As Date, ByVal PAN As String)
        For Each DokGruppe As FFViewer.DokGruppenTypes In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
            If ds.Tables.Contains(DokGruppe.ToString) Then
                ' PAN is inserted into the pattern as it stands, so every row whose PNMD5 starts
                ' with it matches.
                Dim FilterString As String = "PNMD5 LIKE '" & PAN & "%'"
                Dim found As DataRow() = ds.Tables(DokGruppe.ToString).Select(FilterString)
                For Each Dok As DataRow In found
                    ' A missing Changed value counts as MinValue, so such rows are always removed
                    ' when they match.
                    Dim Datum As Date = DLM.getDate(Dok(DFN(DLM.FieldIDs.Changed)), DateTime.MinValue)
                    If Datum <= wurdGeloeschtAmUm Then Dok.Delete()
                Next
                If found.Length > 0 Then Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tables(1) is merged before the document tables, so AddCustomSearchColumns in the document
    ''' update reads the fresh child rows. Only tables already in ds are updated here; groups not
    ''' yet loaded are not fetched.
    ''' </summary>
    Private Sub UpdateTables()
        LoadOrUpdateTable(Tables(1).Name, True)

        For Each t As DataTable In ds.Tables
            If Not t.TableName.Equals(Tables(1).Name) Then
                LoadOrUpdateTable(t.TableName, True)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads whole database into working memory. All changes in working memory will be lost.
    ''' </summary>
    Friend Sub Reload()
        ' Without a server nothing is loaded and lastDBLoad keeps its old value.
        If GlobalDLM Is Nothing OrElse GlobalDLM.ServerName Is Nothing Then Exit Sub
        ' Taken before the fill, so rows changed while loading still satisfy Changed > lastDBLoad
        ' in the next Update.
        lastDBLoad = Now()

        ' Only tables already present are refilled; other groups still load on first access
        ' through DokTable.
        For Each t As DataTable In ds.Tables
            t.Clear()
            LoadOrUpdateTable(t.TableName, False)
            ' Accepts the values UpdateRow wrote during the load, so SaveChanges does not treat
            ' them as user edits.
            t.AcceptChanges()
        Next
        ' The custom search columns are filled anew, as the first load of each group fills them.
        For Each DokGruppe As FFViewer.DokGruppenTypes In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
            ' The relation name checked is the one LoadTablesOfDokGruppe creates, so only groups
            ' that have been loaded get their columns refilled.
            If ds.Relations.Contains(String.Concat(Tables(1).Name, CStr(CInt(DokGruppe)))) Then FillCustomSearchColumns(ds.Tables(DokGruppe.ToString), DokGruppe)
        Next
        If ds.GetChanges Is Nothing Then RaiseEvent neuGeladen(Me) Else ds.AcceptChanges() : RaiseEvent neuGeladen(Me)
        Config.disableConfigChangedEvent()
        Config.AsObject(ConfigItem.AnwenderLetzteAktivitaet, Nothing) = Now()
        Config.Save(GlobalDLM)
        Config.Unset(ConfigItem.AnwenderLetzteAktivitaet, Nothing)
        Config.enableConfigChangedEvent()
    End Sub

    ''' <summary>
    ''' Schickt alle geänderten Daten als Update an den Server um sie zu speichern.
    ''' </summary>
    Friend Sub SaveChanges()
        ' Does nothing when ds has no pending changes.
        If ds.HasChanges Then
            Dim Success As Boolean = True
            ' The Changer value written below is the configured user reference, or
            ' GlobalDLM.UserName when that is empty.
            Dim User As String = Config.AsString(ConfigItem.AnwenderVerweis, Nothing)
            If User.Length = 0 Then User = GlobalDLM.UserName
            Dim SEProps As New SEProperties
            For Each TableChanged As DataTable In ds.GetChanges.Tables
                Select Case TableChanged.TableName
                    ' Only the six document group tables are written back; changes in any other
                    ' table fall to Case Else and are ignored.
                    Case [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Assemblies), _
                        [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Drafts), _
                        [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Parts), _
                        [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Special1), _
                        [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Special2), _
                        [Enum].GetName(GetType(FFViewer.DokGruppenTypes), FFViewer.DokGruppenTypes.Special3)

                        ' Only the edited rows: GetChanges also holds the unchanged parent rows of the relations.
                        For Each RowChanged As DataRow In TableChanged.Select(Nothing, Nothing, DataViewRowState.ModifiedCurrent)
                            ' The file path is taken after DLM.RemoveMemberName, and the file's
                            ' properties are edited there.
                            Dim Dateiname As String = DLM.RemoveMemberName(RowChanged(DFN(DLM.FieldIDs.DocPathAndName)).ToString)
                            Dim isReadOnly As Boolean = False
                            ' The read-only flag is cleared so the properties can be written, and
                            ' the Finally at 177 sets it again whatever happens.
                            If Utils.isReadOnly(Dateiname) Then isReadOnly = True : Utils.resetReadOnly(Dateiname)
                            Try
                            ' If the file can't be opened, no column parameters are set for this
                            ' row, yet the database update below still runs. Only Success is
                            ' cleared, so ds keeps its changes and they are sent again by the next
                            ' call.
                            If SEProps.open(Dateiname, False) Then
                                Try
                                For i As Integer = 0 To RowChanged.ItemArray.Length - 1
                                    ' Only columns whose current value differs from the original
                                    ' are written, to the SQL parameters and, where the column
                                    ' has one, to the file property.
                                    If Not RowChanged(i, DataRowVersion.Current).Equals(RowChanged(i, DataRowVersion.Original)) Then
                                        ' Parameters accumulate in GlobalDLM for Tables(0) until
                                        ' CreateUpdateCommandFromSQLParams builds the statement
                                        ' from them.
                                        GlobalDLM.SQLParam(Tables(0), TableChanged.Columns(i).ColumnName, RowChanged(i, DataRowVersion.Current))
                                        ' A column without an SEProperty in its ColumnConfig is
                                        ' written to the database only.
                                        Dim pset As ColumnConfig = Config.DoKColumnByName(TableChanged.Columns(i).ColumnName)
                                        If pset.SEProperty IsNot Nothing Then SEProps.write(SEPropertySetNames(pset.SEProperty.SetNameId), pset.SEProperty.ID, RowChanged(i, DataRowVersion.Current))
                                    End If
                                Next
                                Finally
                                    SEProps.close()
                                End Try
                            Else
                                Success = False
                            End If
                            Finally
                                If isReadOnly Then Utils.setReadOnly(Dateiname)
                            End Try
                            ' The checksum is both a parameter and the WHERE key. Changed is
                            ' stamped with now, so incremental loads elsewhere (Changed > their
                            ' lastDBLoad) pick the row up.
                            GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.Checksum), RowChanged(DFN(DLM.FieldIDs.Checksum)))
                            GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.Changed), Now())
                            GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.Changer), User)

                            GlobalDLM.SQLExecute(String.Concat(GlobalDLM.CreateUpdateCommandFromSQLParams(Tables(0)), String.Format(" WHERE {0} = @{0}", DFN(DLM.FieldIDs.Checksum))), 1, "DLM_SE", Nothing)
                        Next
                    Case Else
                End Select
            Next
            ' On any failed file open nothing is accepted and LastDBChange is not moved.
            If Success Then
                ds.AcceptChanges()
                ' This is the value WatchTimer_Tick compares against lastDBLoad.
                GlobalDLM.LastDBChange = Now()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wird aufgerufen wenn die Konfiguration geändert wird und ggf. neu geladen werden muss.
    ''' </summary>
    Private Sub ConfigChanged(ByVal Sender As ConfigClass, ByVal Item As ConfigItem)
        ' The first group of items changes the text of the load queries, so the cache is cleared
        ' before Reload. Errors are only logged so that the code raising the event is not
        ' disturbed.
        Select Case Item
            Case ConfigItem.Sonderpfad1, ConfigItem.Sonderpfad2, ConfigItem.Sonderpfad3, ConfigItem.UserGroup, ConfigItem.Viewerberechtigung, ConfigItem.UseCustomSearchColumns
                Try
                    LoadSelectCommand.Clear()
                    Reload()
                Catch ex As Exception
                    Debug.WriteLine(String.Concat(CStr(Now()), ": Fehler beim automatischen Neuerstellen der Minidatenbank. Meldung: ", ex.Message))
                End Try
            Case ConfigItem.CheckUpdateDBInterval, ConfigItem.CheckUpdateDBIntervallActivated
                ' Interval changes only re-apply the timer settings; no data is reloaded.
                InitWatchTimer()
        End Select
    End Sub

    ''' <summary>
    ''' Gibt die DataTable zurück, welche die eigentlichen Einträge aus der Datenbank enthält.
    ''' </summary>
    ''' <param name="DokGruppe">Dokumentgruppe</param>
    Default Friend ReadOnly Property DokTable(ByVal DokGruppe As FFViewer.DokGruppenTypes) As DataTable
        Get
            ' First access to a group loads its table, the linked tables and all relations; later
            ' calls return the table already in ds.
            If ds.Tables.Contains(DokGruppe.ToString) = False Then
                LoadTablesOfDokGruppe(DokGruppe)
            End If
            Return ds.Tables(DokGruppe.ToString)
        End Get
    End Property

    ''' <summary>Fills the custom search columns of each document of the group, where they are used.</summary>
    Private Sub FillCustomSearchColumns(ByVal tDokTable As DataTable, ByVal DokGruppe As FFViewer.DokGruppenTypes)
        ' Does nothing unless UseCustomSearchColumns is on in the configuration.
        If Config.AsBoolean(ConfigItem.UseCustomSearchColumns, Nothing) Then
            For Each dok As DataRow In tDokTable.Rows
                AddCustomSearchColumns(dok, DokGruppe)
            Next
        End If
    End Sub

    ''' <summary>Lädt die Tabelle der Dokumentgruppe samt verknüpfter Tabellen in das ds.
    ''' </summary>
    ''' <param name="DokGruppe">Dokumentgruppe</param>
    Private Sub LoadTablesOfDokGruppe(ByVal DokGruppe As FFViewer.DokGruppenTypes)
        ' The document table is loaded first, since every relation below uses its columns.
        Dim tDokTable As DataTable = GetOrLoadTable(DokGruppe.ToString)

        ' The relation name is Tables(1).Name followed by the group's numeric value, so each group
        ' gets its own link to the same Tables(1) table.
        If Not ds.Relations.Contains(String.Concat(Tables(1).Name, CStr(CInt(DokGruppe)))) Then
            Dim link As DataTable = GetOrLoadTable(Tables(1).Name)
            ' Document table is parent and Tables(1) is child by DokID; AddCustomSearchColumns
            ' reads the child rows through this name.
            ds.Relations.Add(String.Concat(Tables(1).Name, CStr(CInt(DokGruppe))), tDokTable.Columns(DFN(DLM.FieldIDs.DokID)), link.Columns(DFN(DLM.FieldIDs.DokID)))
            ' Custom search columns are filled when this relation is first created (and by
            ' Reload), since they read the child rows through it.
            FillCustomSearchColumns(tDokTable, DokGruppe)
        End If

        ' Parent column for the relations 0 to 2 below; each relation is only added if its name is
        ' not yet present, so repeated calls add nothing twice.
        Dim column As DataColumn = tDokTable.Columns(DFN(DLM.FieldIDs.DokID))
        Dim RelationName As String

        ' Assemblies and special groups link to related table 0, Drafts and special groups to 1,
        ' Parts and special groups to 2, each by DFN(DLM.FieldIDs.DokID).
        Select Case DokGruppe
            Case FFViewer.DokGruppenTypes.Assemblies, _
                 FFViewer.DokGruppenTypes.Special1, _
                 FFViewer.DokGruppenTypes.Special2, _
                 FFViewer.DokGruppenTypes.Special3
                RelationName = String.Concat(DLM.RelationName(0), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, column, GetOrLoadTable(DLM.RelationName(0)).Columns(DFN(DLM.FieldIDs.DokID)))
                End If
        End Select

        Select Case DokGruppe
            Case FFViewer.DokGruppenTypes.Drafts, _
                 FFViewer.DokGruppenTypes.Special1, _
                 FFViewer.DokGruppenTypes.Special2, _
                 FFViewer.DokGruppenTypes.Special3
                RelationName = String.Concat(DLM.RelationName(1), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, column, GetOrLoadTable(DLM.RelationName(1)).Columns(DFN(DLM.FieldIDs.DokID)))
                End If
        End Select

        Select Case DokGruppe
            Case FFViewer.DokGruppenTypes.Parts, _
                FFViewer.DokGruppenTypes.Special1, _
                FFViewer.DokGruppenTypes.Special2, _
                FFViewer.DokGruppenTypes.Special3
                RelationName = String.Concat(DLM.RelationName(2), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, column, GetOrLoadTable(DLM.RelationName(2)).Columns(DFN(DLM.FieldIDs.DokID)))
                End If
        End Select

        ' Relations 3 to 5 run the other way: the related table's DFN(DLM.FieldIDs.Checksum) is parent and the
        ' document table's DFN(DLM.FieldIDs.Checksum) is child.
        Select Case DokGruppe
            Case FFViewer.DokGruppenTypes.Assemblies, FFViewer.DokGruppenTypes.Parts, _
                FFViewer.DokGruppenTypes.Drafts, _
                FFViewer.DokGruppenTypes.Special1, _
                FFViewer.DokGruppenTypes.Special2, _
                FFViewer.DokGruppenTypes.Special3
                Dim column2 As DataColumn = tDokTable.Columns(DFN(DLM.FieldIDs.Checksum))
                RelationName = String.Concat(DLM.RelationName(3), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, GetOrLoadTable(DLM.RelationName(0)).Columns.Item(DFN(DLM.FieldIDs.Checksum)), column2)
                End If
                RelationName = String.Concat(DLM.RelationName(4), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, GetOrLoadTable(DLM.RelationName(1)).Columns.Item(DFN(DLM.FieldIDs.Checksum)), column2)
                End If
                RelationName = String.Concat(DLM.RelationName(5), CStr(CInt(DokGruppe)))
                If Not ds.Relations.Contains(RelationName) Then
                    ds.Relations.Add(RelationName, GetOrLoadTable(DLM.RelationName(2)).Columns.Item(DFN(DLM.FieldIDs.Checksum)), column2)
                End If

        End Select


        ' Accepts the values written by FillCustomSearchColumns, so they are not treated as edits.
        ds.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Adds one string column per distinct child Name, as "UserDef " &amp; Name, and fills it from
    ''' the child column cBenWert(i) whose cBenType(i) equals the child's Type. With no match the
    ''' cell stays empty; with several, the last one wins. It needs the Tables(1) relation for the
    ''' group to exist already.
    ''' </summary>
    Private Sub AddCustomSearchColumns(ByVal Row As DataRow, Optional ByVal forDokGruppe As FFViewer.DokGruppenTypes = FFViewer.DokGruppenTypes.Assemblies)
        Dim rowname As String
        Dim BenType As Integer
        For Each r As DataRow In Row.GetChildRows(Tables(1).Name & CInt(forDokGruppe))
            rowname = "UserDef " & r("Name").ToString
            If Not ds.Tables(forDokGruppe.ToString).Columns.Contains(rowname) Then ds.Tables(forDokGruppe.ToString).Columns.Add(rowname, GetType(String))
            BenType = CInt(r("Type"))
            For i As Integer = 0 To cBenType.Length - 1
                If cBenType(i) = BenType Then Row.Item(rowname) = r(cBenWert(i))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Loads the table with the full query only when ds does not have it yet.
    ''' </summary>
    Private Function GetOrLoadTable(ByVal Name As String) As DataTable
        If ds.Tables.Contains(Name) = False Then LoadOrUpdateTable(Name)
        Return ds.Tables(Name)
    End Function

    ''' <summary>
    ''' With forUpdate, a fresh query limited to rows changed since lastDBLoad is merged into the
    ''' table. Otherwise the table is cleared and refilled with the cached full query, and its
    ''' primary key is set.
    ''' </summary>
    Private Sub LoadOrUpdateTable(ByVal TableName As String, Optional ByVal forUpdate As Boolean = False)
        Dim SELECT_str As String
        Dim update_Filter As String
        If forUpdate Then
            SELECT_str = CreateSelectCommand(TableName, True)
        Else
            ' Clearing before Fill stops a full load from adding a second copy of the rows.
            If ds.Tables.Contains(TableName) Then ds.Tables(TableName).Clear()
            If Not LoadSelectCommand.ContainsKey(TableName) Then LoadSelectCommand.Add(TableName, CreateSelectCommand(TableName))
            SELECT_str = LoadSelectCommand.Item(TableName)
        End If

        ' Fill creates the table under TableName when ds doesn't have it. The mode-6 call in
        ' Finally runs even if Fill throws.
        Dim sqladap As SqlClient.SqlDataAdapter = CType(GlobalDLM.SQLExecute(SELECT_str, 5, "DLM_SE", Nothing), SqlClient.SqlDataAdapter)
        Dim rows As Integer
        Try
            rows = sqladap.Fill(ds, TableName)
        Finally
            'release instance
            GlobalDLM.SQLExecute("", 6, "DLM_SE", Nothing)
        End Try
        Debug.WriteLine(String.Concat(CStr(Now()), ": [LoadOrUpdateTable] ", TableName, " Anzahl = ", CStr(rows)))

        Dim dt As DataTable = ds.Tables.Item(TableName)
        If forUpdate Then
            If rows > 0 Then
                Select Case TableName
                    Case FFViewer.DokGruppenTypes.Parts.ToString, FFViewer.DokGruppenTypes.Assemblies.ToString, FFViewer.DokGruppenTypes.Drafts.ToString, FFViewer.DokGruppenTypes.Special1.ToString, FFViewer.DokGruppenTypes.Special2.ToString, FFViewer.DokGruppenTypes.Special3.ToString
                        Dim DokGruppe As FFViewer.DokGruppenTypes
                        ' Recovers the group enum from the table name so that
                        ' AddCustomSearchColumns can use the group's relation.
                        For Each Gruppe As FFViewer.DokGruppenTypes In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
                            If Gruppe.ToString.Equals(TableName) Then DokGruppe = Gruppe : Exit For
                        Next
                        ' Filters on the client with lastDBLoad as a string literal, so only rows
                        ' newer than the last load are recomputed and get search columns.
                        update_Filter = String.Concat(DFN(DLM.FieldIDs.Changed), " > '", CStr(lastDBLoad), "'")

                        For Each rowchanged As DataRow In dt.Select(update_Filter)
                            UpdateRow(rowchanged)
                            If Config.AsBoolean(ConfigItem.UseCustomSearchColumns, Nothing) Then AddCustomSearchColumns(rowchanged, DokGruppe)
                        Next
                End Select
            End If
        Else
            Debug.WriteLine(String.Concat(CStr(Now()), ": Start UpdateRows after Load of ", TableName))
            Select Case TableName
                Case FFViewer.DokGruppenTypes.Parts.ToString, FFViewer.DokGruppenTypes.Assemblies.ToString, FFViewer.DokGruppenTypes.Drafts.ToString, FFViewer.DokGruppenTypes.Special1.ToString, FFViewer.DokGruppenTypes.Special2.ToString, FFViewer.DokGruppenTypes.Special3.ToString 'Die Dokumente
                    For Each rowchanged As DataRow In dt.Rows
                        UpdateRow(rowchanged)
                    Next
                    ' Primary keys are what let later update fills merge rows. Setting a key
                    ' throws if the loaded rows have duplicate values in those columns.
                    dt.PrimaryKey = New DataColumn() {dt.Columns(DFN(DLM.FieldIDs.Checksum))}
                Case Tables(1).Name
                    dt.PrimaryKey = New DataColumn() {dt.Columns(DFN(DLM.FieldIDs.DokID)), dt.Columns("Name")}
                Case Else
                    dt.PrimaryKey = New DataColumn() {dt.Columns(DFN(DLM.FieldIDs.DokID)), dt.Columns(DFN(DLM.FieldIDs.Checksum))}
            End Select
            Debug.WriteLine(String.Concat(CStr(Now()), ": End UpdateRows after Load of ", TableName))
        End If
    End Sub 'LoadOrUpdateTable


    ''' <summary>
    ''' Computes the two columns that AdditionalFields adds as zero. Delete later reads DFN(5) as
    ''' the document status for LoeschErlaubnis.
    ''' </summary>
    Private Sub UpdateRow(ByVal Row As DataRow)
        Dim Status As String = DLM.getDBFieldsDisplay(Row, DLM.FieldIDs.DokStatus, Config)
        Dim Status_int As Integer
        ' A non-numeric or empty display value gives 0. Example: "2" gives 2, "abc" gives 0.
        If Not Integer.TryParse(Status, Status_int) Then Status_int = 0
        Row.Item(DFN(4)) = Status_int

        ' Rules: DFN(DLM.FieldIDs.DLMStatus) empty and DFN(DLM.FieldIDs.Status) null gives 7; DFN(DLM.FieldIDs.DLMStatus) "ig" or "-1" takes DFN(DLM.FieldIDs.Status);
        ' otherwise DFN(DLM.FieldIDs.DLMStatus) is parsed. Any failed conversion gives 0. Example: DFN(DLM.FieldIDs.DLMStatus) "3" gives
        ' 3; "ig" with DFN(DLM.FieldIDs.Status) 5 gives 5.
        Dim SuchName As String = Row(DFN(DLM.FieldIDs.DLMStatus)).ToString
        Dim DMS_int As Integer = 7
        If SuchName.Length > 0 Then
            If SuchName.ToLower = "ig" Or SuchName.ToLower = "-1" Then
                Try
                    DMS_int = CInt(Row(DFN(DLM.FieldIDs.Status)))
                Catch ex As Exception
                    Debug.WriteLine(String.Concat(CStr(Now()), ": Error DLMStatus: ", SuchName, " ", ex.Message))
                    DMS_int = 0
                End Try
            Else
                Try
                    DMS_int = CInt(SuchName)
                Catch ex As Exception
                    Debug.WriteLine(String.Concat(CStr(Now()), ": Error DLMStatus: ", SuchName, " ", ex.Message))
                    DMS_int = 0
                End Try
            End If
        Else
            If Not Row(DFN(DLM.FieldIDs.Status)) Is DBNull.Value Then
                Try
                    DMS_int = CInt(Row(DFN(DLM.FieldIDs.Status)))
                Catch ex As Exception
                    Debug.WriteLine(String.Concat(CStr(Now()), ": Error DLMStatus: ", SuchName, " ", ex.Message))
                    DMS_int = 0
                End Try
            End If
        End If
        ' Written even when a conversion failed, in which case the value is 0.
        Row.Item(DFN(5)) = DMS_int
    End Sub

    ''' <summary>Erstellt den String für die Abfrage in der SQL Datenbank.
    ''' </summary>
    ''' <returns>Gibt den String zurück.</returns>
    Private Function CreateSelectCommand(ByVal Name As String, Optional ByVal forUpdate As Boolean = False) As String
        ' Builds the full-load query for a table, or the incremental one when forUpdate is set.
        ' Example for Drafts: Select * plus the two zero columns FROM Tables(0) WHERE extension
        ' '.dft', the folder exclusions, the status filter and, for updates, the Changed
        ' condition, ordered by DokBez, DFN(4) and Revision.
        Dim SELECT_str As String = ""
        Select Case Name
            Case FFViewer.DokGruppenTypes.Parts.ToString, FFViewer.DokGruppenTypes.Assemblies.ToString, FFViewer.DokGruppenTypes.Drafts.ToString
                SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE ", DoksDefinition(Name), ExcludeSpecialFolders(), StatusRestriction(), DateTimeRestriction(0, forUpdate), " ORDER BY ", DFN(DLM.FieldIDs.DokBez), " ASC, ", DFN(4), " DESC, ", DFN(DLM.FieldIDs.Revision), " DESC")
            Case FFViewer.DokGruppenTypes.Special1.ToString
                ' Each special group is loaded by the same switch that excludes its path from the
                ' standard groups in ExcludeSpecialFolders. When the switch is off, only rows
                ' whose path is a single space are selected, so the table still gets its columns.
                If Config.AsBoolean(ConfigItem.ExcludeGroups, Nothing) Then
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", DoksDefinition(Name), "%' ", StatusRestriction(), DateTimeRestriction(0, forUpdate), " ORDER BY ", DFN(DLM.FieldIDs.DokBez), " ASC, ", DFN(4), " DESC, ", DFN(DLM.FieldIDs.Revision), " DESC")
                Else
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE ", DFN(DLM.FieldIDs.DocPathAndName), "=' '")
                End If
            Case FFViewer.DokGruppenTypes.Special2.ToString
                If Config.AsBoolean(ConfigItem.Sonderpfad1SD, Nothing) Then
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", DoksDefinition(Name), "%' ", StatusRestriction(), DateTimeRestriction(0, forUpdate), " ORDER BY ", DFN(DLM.FieldIDs.DokBez), " ASC, ", DFN(4), " DESC, ", DFN(DLM.FieldIDs.Revision), " DESC")
                Else
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE ", DFN(DLM.FieldIDs.DocPathAndName), "=' '")
                End If
            Case FFViewer.DokGruppenTypes.Special3.ToString
                If Config.AsBoolean(ConfigItem.Sonderpfad2SD, Nothing) Then
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", DoksDefinition(Name), "%' ", StatusRestriction(), DateTimeRestriction(0, forUpdate), " ORDER BY ", DFN(DLM.FieldIDs.DokBez), " ASC, ", DFN(4), " DESC, ", DFN(DLM.FieldIDs.Revision), " DESC")
                Else
                    SELECT_str = String.Concat("Select * ", AdditionalFields(), " FROM ", Tables(0).Name, " WHERE ", DFN(DLM.FieldIDs.DocPathAndName), "=' '")
                End If
            Case Else
                ' Other tables are matched by name in Tables. An unknown name gives an empty
                ' string, and forUpdate adds " WHERE" plus the Changed condition without a leading
                ' AND.
                Dim ID As Integer = -1
                For Each TableEntry As KeyValuePair(Of Integer, DLM.TableSpec) In Tables
                    If TableEntry.Value.Name.Equals(Name) Then
                        ID = TableEntry.Key : Exit For
                    End If
                Next

                If ID > -1 Then
                    If forUpdate Then
                        SELECT_str = String.Concat("Select * FROM ", Name, " WHERE", DateTimeRestriction(ID, forUpdate, False))
                    Else
                        SELECT_str = String.Concat("Select * FROM ", Name)
                    End If
                End If
        End Select

        Return SELECT_str
    End Function

    Private Function AdditionalFields() As String
        ' Example result: ", 0 AS " & DFN(4) & ", 0 AS " & DFN(5). These give the filled tables
        ' the columns that UpdateRow then fills.
        Return String.Concat(", 0 AS ", DFN(4), ", 0 AS ", DFN(5))
    End Function

    Private Function DoksDefinition(ByVal Name As String) As String
        Dim put As String = ""
        ' The standard groups are chosen by file extension and the special groups by path prefix;
        ' any other name gives an empty string.
        Select Case Name
            Case FFViewer.DokGruppenTypes.Parts.ToString
                put = String.Concat("(", DFN(DLM.FieldIDs.Erweiterung), " = '.par' OR ", DFN(DLM.FieldIDs.Erweiterung), " = '.psm' OR ", DFN(DLM.FieldIDs.Erweiterung), " = '.xls')")
            Case FFViewer.DokGruppenTypes.Assemblies.ToString
                put = String.Concat("(", DFN(DLM.FieldIDs.Erweiterung), " = '.asm' OR ", DFN(DLM.FieldIDs.Erweiterung), " = '.pwd')")
            Case FFViewer.DokGruppenTypes.Drafts.ToString
                put = String.Concat(DFN(DLM.FieldIDs.Erweiterung), " = '.dft'")
            Case FFViewer.DokGruppenTypes.Special1.ToString
                ' Special paths are lowercased, quotes are doubled to keep the SQL literal intact,
                ' and the directory separator is appended for a prefix match. Example: "C:\Norm" gives
                ' LIKE 'c:\norm\%'.
                put = String.Concat(Config.AsString(ConfigItem.Sonderpfad1, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar)
            Case FFViewer.DokGruppenTypes.Special2.ToString
                put = String.Concat(Config.AsString(ConfigItem.Sonderpfad2, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar)
            Case FFViewer.DokGruppenTypes.Special3.ToString
                put = String.Concat(Config.AsString(ConfigItem.Sonderpfad3, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar)
        End Select
        Return put
    End Function

    Private Function ExcludeSpecialFolders() As String
        Dim put = ""
        ' Each enabled switch adds its own clause. Example: ExcludeGroups and Sonderpfad1SD both
        ' on add two NOT LIKE clauses, for the first and the second special path.
        If Config.AsBoolean(ConfigItem.ExcludeGroups, Nothing) Then put = String.Concat(put, " AND NOT LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", Config.AsString(ConfigItem.Sonderpfad1, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar, "%'")
        If Config.AsBoolean(ConfigItem.Sonderpfad1SD, Nothing) Then put = String.Concat(put, " AND NOT LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", Config.AsString(ConfigItem.Sonderpfad2, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar, "%'")
        If Config.AsBoolean(ConfigItem.Sonderpfad2SD, Nothing) Then put = String.Concat(put, " AND NOT LOWER(", DFN(DLM.FieldIDs.DocPathAndName), ") LIKE '", Config.AsString(ConfigItem.Sonderpfad3, Nothing).ToLower.Replace("'", "''"), IO.Path.DirectorySeparatorChar, "%'")
        Return put
    End Function

    Private Function StatusRestriction() As String
        Dim put As String = ""

        ' Only user group 0 is limited by status; every other group gets no status clause.
        If Config.AsInteger(ConfigItem.UserGroup, Nothing) = 0 Then
            Try
                Dim viewpermis As ViewerPermissions = Config.AsObject(ConfigItem.Viewerberechtigung, Nothing)
                Dim isfirst As Boolean = True
                put = " ( "
                ' Example: MayViewStatus true for 1 and 3 gives " AND  ( Status = 1 OR DLMStatus =
                ' 1 OR Status = 3 OR DLMStatus = 3 ) ".
                For i As Integer = 0 To 5
                    If Not viewpermis.MayViewStatus(i) Then Continue For
                    If Not isfirst Then put &= " OR "
                    isfirst = False
                    put = String.Concat(put, DFN(DLM.FieldIDs.Status), " = ", i.ToString)
                    put &= " OR "
                    put = String.Concat(put, DFN(DLM.FieldIDs.DLMStatus), " = ", i.ToString)
                Next i
                ' When no status is allowed, or reading the permissions fails, the clause becomes
                ' " AND Status = 9 ".
                If isfirst Then
                    put = String.Concat(DFN(DLM.FieldIDs.Status), " = 9 ")
                Else
                    put &= " ) "
                End If
            Catch ex As Exception
                put = String.Concat(DFN(DLM.FieldIDs.Status), " = 9 ")
                Debug.WriteLine(String.Concat(CStr(Now()), ": ViewerPermissions hat Meldung: ", ex.Message))
            End Try
            Return String.Concat(" AND ", put)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Binds lastDBLoad as the Changed parameter while the text is built, so the next SQLExecute
    ''' must be the query built from this text. LoadOrUpdateTable keeps that order.
    ''' </summary>
    Private Function DateTimeRestriction(ByVal TableID As DLM.TableID, ByVal forUpdate As Boolean, Optional ByVal withAnd As Boolean = True) As String
        If forUpdate Then
            Dim put = ""
            If withAnd Then put = " AND"
            put &= String.Format(" {0} > @{0}", DFN(DLM.FieldIDs.Changed))
            GlobalDLM.SQLParam(Tables(TableID), DFN(DLM.FieldIDs.Changed), lastDBLoad)
            Return put
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Gives the stamp of the last Reload, Update or Delete adjustment, as used by the incremental
    ''' queries.
    ''' </summary>
    Friend ReadOnly Property LastLoadRevision() As DateTime
        Get
            Return lastDBLoad
        End Get
    End Property

    Private WithEvents WatchTimer As New Timer

    Private Sub InitWatchTimer()
        If Config.AsBoolean(ConfigItem.CheckUpdateDBIntervallActivated, Nothing) Then
            Try
                Dim interval As Integer = Config.AsInteger(ConfigItem.CheckUpdateDBInterval, Nothing)
                ' The setting is in seconds; 60 gives 60000 ms. If reading the value or setting
                ' the timer throws, the watch is switched off.
                WatchTimer.Interval = 1000 * interval
                WatchTimer.Enabled = True
            Catch ex As Exception
                Debug.WriteLine(String.Concat(CStr(Now()), ": Ungültiger Wert für CheckUpdateDBInterval. Überwachung der Datenbank deaktiviert."))
                WatchTimer.Enabled = False
            End Try
        Else
            WatchTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while there is no server. A SqlException from reading LastDBChange skips this
    ''' tick.
    ''' </summary>
    Private Sub WatchTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles WatchTimer.Tick
        If GlobalDLM IsNot Nothing AndAlso Not GlobalDLM.ServerName Is Nothing Then
            Dim dbl As DateTime   'datum db letzter bearbeitung
            Try
                dbl = GlobalDLM.LastDBChange
            Catch ex As SqlClient.SqlException
                'Dieser fehler tritt auf wenn beim starten die datenbank nicht erreichbar ist..
                Exit Sub
            End Try
            ' TimeSpan(5000000) is 0.5 s in ticks. Example: loaded at 10:00:00.0, a server change
            ' at 10:00:00.4 raises nothing, while one at 10:00:01 raises istVeraltet.
            If lastDBLoad < dbl.Subtract(New TimeSpan(5000000)) Then
                RaiseEvent istVeraltet(lastDBLoad, dbl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the document row matched by the file's checksum and records the checksum with the
    ''' current time in Tables(5), the log that Update reads. If no row was deleted it throws, and
    ''' nothing is logged.
    ''' </summary>
    Friend Sub RemoveFileFromSQL_DB(ByVal Filename As String)
        GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.Checksum), Checksum(Filename))
        Dim deletedCount As Object = GlobalDLM.SQLExecute(String.Concat("DELETE FROM ", Tables(0).Name, String.Format(" WHERE {0} = @{0}", DFN(DLM.FieldIDs.Checksum))), 1, "DLM_SE", Nothing)
        If CInt(deletedCount) = 0 Then Throw New Exception(trans.late(183, "Dokument ist nicht in der Datenbank enthalten."))

        Dim fieldname As String = Tables(5).Fields(1).Name
        GlobalDLM.SQLParam(Tables(5), "PNMD5", Checksum(Filename))
        ' When the lookup returns Nothing, a new log entry is inserted; otherwise the existing
        ' entry's Date is updated.
        Dim existing As Object = GlobalDLM.SQLExecute(String.Concat("SELECT PNMD5 FROM ", Tables(5).Name, String.Format(" WHERE {0} = @{0}", "PNMD5")), 2, "DLM_SE", Nothing)
        GlobalDLM.SQLParam(Tables(5), "Date", Now())

        ' PNMD5 is bound again together with Date, so the insert or update statement built below
        ' finds both parameters.
        GlobalDLM.SQLParam(Tables(5), "PNMD5", Checksum(Filename))
        Dim cmd As String
        If existing Is Nothing Then
            cmd = GlobalDLM.CreateInsertCommandText(Tables(5))
        Else
            cmd = String.Concat(GlobalDLM.CreateUpdateCommandFromSQLParams(Tables(5)), String.Format(" WHERE {0} = @{0}", "PNMD5"))
        End If

        ' A failed log write is only printed; the document row is already gone from Tables(0).
        Try
            GlobalDLM.SQLExecute(cmd, 1, "DLM_SE", Nothing)
        Catch ex As Exception
            Debug.WriteLine(String.Concat("Already entered ", Filename, ": ", Checksum(Filename), " ", ex.Message))
        End Try
    End Sub
#Region "Delete files, move files, etc."

    ''' <summary>
    ''' Nobody may delete nothing. Users may act only on documents whose author matches their name,
    ''' compared without case, and then by the per-status user permission. Pruefer follow the
    ''' per-status reviewer permission. Any other group may delete completely.
    ''' </summary>
    Private Function LoeschErlaubnis(ByVal Autor As String, ByVal DokStatus As Integer) As DeletePermission
        LoeschErlaubnis = DeletePermission.keine
        Select Case CType(Config.AsInteger(ConfigItem.UserGroup, Nothing), UserGroup)
            Case UserGroup.Nobody
                LoeschErlaubnis = DeletePermission.keine
            Case UserGroup.Users
                If Not GlobalDLM.UserName.ToLower = Autor.ToLower Then
                    LoeschErlaubnis = DeletePermission.keine
                Else
                    LoeschErlaubnis = DeletePermission.keine
                    If CType(Config.AsObject(ConfigItem.AnwenderPermissions, Nothing), AnwenderPermissions).MayDeleteStatus(DokStatus) = DeletePermission.nur_Refernz Then LoeschErlaubnis = DeletePermission.nur_Refernz
                    If CType(Config.AsObject(ConfigItem.AnwenderPermissions, Nothing), AnwenderPermissions).MayDeleteStatus(DokStatus) = DeletePermission.komplett Then LoeschErlaubnis = DeletePermission.komplett
                End If
            Case UserGroup.Pruefer
                LoeschErlaubnis = DeletePermission.keine
                If CType(Config.AsObject(ConfigItem.PrueferPermissions, Nothing), PrueferPermissions).MayDeleteStatus(DokStatus) = DeletePermission.nur_Refernz Then LoeschErlaubnis = DeletePermission.nur_Refernz
                If CType(Config.AsObject(ConfigItem.PrueferPermissions, Nothing), PrueferPermissions).MayDeleteStatus(DokStatus) = DeletePermission.komplett Then LoeschErlaubnis = DeletePermission.komplett
            Case Else
                LoeschErlaubnis = DeletePermission.komplett
        End Select

    End Function

    Friend Function InArbeitSetzenErlaubnis(ByVal Autor As String) As Boolean
        InArbeitSetzenErlaubnis = False
        ' Only the Nobody group is refused; the author is not consulted.
        Dim cGu As UserGroup = Config.AsInteger(ConfigItem.UserGroup, Nothing)
        Select Case cGu
            Case UserGroup.Nobody
            Case Else
                InArbeitSetzenErlaubnis = True
        End Select

    End Function

    Friend Function FreigabeAufhebenErlaubnis(ByVal Autor As String) As Boolean
        FreigabeAufhebenErlaubnis = False
        Dim cGu As UserGroup = Config.AsInteger(ConfigItem.UserGroup, Nothing)
        ' FullAccess is always allowed and reviewers follow their flag. Users need UndoFreigabe,
        ' and then either UndoFreigabeAll or an author equal to their name, compared with case.
        If cGu = UserGroup.FullAccess Then
            FreigabeAufhebenErlaubnis = True
        ElseIf cGu = UserGroup.Pruefer Then
            FreigabeAufhebenErlaubnis = CType(Config.AsObject(ConfigItem.PrueferPermissions, Nothing), PrueferPermissions).MayUndoFreigabe
        ElseIf cGu = UserGroup.Users Then
            Dim permissions As AnwenderPermissions = CType(Config.AsObject(ConfigItem.AnwenderPermissions, Nothing), AnwenderPermissions)
            If permissions.UndoFreigabe Then
                If permissions.UndoFreigabeAll = True Then
                    FreigabeAufhebenErlaubnis = True
                ElseIf permissions.UndoFreigabe = True Then
                    If Autor = GlobalDLM.UserName Then FreigabeAufhebenErlaubnis = True
                End If
            End If
        End If
    End Function

    Friend Function Delete(ByVal Row As DataRow, ByVal ask As Integer) As Boolean
        ' Permission depends on the author and on DFN(5) as set by UpdateRow.
        Dim pfad = Row(DFN(DLM.FieldIDs.DocPathAndName)).ToString
        Dim LoeschBerechtigung As DeletePermission = LoeschErlaubnis(Row(DFN(DLM.FieldIDs.Autor)).ToString, CInt(Row(DFN(5))))
        Dim Deleted_File As Boolean = False
        Dim Deleted_Row As Boolean = False

        ' ask 1 shows the single-file prompt and ask 2 the multi-file prompt; any other value
        ' deletes without asking. With full permission but no file on disk, no prompt is shown and
        ' only the database reference is removed.
        If LoeschBerechtigung = DeletePermission.komplett And File.Exists(pfad) Then
            If ask = 1 Then
                If MsgBox(String.Format(trans.late(184, "Soll die Datei {0} gelöscht werden ?"), Path.GetFileName(pfad)), MsgBoxStyle.YesNo, trans.late(186, "Löschen bestätigen")) = MsgBoxResult.No Then Return False
            ElseIf ask = 2 Then
                If MsgBox(String.Format(trans.late(992, "Sollen die ausgewählten Dateien gelöscht werden? "), Path.GetFileName(pfad)), MsgBoxStyle.YesNo, trans.late(186, "Löschen bestätigen")) = MsgBoxResult.No Then Return False

            End If
        ElseIf LoeschBerechtigung = DeletePermission.nur_Refernz Then
            If ask = 1 Then
                If MsgBox(trans.late(185, "Sollen die ausgewählte Datei aus der Datenbank entfernt werden? "), MsgBoxStyle.YesNo, trans.late(186, "Löschen bestätigen")) = MsgBoxResult.No Then Return False
            ElseIf ask = 2 Then
                If MsgBox(String.Format(trans.late(993, "Sollen die ausgewählten Dateien aus der Datenbank entfernt werden? "), Path.GetFileName(pfad)), MsgBoxStyle.YesNo, trans.late(186, "Löschen bestätigen")) = MsgBoxResult.No Then Return False
            End If
        End If

        If LoeschBerechtigung > 0 Then
            Try
                ' A failed removal, including the exception for a document not in the database,
                ' shows an error box and returns False before any file is touched.
                RemoveFileFromSQL_DB(pfad)
            Catch ex As Exception
                Utils.ExceptionBox("Delete " & pfad & "from " & Row.Table.TableName, ex)
                Return False
            End Try
            Deleted_Row = True
            Try
                Dim Now_ As DateTime = Now()
                ' If nothing else had changed since this instance loaded, lastDBLoad is moved to
                ' the same moment, so its own delete does not trigger istVeraltet. Example: load
                ' 09:00, last change 08:00, so both become now.
                If GlobalDLM.LastDBChange <= lastDBLoad Then lastDBLoad = Now_
                GlobalDLM.LastDBChange = Now_
            Catch ex As Exception
                Utils.ExceptionBox("Welches Problem könnte es hier geben: ", ex)
            End Try

            If LoeschBerechtigung = DeletePermission.komplett And File.Exists(pfad) Then
                Try
                    If Not (File.GetAttributes(pfad) And FileAttributes.ReadOnly) = 0 Then
                        'File is ReadOnly, remove attribute
                        File.SetAttributes(pfad, File.GetAttributes(pfad) And (Not FileAttributes.ReadOnly))
                    End If
                    File.Delete(pfad)
                    ' Deleting an .asm also deletes the file with the same name and a .cfg
                    ' extension; failures there are ignored.
                    If Path.GetExtension(pfad).ToLower = ".asm" Then
                        Try
                            File.Delete(String.Concat(pfad.Substring(0, pfad.Length - 4), ".cfg"))
                        Catch ex As Exception
                        End Try
                    End If
                    Deleted_File = True

                Catch ex As Exception
                    Utils.ExceptionBox(String.Format(trans.late(187, "Dokument {0} konnte nicht gelöscht werden."), pfad), ex)
                End Try
            End If
        Else
            MsgBox(trans.late(188, "Sie haben keine Löschberechtigung!"), MsgBoxStyle.Information, trans.late(189, "löschen"))
        End If
        ' Also True when the file could not be deleted or permission was missing; False only when
        ' the user declined or the database removal failed. The DataRow itself is not touched
        ' here.
        Return True
    End Function

    Private Class RevisionComparer : Implements IComparer

        ''' <summary>
        ''' Compares numerically when both revisions parse as integers, otherwise as strings.
        ''' Example: "9" before "10", but "A" against "10" uses the string comparison.
        ''' </summary>
        Friend Function Compare(ByVal RowX As Object, ByVal RowY As Object) As Integer
            Dim RowVnr As String = CType(RowX, DataRow)(DFN(DLM.FieldIDs.Revision)).ToString
            Dim RowVnr2 As String = CType(RowY, DataRow)(DFN(DLM.FieldIDs.Revision)).ToString
            Dim Vnr, Vnr2 As Integer
            If Integer.TryParse(RowVnr, Vnr) And Integer.TryParse(RowVnr2, Vnr2) Then
                Return Vnr.CompareTo(Vnr2)
            Else
                Return RowVnr.CompareTo(RowVnr2)
            End If
        End Function

        ''' <summary>
        ''' Explicit interface implementation that forwards to Compare, so Array.Sort can use the
        ''' class.
        ''' </summary>
        Private Function IComparer_Compare(ByVal RowX As Object, ByVal RowY As Object) As Integer Implements IComparer.Compare
            Return Compare(RowX, RowY)
        End Function
    End Class


    ''' <summary>
    ''' Returns the rows of the same table with the same DokBez and extension, quotes doubled in the
    ''' filter, sorted by RevisionComparer in ascending order. Names of at most one character after
    ''' trimming, or exactly "dummy", give an empty array.
    ''' </summary>
    Friend Function GetRevisions(ByVal DoksRow As DataRow) As DataRow()
        Dim DokName As String = DoksRow.Item(DFN(DLM.FieldIDs.DokBez)).ToString
        Dim DokExt As String = DoksRow.Item(DFN(DLM.FieldIDs.Erweiterung)).ToString
        If DokName.Trim.Length > 1 And Not DokName.Equals("dummy") Then
            Dim filter As String = DFN(DLM.FieldIDs.DokBez) & " = '" & DokName.Replace("'", "''") & "'"
            filter &= " AND "
            filter &= DFN(DLM.FieldIDs.Erweiterung) & " = '" & DokExt.Replace("'", "''") & "'"
            Dim revisions As DataRow() = DoksRow.Table.Select(filter)
            If revisions.Length > 1 Then Array.Sort(revisions, New RevisionComparer)
            Return revisions
        Else
            Return New DataRow() {}
        End If
    End Function

#End Region


End Class
