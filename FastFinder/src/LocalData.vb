' Keeps an in-memory DataSet of document tables loaded from the server connection held in DLM, and
' links them by relations so documents can be traced to their user properties, assembly parts,
' drafts and parent documents. Tables are loaded on first access through the default DocTable
' property and reloaded as a whole when the server, the DLM object or relevant settings change. A
' timer compares the server's revision stamp with the one recorded at the last load and raises
' DatabaseChanged when the server is newer. The class also decides delete and release-undo
' permissions from the configured user group, deletes documents from the database and disk, and
' maintains a file cache of preview images.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports System.IO

Public Class LocalData
    Private CurrentDLM As FastFinderCommons.DLM
    ''' <summary>
    ''' Every loaded table goes into this one DataSet under its load name, so
    ''' ds.Tables.Contains(name) doubles as the "already loaded" test used by the lazy getters and
    ''' by Reload.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Datum der letzten Revision die geladen wurde
    ''' </summary>
    Private lastDBRevision As DateTime

    ''' <summary>
    ''' Constraint checking is switched off because the relations added in GetOrLoadDocTable also
    ''' create key constraints, and the loaded rows (for example repeated part file names in the
    ''' assembly link table) need not satisfy them. The config listener and the timer setup must run
    ''' once per instance.
    ''' </summary>
    Public Sub New()
        'Enforce Constraints
        ds.EnforceConstraints = False
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged

        'Init Timer
        InitWatchTimer()
    End Sub

    ''' <summary>
    ''' Setting a DLM moves the ServerNameChanged subscription from the old object to the new one,
    ''' so only the current server triggers reloads, and then reloads every table already in the
    ''' DataSet.
    ''' </summary>
    Public Property DLM() As FastFinderCommons.DLM
        Get
            Return CurrentDLM
        End Get
        Set(ByVal Value As FastFinderCommons.DLM)
            'Delet or reattach listner
            If CurrentDLM IsNot Nothing Then
                RemoveHandler CurrentDLM.ServerNameChanged, AddressOf ServerChanged
            End If
            CurrentDLM = Value
            AddHandler Value.ServerNameChanged, AddressOf ServerChanged

            Reload()
        End Set
    End Property

    Private Sub ServerChanged(ByVal Sender As Object)
        Reload()
    End Sub

    ''' <summary>
    ''' Only tables that are already in the DataSet are refreshed; tables never requested stay
    ''' unloaded until a getter asks for them. The connection is closed in Finally even if one load
    ''' fails, and DataChanged is raised only when all loads succeed.
    ''' </summary>
    Public Sub Reload()
        'Wenn nicht verbunden => Abbruch
        If DLM Is Nothing OrElse DLM.ServerName(False) Is Nothing Then Exit Sub

        ' The revision is read before the tables are filled, so a change made during the load
        ' gives a newer server revision and the watch timer reports it instead of losing it.
        lastDBRevision = DLM.GetRevision()
        Try
            'Tabellen neu laden
            For Each DT As DataTable In ds.Tables
                LoadTable(DT.TableName, DLM.sqlConnection)
            Next
        Finally
            DLM.sqlConnection.Close()
        End Try

        RaiseEvent DataChanged(Me)
    End Sub

    Public Event DataChanged(ByVal Sender As Object)

    ''' <summary>
    ''' Maps a document type to the prefix of its table name; the callers append "Doc", so Part
    ''' gives "PartDoc". Any unlisted type gives the name "Doc", which LoadTable has no query for.
    ''' </summary>
    Private Function GetTableBaseName(ByVal which As DocType) As String
        Select Case which
            Case DocType.Assembly
                Return "Assemb"
            Case DocType.Draft
                Return "Draft"
            Case DocType.Part
                Return "Part"
            Case DocType.Special1
                Return "Special1"
            Case DocType.Special2
                Return "Special2"
            Case DocType.Special3
                Return "Special3"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Gibt die DataTable zum angegebenen SldEdgeDocType zurück. Auto-Load ist enthalten.
    ''' Liegt die Tabelle noch nicht vor (noch nicht geladen) so wird sie automatisch geladen.
    ''' </summary>
    ''' <param name="which">Gibt den DokType der Tabelle an (PartDoc, AssembDoc, etc.)</param>
    ''' <returns>Tabelle oder NULL falls keine DLM-verbindung besteht.</returns>
    Default Public ReadOnly Property DocTable(ByVal which As DocType) As DataTable
        Get
            Return GetOrLoadDocTable(which)
        End Get
    End Property

    ''' <summary>
    ''' The user property rows are loaded without an explicit connection, so GetOrLoadTable opens
    ''' and closes its own through DLM.
    ''' </summary>
    Private ReadOnly Property UserPropertiesTable() As DataTable
        Get
            Dim TableName As String = "UserProperties"
            Return GetOrLoadTable(TableName, Nothing)
        End Get
    End Property


    ''' <summary>
    ''' Returns the cached table when present. Otherwise it loads it either with the caller's
    ''' connection, which the caller must close, or with the DLM connection, which is closed here.
    ''' It returns Nothing only when neither a connection nor a DLM exists.
    ''' </summary>
    Private Function GetOrLoadTable(ByVal Name As String, Optional ByVal conn As SqlClient.SqlConnection = Nothing) As DataTable
        If Not ds.Tables.Contains(Name) Then
            If conn Is Nothing Then
                If DLM IsNot Nothing Then
                    Try
                        LoadTable(Name, DLM.sqlConnection)
                    Finally
                        DLM.sqlConnection.Close()
                    End Try
                Else
                    Return Nothing
                End If
            Else
                LoadTable(Name, conn)
            End If
        End If

        Return ds.Tables(Name)
    End Function

    Private Function GetOrLoadDocTable(ByVal which As DocType) As DataTable
        Dim TableName As String = GetTableBaseName(which) & "Doc"

        'Load Table and User Properties
        If Not ds.Tables.Contains(TableName) Then
            ' Without a DLM nothing can be loaded, so an unloaded table yields Nothing, as the
            ' DocTable documentation states.
            If DLM Is Nothing Then Return Nothing
            Try
                LoadTable(TableName, DLM.sqlConnection)

                'Tabelle abrufen
                Dim dt As DataTable = ds.Tables(TableName)


                'User Properties rüberkopieren
                Dim UP_Relation As String = "UserProperties" & CInt(which)
                ' Relation names carry the integer value of the document type, so each document
                ' table gets its own relation and a reload of the same type does not try to add a
                ' name twice. The copying of user properties into columns happens only when this
                ' relation is first created.
                If Not ds.Relations.Contains(UP_Relation) Then
                    'Verschachtelung mit UserProperties erzeugen
                    ds.Relations.Add(UP_Relation, dt.Columns("DokId"), UserPropertiesTable.Columns("DokId"))


                    ' Each user property row of a document becomes a string column named with the
                    ' user-defined prefix plus the property name, and the property's value goes
                    ' into that column on the parent row. A column is added the first time any
                    ' document has that property; documents without it keep DBNull there.
                    If Main.Config.AsBoolean(ConfigItem.ReadUserProps) Then
                        For Each row As DataRow In dt.Rows
                            For Each childRow As DataRow In row.GetChildRows(UP_Relation)
                                'Spalten-Namen evtl. Anpassen
                                Dim ColName As String = ConfigClass.UserDefinedColumnPrefix & childRow("Name")
                                Dim ColType As Type = GetType(String)
                                If Not dt.Columns.Contains(ColName) Then dt.Columns.Add(ColName, ColType)

                                'Wert übertragen
                                row(ColName) = childRow("Wert")
                            Next
                        Next
                    End If
                End If

                'Add Assembly Relation
                Select Case which
                    Case DocType.Assembly, DocType.Special1, DocType.Special2, DocType.Special3
                        Dim Relation As String = "AssembParts" & CInt(which)

                        ' Assembly-like types (Assembly and the three Special types) are linked by
                        ' DokId to the AssembPart rows, giving each assembly its part rows as
                        ' children. The link table is loaded on demand with the DLM connection.
                        If Not ds.Relations.Contains(Relation) Then
                            'Verschachtelung mit Bauteilen in Baugruppen erzeugen
                            ds.Relations.Add(Relation, dt.Columns("DokId"), GetOrLoadTable("AssembPart").Columns("AssembDokId"))
                        End If
                End Select

                'Add Draft Relation
                Select Case which
                    Case DocType.Draft, DocType.Special1, DocType.Special2, DocType.Special3
                        Dim Relation As String = "DraftModels" & CInt(which)

                        ' Draft-like types (Draft and the Special types) are linked by DokId to
                        ' the DraftModell rows, giving each drawing its model rows as children.
                        If Not ds.Relations.Contains(Relation) Then
                            'Verschachtelung mit Zeichnungs-Modell-Verbindung erzeugen
                            ds.Relations.Add(Relation, dt.Columns("DokId"), GetOrLoadTable("DraftModell").Columns("DraftDokId"))
                        End If
                End Select

                'Add "Assemblies" Relation
                Select Case which
                    Case DocType.Assembly, DocType.Part, DocType.Special1, DocType.Special2, DocType.Special3
                        Dim Relation As String = "Assemblies" & CInt(which)

                        ' This relation runs the other way: AssembPart rows are the parents, keyed
                        ' by part file name, and document rows are the children matched on
                        ' filename. So from a document row GetParentRows finds the assemblies that
                        ' use it.
                        If Not ds.Relations.Contains(Relation) Then
                            'Verschachtelung zum finden der (zugeordneten) Baugruppen erzeugen
                            ds.Relations.Add(Relation, GetOrLoadTable("AssembPart").Columns("Partfilename"), dt.Columns("filename"))
                        End If
                End Select

                'Add "Drafts" Relation
                Select Case which
                    Case DocType.Assembly, DocType.Part, DocType.Special1, DocType.Special2, DocType.Special3
                        Dim Relation As String = "Drafts" & CInt(which)

                        ' Likewise DraftModell rows, keyed by model file name, are parents of
                        ' document rows, so a document row reaches the drawings that reference it.
                        If Not ds.Relations.Contains(Relation) Then
                            'Verschachtelung zum finden der (zugeordneten) Zeichnungen erzeugen
                            ds.Relations.Add(Relation, GetOrLoadTable("DraftModell").Columns("Modellfilename"), dt.Columns("filename"))
                        End If
                End Select

            Finally
                ' Closed here because LoadTable and GetOrLoadTable, when called without a
                ' connection, use the DLM connection and may leave it open.
                DLM.sqlConnection.Close()
            End Try
        End If

        Return ds.Tables(TableName)
    End Function

    ''' <summary>
    ''' Builds a SELECT for the given table name from fixed filters and current configuration, fills
    ''' the named table in the DataSet, and derives a numeric revision column. The connection is
    ''' opened by the adapter's Fill if needed; closing it is left to the caller.
    ''' </summary>
    Private Sub LoadTable(ByVal Name As String, ByVal connDLM As SqlClient.SqlConnection)
        Dim sqlQuery As String = ""
        Dim sqlWhereBezugsnameTyp As String = "" ' Typ-Filter der restriktifsten Tabelle / Bezugsnamefilter bei anderen Tabellen
        Dim sqlWhereExtensions As String = ""    ' Endungsfilter
        Dim sqlWhereStatus As String = ""        ' Status-Filter

        '************ Allgemeine Daten ermitteln ******************

        '------------- Zum Bezugsnamen und Objekttyp passender Teil des Where-Clause erstellen ----------
        Select Case Name
            Case "PartDoc"
                sqlWhereBezugsnameTyp = "(Typ = '.par' OR Typ = '.psm')"
            Case "AssembDoc"
                sqlWhereBezugsnameTyp = "(Typ = '.asm' OR Typ = '.pwd')"
            Case "DraftDoc"
                sqlWhereBezugsnameTyp = "Typ = '.dft'"
            Case "Special1Doc"
                ' For the Special types the filter holds a lower-cased file name prefix with
                ' single quotes doubled, not a type condition. It is later placed inside a LIKE
                ' pattern.
                sqlWhereBezugsnameTyp = Main.Config.AsString(ConfigItem.Special1Bezugsname).ToLower.Replace("'", "''")
            Case "Special2Doc"
                sqlWhereBezugsnameTyp = Main.Config.AsString(ConfigItem.Special2Bezugsname).ToLower.Replace("'", "''")
            Case "Special3Doc"
                sqlWhereBezugsnameTyp = Main.Config.AsString(ConfigItem.Special3Bezugsname).ToLower.Replace("'", "''")
        End Select

        '------------- Zu den Endungen, deren Anzeige unterdrückt wird, passenden Where-Clause erstellen -------------
        ' ACHTUNG: Im Gegensatz zu der Where-Clause, die nur die Datensätze zeigt, werden mit der Where-Clause die NICHT angezeigt werden sollen,
        '          nur DLM-Datensätze abgefragt.
        If Main.Config.AsBoolean(ConfigItem.AnzeigeSp1Nicht) Then
            ' These exclusions are only appended to the Part, Assembly and Draft query. They
            ' remove rows whose lower-cased filename begins with a Special prefix, so those
            ' documents appear only in their Special table.
            sqlWhereExtensions += " AND NOT LOWER(filename) LIKE '" & Main.Config.AsString(ConfigItem.Special1Bezugsname).ToLower.Replace("'", "''") & "%'"
        End If

        If Main.Config.AsBoolean(ConfigItem.AnzeigeSp2Nicht) Then
            sqlWhereExtensions += " AND NOT LOWER(filename) LIKE '" & Main.Config.AsString(ConfigItem.Special2Bezugsname).ToLower.Replace("'", "''") & "%'"
        End If
        If Main.Config.AsBoolean(ConfigItem.AnzeigeSp3Nicht) Then
            sqlWhereExtensions += " AND NOT LOWER(filename) LIKE '" & Main.Config.AsString(ConfigItem.Special3Bezugsname).ToLower.Replace("'", "''") & "%'"
        End If

        '------------- Nach User-/Prüfer-Rechten einschränken
        If Main.Config.AsInteger(ConfigItem.UserGroup) = UserGroup.Viewer Then
            ' For viewers the status filter lists the allowed statuses 0 to 5 joined by OR.
            ' Example: permission for statuses 0 and 2 gives " AND  ( Status = 0 OR Status = 2 )
            ' ".
            Try
                Dim UserPerm As Configuration.ViewerPermissions = Main.Config.AsObject(ConfigItem.ViewPermissions)
                Dim FirstStatus As Boolean = True
                sqlWhereStatus = " ( "
                For st As Integer = 0 To 5
                    If UserPerm.MayViewStatus(st) Then
                        If Not FirstStatus Then
                            sqlWhereStatus &= " OR "
                        End If
                        FirstStatus = False
                        sqlWhereStatus = sqlWhereStatus & "Status = " & st.ToString
                    End If
                Next
                ' With no status allowed, or if reading the permissions fails, the filter becomes
                ' "Status = 9", which lies outside the checked range 0 to 5.
                If FirstStatus Then
                    'UserRecht in allen Status FALSE => Alle Dokumente ausblenden.
                    sqlWhereStatus = "Status = 9 "
                Else
                    sqlWhereStatus &= " ) "
                End If
            Catch ex As Exception
                sqlWhereStatus = "Status = 9 "
                Debug.WriteLine("ViewerPermissions hat Meldung: " & ex.Message)
            End Try
            sqlWhereStatus = " AND " & sqlWhereStatus
        End If



        '************************ Set Up sqlQuery Variable
        Dim selRevNum As String = "0 RevNum"
        Select Case Name
            ' The standard document tables select the configured column list and are ordered by
            ' document name, then by the highest revision first.
            Case "PartDoc", "AssembDoc", "DraftDoc"
                '###############################################################
                '################# Part, Assembly, Draft #######################
                '###############################################################

                sqlQuery = "Select " & BuildSldEdgeDocsSqlColumns() & ", " & selRevNum & " FROM DLM_SldEdgeDoks WHERE " & sqlWhereBezugsnameTyp & sqlWhereExtensions & sqlWhereStatus & " ORDER BY DokuBez ASC, RevNum DESC, RevBez DESC"

            ' The Special queries select all columns and match the configured prefix against the
            ' lower-cased filename. The extension exclusions are not applied here, only the status
            ' filter.
            Case "Special1Doc", "Special2Doc", "Special3Doc"
                '###############################################################
                '########################## Für Die ALLGEMEINEN ################
                '###############################################################
                sqlQuery = "Select * , " & selRevNum & " FROM DLM_SldEdgeDoks WHERE LOWER(filename) LIKE '" & sqlWhereBezugsnameTyp & "%' " & sqlWhereStatus

            Case "AssembPart"
                sqlQuery = "Select * FROM DLM_VerbAssembPart"
            Case "DraftModell"
                sqlQuery = "SELECT * FROM DLM_VerbDraftModell"
            Case "KatPart"
                sqlQuery = "SELECT * FROM DLM_Kategorien_Bauteile"
            Case "KatAssemb"
                sqlQuery = "SELECT * FROM DLM_Kategorien_Baugruppen"
            Case "UserProperties"
                sqlQuery = "SELECT * FROM DLM_SldEdgeDoksBenutzDef"
        End Select

        '*********************** SQLQuery Stand fest und wird String
        If sqlQuery Is Nothing Then Debug.WriteLine("Keine Informationen über das Laden einer Tabelle '" & Name & "' in die Minidatenbank.") : Exit Sub

        ' Clearing before Fill keeps a reload from appending the fresh rows to the old ones, while
        ' the table object and its relations stay in place.
        If ds.Tables.Contains(Name) Then
            ds.Tables(Name).Clear()
        End If
        Dim da As New SqlClient.SqlDataAdapter(sqlQuery, connDLM)
        da.Fill(ds, Name)
        Dim DT As DataTable = ds.Tables(Name)

        ' RevNum takes the integer value of RevBez when it parses, otherwise 0. Example: RevBez
        ' "3" gives 3, while "B" or "3a" give 0.
        If DT.Columns.Contains("RevNum") Then
            For Each Row As DataRow In DT.Rows
                Dim RevNum As Integer
                Dim RevisionString As String = Row("RevBez")
                If Not Integer.TryParse(RevisionString, RevNum) Then RevNum = 0
                Row("RevNum") = RevNum
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the comma-separated column list from the field specification of the document table.
    ''' The hwa to hwg fields are divided by 1000 on the server and keep their own names as aliases,
    ''' so callers see the same column names with scaled values.
    ''' </summary>
    Private Function BuildSldEdgeDocsSqlColumns() As String
        Dim Columns As String = ""

        'convert special columns
        For Each fspec As FastFinderCommons.DLM.FieldSpec In FastFinderCommons.DLM.SldEdgeDoksSpec.Fields
            If Columns <> "" Then Columns &= ", "
            Select Case fspec.Name
                Case "hwa"
                    Columns &= "hwa / 1000 as hwa"
                Case "hwb"
                    Columns &= "hwb / 1000 as hwb"
                Case "hwc"
                    Columns &= "hwc / 1000 as hwc"
                Case "hwd"
                    Columns &= "hwd / 1000 as hwd"
                Case "hwe"
                    Columns &= "hwe / 1000 as hwe"
                Case "hwf"
                    Columns &= "hwf / 1000 as hwf"
                Case "hwg"
                    Columns &= "hwg / 1000 as hwg"
                Case Else
                    Columns &= fspec.Name
            End Select
        Next

        Return Columns
    End Function

#Region "Watch-Changes"
    ''' <summary>
    ''' Gibt den Zeitpunkt des Zuletzt durchgeführten Nachladens vom Server zurück
    ''' </summary>
    Public ReadOnly Property LastLoadRevision() As DateTime
        Get
            ' Holds the server revision read at the start of the last Reload, or the time of a
            ' local delete, as set in Delete.
            Return lastDBRevision
        End Get
    End Property

    'Timer
    Private WithEvents WatchTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Runs at construction and again when either update setting changes. The configured interval
    ''' is in seconds and is converted to milliseconds: 30 gives 30000. If the interval cannot be
    ''' read or is not accepted, watching is switched off.
    ''' </summary>
    Private Sub InitWatchTimer()
        If Main.Config.AsBoolean(ConfigItem.CheckForUpdates) Then
            Try
                Dim Intervall As Integer = Main.Config.AsInteger(ConfigItem.CheckForUpdatesInterval)
                WatchTimer.Interval = 1000 * Intervall
                WatchTimer.Enabled = True
            Catch ex As Exception
                Debug.WriteLine("Ungültiger Wert für CheckUpdateDBInterval. Überwachung der Datenbank deaktiviert.")
                WatchTimer.Enabled = False
            End Try
        Else
            WatchTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only polls while a server name is set, and ignores SQL errors so that a server that cannot
    ''' be reached does not interrupt the UI timer.
    ''' </summary>
    Private Sub WatchTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WatchTimer.Tick
        Dim DbRevision As DateTime
        If DLM IsNot Nothing AndAlso DLM.ServerName(False) IsNot Nothing Then

            Try
                'Aktuelle Revision holen
                DbRevision = DLM.GetRevision
            Catch ex As SqlClient.SqlException
                Exit Sub
            End Try

            'Have we missed a change !
            Dim Fudge As New TimeSpan(5000000) '1/2 second => Das Fudge gibt es um Rundungsfehler auszugleichen.
            ' The half-second tolerance (5,000,000 ticks of 100 ns) absorbs rounding between
            ' stored and read time values. Example: last load 10:00:00.0 and server 10:00:00.4
            ' raise nothing, while server 10:00:01.0 raises DatabaseChanged.
            If lastDBRevision < DbRevision.Subtract(Fudge) Then
                RaiseEvent DatabaseChanged(lastDBRevision, DbRevision)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only reports the change; reloading is left to the subscribers.
    ''' </summary>
    Public Event DatabaseChanged(ByVal OldRevision As DateTime, ByVal NewRevision As DateTime)
#End Region


    ''' <summary>
    ''' The same WHERE text, with single quotes doubled, serves both the SQL DELETE and
    ''' DataTable.Select on the cached table, so both remove the rows with exactly this filename.
    ''' </summary>
    Private Sub RemoveFileFromDB(ByVal Filename As String, ByVal which As Configuration.DocType, ByVal conn As SqlClient.SqlConnection)
        '-----------------DB Löschen
        Dim sqlWhereDok As String = "Filename = '" & Filename.Replace("'", "''") & "'"
        Dim sqlCommandDokDelete As New SqlClient.SqlCommand("DELETE FROM DLM_SldEdgeDoks WHERE " + sqlWhereDok, conn)
        ' Zero affected rows is treated as an error, so the cached table is not touched and the
        ' caller can report the failure.
        If sqlCommandDokDelete.ExecuteNonQuery = 0 Then
            Throw New Exception("Dokument ist nicht in der Datenbank enthalten.")
        End If

        '------------- LocalData
        Dim TableName As String = GetTableBaseName(which) & "Doc"
        If ds.Tables.Contains(TableName) Then
            Dim dT As DataTable = ds.Tables(TableName)
            For Each DR As DataRow In dT.Select(sqlWhereDok)
                DR.Delete()
            Next
            ' AcceptChanges drops the deleted rows from the table entirely instead of leaving them
            ' marked as deleted.
            dT.AcceptChanges()
            RaiseEvent DataChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' The result starts as NotAllowed and is only raised to JustFromDB or DBandHDD by an explicit
    ''' permission for the document's status.
    ''' </summary>
    Private Function LoeschErlaubnis(ByVal Autor As String, ByVal DokStatus As Integer) As DeletePermission
        Dim ret As DeletePermission = DeletePermission.NotAllowed
        Select Case CByte(Main.Config.AsObject(ConfigItem.UserGroup))
            Case Configuration.UserGroup.Viewer
                ret = DeletePermission.NotAllowed
            ' A plain user may only delete their own documents, comparing the login name and the
            ' author without regard to case.
            Case Configuration.UserGroup.User
                'Eigenes Dokument ?
                If Environment.UserName.ToLower <> Autor.ToLower Then
                    ret = DeletePermission.NotAllowed
                Else
                    ret = DeletePermission.NotAllowed
                    Dim UP As Configuration.AnwenderPermissions = Main.Config.AsObject(ConfigItem.AnwenderPermissions)
                    If UP.MayDeleteStatus(DokStatus) = DeletePermission.JustFromDB Then ret = DeletePermission.JustFromDB
                    If UP.MayDeleteStatus(DokStatus) = DeletePermission.DBandHDD Then ret = DeletePermission.DBandHDD
                End If
            Case Configuration.UserGroup.Supervisor
                ret = DeletePermission.NotAllowed
                Dim UP As Configuration.PrueferPermissions = Main.Config.AsObject(ConfigItem.PrueferPermissions)
                If UP.MayDeleteStatus(DokStatus) = DeletePermission.JustFromDB Then ret = DeletePermission.JustFromDB
                If UP.MayDeleteStatus(DokStatus) = DeletePermission.DBandHDD Then ret = DeletePermission.DBandHDD
            ' Administrators, and any group value not matched above, may delete from both the
            ' database and the disk.
            Case Else   'Administrator
                ret = DeletePermission.DBandHDD
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Administrators may always undo a release, supervisors per their permission, and users either
    ''' for all documents or only when the author equals the login name exactly, with case counting.
    ''' Viewers and other groups get False.
    ''' </summary>
    Friend Function FreigabeAufhebenErlaubnis(ByVal Autor As String) As Boolean
        Dim ret As Boolean = False
        Select Case CType(CByte(Main.Config.AsObject(ConfigItem.UserGroup)), UserGroup)
            Case Configuration.UserGroup.Administrator
                ret = True
            Case Configuration.UserGroup.Supervisor
                Dim UP As Configuration.PrueferPermissions = Main.Config.AsObject(ConfigItem.PrueferPermissions)
                ret = UP.MayUndoFreigabe
            Case Configuration.UserGroup.User
                Dim UP As Configuration.AnwenderPermissions = Main.Config.AsObject(ConfigItem.AnwenderPermissions)
                If UP.UndoFreigabe Then
                    If UP.UndoFreigabeAll Then
                        ret = True
                    ElseIf UP.UndoFreigabe Then
                        If Autor = Environment.UserName Then
                            ret = True
                        End If
                    End If
                End If
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Asks for confirmation before acting. For DBandHDD it only asks when the file exists;
    ''' otherwise it removes the database entry without asking. The order is database row first,
    ''' then the revision stamp, then the file, so a failed database delete leaves the disk
    ''' untouched.
    ''' </summary>
    Friend Sub Delete(ByVal which As Configuration.DocType, ByVal Row As DataRow)
        Dim Filename As String = Row("filename")
        Dim Perm As DeletePermission = LoeschErlaubnis(Row("Autor"), Row("Status"))
        Dim Deleted As Boolean = False
        Dim RemovedFromDB As Boolean = False
        If Perm = DeletePermission.DBandHDD And File.Exists(Filename) Then
            If MsgBox(String.Format("Soll die Datei {0} gelöscht werden ?", Path.GetFileName(Filename)), MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                Exit Sub
            End If
        ElseIf Perm = DeletePermission.JustFromDB Then  'Nur Datenbankeinträge löschen
            If MsgBox("Soll der Eintrag entfernt werden ?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If


        If Perm = DeletePermission.DBandHDD OrElse Perm = DeletePermission.JustFromDB Then
            Try
                RemoveFileFromDB(Filename, which, DLM.sqlConnection)
            Catch ex As Exception
                Utils.ExceptionBox("Dokument " & Filename & " konnte nicht aus der Datenbank entfernt werden.", ex)
                Exit Sub
            End Try
            RemovedFromDB = True
            Try
                'Revision auffrischen !!!
                Dim jetzt As DateTime = Now
                ' If no one else changed the server since the last load, the local stamp is
                ' advanced too, so the watch timer does not report this delete as an outside
                ' change; a newer server stamp is kept so that change is still seen.
                If DLM.GetRevision = lastDBRevision Then lastDBRevision = jetzt
                DLM.SetRevision(jetzt)
            Catch ex As Exception
                Utils.ExceptionBox("", ex)
            End Try
            If Perm = DeletePermission.DBandHDD And File.Exists(Filename) Then
                Try
                    ' File.Delete fails on read-only files, so the attribute is cleared first.
                    If (File.GetAttributes(Filename) And FileAttributes.ReadOnly) <> 0 Then
                        File.SetAttributes(Filename, File.GetAttributes(Filename) And Not FileAttributes.ReadOnly)
                    End If
                    File.Delete(Filename)
                    ' A companion ".cfg" file with the same base name is deleted with an assembly;
                    ' failures there are ignored so they do not mark the main delete as failed.
                    If Path.GetExtension(Filename).ToLower = ".asm" Then
                        Try
                            File.Delete(Filename.Substring(0, Filename.Length - 4) + ".cfg")
                        Catch ex As Exception
                        End Try
                    End If
                    Deleted = True
                Catch ex2 As Exception
                    Utils.ExceptionBox("Dokument " & Filename & " konnte nicht gelöscht werden.", ex2)
                End Try
            End If
        Else
            MsgBox("Sie haben keine Löschberechtigung!", MsgBoxStyle.Information, "löschen")
        End If
    End Sub

    ''' <summary>
    ''' Only rows marked "DLM" in DLM_SE are handled. After confirmation the file's read-only flag
    ''' is cleared and the row is passed on to be opened, so it can be edited again.
    ''' </summary>
    Friend Sub AufhebenFreigabe(ByVal which As Configuration.DocType, ByVal Row As DataRow)
        If Row("DLM_SE").ToString = "DLM" Then
            If FreigabeAufhebenErlaubnis(Row("Autor").ToString) Then
                If MsgBox("Soll die Freigabe aufgehoben werden ?", MsgBoxStyle.YesNo, "Freigabe aufheben bestätigen") = MsgBoxResult.No Then
                    Exit Sub
                End If
                'Do it
                Dim filename As String = Row("filename").ToString
                File.SetAttributes(filename, File.GetAttributes(filename) And Not FileAttributes.ReadOnly)
                SolidEdge.Open(Row)
            Else
                MsgBox("Hierfür haben Sie haben keine Berechtigung !", MsgBoxStyle.Information, "Freigabe aufheben")
                Exit Sub
            End If
        Else
            MsgBox("Dies ist keine FastFinder-Freigabe!", MsgBoxStyle.Information, "Freigabe aufheben")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Looks in the file cache first, named by the DokId GUID, unless ForceLoad is set or caching
    ''' is off. On a miss, an expired entry or a read error it loads the Preview column from the
    ''' database, stores that in the cache when caching is on, and returns it, or Nothing if there
    ''' is no preview.
    ''' </summary>
    Public Function GetPreviewImage(ByVal DokID As Guid, Optional ByVal ForceLoad As Boolean = False) As Image
        Dim ret As Image = Nothing
        Dim dir As String = Path.Combine(Path.Combine(Main.Config.AsString(ConfigItem.SE_Template), "FFViewer"), "Cache")
        Dim pfile As String = Path.Combine(dir, DokID.ToString)
        Try
            ' Age is measured from the cache file's creation time. Example: with 7 cache days, a
            ' file created 8 days ago is reloaded from the database.
            If Not ForceLoad And Main.Config.AsBoolean(ConfigItem.UsePreviewCache) Then
                'Das Verzeichnis anlegen wenn es nicht existiert
                Directory.CreateDirectory(dir)

                'Ist die Datei im Cache ?
                If File.Exists(pfile) Then
                    'Ist die Datei Aktuell oder soll sie neu geladen werden
                    If File.GetCreationTime(pfile) < Now.AddDays(-Main.Config.AsInteger(ConfigItem.PreviewCacheDays)) Then
                        GoTo CacheFailed
                    End If
                Else
                    GoTo CacheFailed
                End If

                'Aus dem Cache laden
                Using fs As New FileStream(pfile, FileMode.Open)
                    ' Image.FromStream is called inside Using, so the stream is closed once the
                    ' image is created.
                    ret = Image.FromStream(fs)
                    fs.Close()
                End Using
            End If
        Catch ex As Exception
            'Cache Failed
            Debug.WriteLine("Fehler beim Zugriff auf Preview-Cache. Meldung: " & ex.Message)
            ret = Nothing
        End Try

CacheFailed:
        If ret Is Nothing Then
            'Nachschauen ob eine Vorschau-Grafik vorhanden ist.
            If DLM Is Nothing Then Return Nothing
            Try
                Dim cmd As New SqlClient.SqlCommand("Select StandPreview, Preview from DLM_SldEdgeDoksPreview Where DokId = @DokId", DLM.sqlConnection)
                cmd.Parameters.Add("@DokId", DokID)
                ' Only column index 1 (Preview) is read; StandPreview is selected but not used. A
                ' missing row or DBNull gives no image.
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

                'Enthält die Query etwas ? (Wenn nichts gefunden wird gibt's keine Vorschau => Return Nothing)
                If dr.Read Then
                    'Binärdaten lesen
                    If Not IsDBNull(dr(1)) Then
                        Dim binaryData As SqlTypes.SqlBinary = dr.GetSqlBinary(1)    'Bilddaten auslesen
                        Dim ms As New MemoryStream(binaryData.Value)                 'Datenstrom aus Bilddaten erzeugen
                        ret = New Bitmap(ms)                                         'Bild aus Datenstrom laden
                    Else
                        ret = Nothing   'Kein Bild vorhanden
                    End If
                Else
                    ret = Nothing   'Kein Bild vorhanden
                End If

                dr.Close()

            Finally
                DLM.sqlConnection.Close()
            End Try

            'Hatte das Bild geladen ?
            Try
                ' The cache entry is written only for an image just loaded from the database,
                ' which also replaces an expired file.
                If ret IsNot Nothing AndAlso Main.Config.AsBoolean(ConfigItem.UsePreviewCache) Then
                    'Das Verzeichnis anlegen wenn es nicht existiert
                    Directory.CreateDirectory(dir)

                    ret.Save(pfile)
                End If
            Catch ex As Exception
                Debug.WriteLine("Fehler beim Schreiben des Preview-Cache. Meldung: " & ex.Message)
            End Try
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Sorts FileInfo objects by last access time, most recent first, so the size limit in
    ''' PreviewCacheState keeps the most recently used files.
    ''' </summary>
    Private Class AccessTimeFilesComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim FInfo1 As FileInfo = CType(x, FileInfo)
            Dim FInfo2 As FileInfo = CType(y, FileInfo)

            If FInfo1.LastAccessTime > FInfo2.LastAccessTime Then
                Return -1
            ElseIf FInfo1.LastAccessTime = FInfo2.LastAccessTime Then
                Return 0
            Else
                Return 1
            End If

        End Function
    End Class

    ''' <summary>
    ''' Deletes the files that PreviewCacheState selects, using the same defaults. Returns Nothing
    ''' when every delete succeeded, otherwise a table from each failed file path to its exception.
    ''' </summary>
    Public Function CleanPreviewCache(Optional ByVal Dir As String = Nothing, Optional ByVal Days As Integer = -1, Optional ByVal Size As Integer = -1) As Hashtable
        Dim result As Hashtable = New Hashtable

        Dim state As PreviewCacheStateType = PreviewCacheState(Dir, Days, Size)

        For Each file As String In state.ToBeDeleted
            Try
                System.IO.File.Delete(file)
            Catch ex As Exception
                result(file) = ex
            End Try
        Next

        If result.Count = 0 Then Return Nothing Else Return result
    End Function

    ''' <summary>
    ''' Counts and byte sizes for the whole cache, for its outdated part and for what would be
    ''' deleted, along with the list of files to delete and whether the directory exists.
    ''' </summary>
    Public Structure PreviewCacheStateType
        Public TotalCount As Integer
        Public SizeTotal As Integer
        Public OutDatedCount As Integer
        Public SizeOutDated As Integer
        Public ToBeDeleted() As String
        Public SizeDelete As Integer
        Public DirExists As Boolean
    End Structure

    ''' <summary>
    ''' Parameters left at their defaults take the cache directory and limits from the
    ''' configuration; Size is given in megabytes and turned into bytes, so 10 becomes 10485760. No
    ''' file is deleted here.
    ''' </summary>
    Public Function PreviewCacheState(Optional ByVal Dir As String = Nothing, Optional ByVal Days As Integer = -1, Optional ByVal Size As Integer = -1) As PreviewCacheStateType
        If Dir Is Nothing Then Dir = Path.Combine(Path.Combine(Main.Config.AsString(ConfigItem.SE_Template), "FFViewer"), "Cache")
        If Days = -1 Then Days = Main.Config.AsInteger(ConfigItem.PreviewCacheDays)
        If Size = -1 Then Size = Main.Config.AsInteger(ConfigItem.PreviewCacheSize)
        Size *= 1024 * 1024
        Dim State As New PreviewCacheStateType
        State.TotalCount = 0
        State.SizeTotal = 0
        State.OutDatedCount = 0
        State.SizeOutDated = 0
        State.SizeDelete = 0

        If Directory.Exists(Dir) Then
            'Get Files
            Dim ContainedFiles As New ArrayList
            For Each Filename As String In Directory.GetFiles(Dir)
                ContainedFiles.Add(New FileInfo(Filename))
            Next
            ContainedFiles.Sort(New AccessTimeFilesComparer)
            State.DirExists = True

            Dim ToBeDeleted As New ArrayList
            'Mark all Files to be deleted
            Dim TotalSizeToBeUsed As Integer = 0
            For Each FInfo As FileInfo In ContainedFiles
                State.SizeTotal += FInfo.Length
                State.TotalCount += 1
                ' Files not accessed within Days are always marked. A Days value of 0 or less
                ' turns age checking off.
                If Days > 0 AndAlso FInfo.LastAccessTime < Now.AddDays(-Days) Then
                    State.SizeOutDated += FInfo.Length
                    State.OutDatedCount += 1

                    State.SizeDelete += FInfo.Length
                    ToBeDeleted.Add(FInfo.FullName)

                Else
                    ' The other files, newest first, are kept until the kept total goes over the
                    ' limit. The check runs before adding, so the file that crosses the limit is
                    ' still kept. Example: limit 10 MB and files of 6, 6 and 6 MB give totals 6
                    ' and 12, so only the third is marked.
                    If TotalSizeToBeUsed > Size Then
                        State.SizeDelete += FInfo.Length
                        ToBeDeleted.Add(FInfo.FullName)
                    Else
                        TotalSizeToBeUsed += FInfo.Length
                    End If
                End If
            Next

            State.ToBeDeleted = ToBeDeleted.ToArray(GetType(String))
        Else
            ' A missing directory gives empty counts and an empty list, never Nothing, so
            ' CleanPreviewCache can loop without a check.
            State.DirExists = False
            State.ToBeDeleted = New String() {}
        End If

        Return State
    End Function

    ''' <summary>
    ''' Settings that change the query filters, the user group or the user property columns trigger
    ''' a full reload, and any error is only logged. Changes to the update settings only restart the
    ''' watch timer.
    ''' </summary>
    Private Sub ConfigChanged(ByVal Sender As ConfigClass, ByVal Item As ConfigItem)
        Select Case Item
            Case ConfigItem.Special1Bezugsname, ConfigItem.Special2Bezugsname, ConfigItem.Special3Bezugsname, ConfigItem.UserGroup, ConfigItem.ViewPermissions, ConfigItem.ReadUserProps
                'Tabelle neu laden.
                Try
                    Reload()
                Catch ex As Exception
                    Debug.WriteLine("Fehler beim automatischen Neuerstellen der Minidatenbank. Meldung: " & ex.Message)
                End Try
            Case ConfigItem.CheckForUpdates, ConfigItem.CheckForUpdatesInterval
                'Qusi-Event Überwachungoptionen
                InitWatchTimer()
        End Select
    End Sub
End Class
