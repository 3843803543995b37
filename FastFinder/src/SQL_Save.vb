' Stores Solid Edge documents and the files inside them in a document database through the shared
' GlobalDLM parameter store, and records reservations for new files. For each file name that the
' property set lists for a document, SaveDocToDB deletes the old main row, inserts a new main row
' with a fresh DocId, inserts one row per custom property and, for a master file, one row per
' distinct linked file. The link step reads the document that SaveDocToDB keeps in a field, so
' InsertLinksInDB must only run after SaveDocToDB has set it. SaveReservationToDB writes a
' placeholder main row in the same shape, without properties or links.
Imports System.IO
Imports FastFinder.SEProperties
Imports FastFinderCommons

Public Class SQL_Save
#Region "Locale Deklarationen"
    ''' <summary>
    ''' Supplies the created and saved file versions for each file that SaveDocToDB writes.
    ''' </summary>
    Private revisionManagerApplication As RevisionManager.Application
    Private seProps As SEProperties = Nothing
    ''' <summary>
    ''' Set by SaveDocToDB on each call and read by InsertLinksInDB, which has no document parameter
    ''' of its own.
    ''' </summary>
    Private RevisionManagerDocument As RevisionManager.Document

#End Region

    Public Sub New(ByVal revisionManagerApplication As RevisionManager.Application)
        Me.revisionManagerApplication = revisionManagerApplication
    End Sub

    ''' <summary>
    ''' Returns False when the name lies outside the watched folders or when any step throws; the
    ''' exception is shown through Utils.ExceptionBox. Rows already written for earlier names in the
    ''' loop stay in the database.
    ''' </summary>
    Friend Function SaveDocToDB(ByVal BaseFileName As String, ByVal RevisionManagerDocument As RevisionManager.Document, ByVal docProperties As SEProperties) As Boolean
        ' liest alle Attribute bei aktiver Verbindung mit dem Docuemnt aus
        ' und speichert es in die DB als auch die Moved Links usw.
        Try

            Me.RevisionManagerDocument = RevisionManagerDocument

            ' Parameters are cleared once before the loop, not once per name.
            GlobalDLM.clearSQLParams()
            Dim PathAndName As String = unc.getWatchedPathAndName(BaseFileName)
            ' An empty watched path means the file is not under any watched folder, so nothing is
            ' written.
            If PathAndName.Length = 0 Then
                Debug.WriteLine(Now() & ": " & BaseFileName & " liegt außerhalb des zu überwachenden Verzeichnisses")
                Return False
            End If
            Debug.WriteLine(Now() & ": SaveDocToDB " & PathAndName)
            ' für die weiterverarbeitung sollten wir vom weitergegebenen RevisionManagerDocument ableiten
            ' weil vielleicht gibt es ja in der Zeit schon wieder Updates

            For Each FN As String In docProperties(PathAndName)
                ' Removes the previous main row for this name first, so repeated saves replace the
                ' row instead of adding a second one.
                DeleteDokFromDB(FN)

                ' A new DocId is made on every save; the custom property rows and link rows below
                ' are tied to this value.
                Dim docId As Guid = Guid.NewGuid
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DocId), docId)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.CheckInDate), Now)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.CheckInName), GlobalDLM.UserName)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateiname), Path.GetFileName(FN))
                ' The type comes from the master path, not from FN, so every name in the loop gets
                ' the master's lowercase extension.
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateityp), Path.GetExtension(PathAndName).ToLower)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DokPathAndName), FN)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Checksum), DLM.Checksum(FN))
                ' Übergabe unter Windowskompatiblen Pfad an Function
                Dim AddPath() As String = getEbenenUnderWatchFolder(FN)
                ' für statistische und indizierte Auswertungen
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level1), AddPath(0))
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level2), AddPath(1))
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level3), AddPath(2))
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level4), AddPath(3))
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level5), AddPath(4))

                Dim Version As Integer
                ' wenn File in Solid Edge geöffnet ist
                revisionManagerApplication.GetCreatedSEFileVersion(PathAndName, Version)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.VersiondesDokuments), Version)
                revisionManagerApplication.GetSavedSEFileVersion(PathAndName, Version)
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.LetzteVersiondesDokuments), Version)

                Dim FOPStatus As RevisionManager.DocFOPStatus = RevisionManager.DocFOPStatus.igDocNotFOP
                ' A name counts as the master when removing a member name leaves it unchanged;
                ' only the master gets a FOP status and link rows.
                Dim isMasterDoc As Boolean = DLM.RemoveMemberName(FN).Equals(FN)
                If isMasterDoc Then
                    ' wenn File in Solid Edge geöffnet ist
                    RevisionManagerDocument.IsDocumentFOP(Version)
                    ' Non-master names keep igDocNotFOP.
                    FOPStatus = CType(Version, RevisionManager.DocFOPStatus)
                End If
                ' Übergabe des Master FOP Zustandes, anderer Übergabe als Revisionmanager
                GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.IsFOP), FOPStatus)

                Dim docFI As FileInfo = Nothing
                ' FileInfo is built only for files that are not Solid Edge files, because only
                ' that branch reads creation and write times.
                If Not Configuration.isSEExtension(FN) Then
                    docFI = New FileInfo(FN)
                End If

                For Each Field As DLM.FieldSpec In DLM.Tables(0).Fields
                    If TypeOf Field Is DLM.SEPropertyField Then
                        Dim seField As DLM.SEPropertyField = CType(Field, DLM.SEPropertyField)
                        ' Solid Edge files take every property field from docProperties for this
                        ' exact name, so each member gets its own values.
                        If Configuration.isSEExtension(FN) Then
                            Dim propValue As Object = docProperties.GetProp(FN, seField)

                            GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, propValue)

                        Else
                            ' For other files the part number is the file name without extension,
                            ' e.g. "Bracket.pdf" gives "Bracket", and every other property field
                            ' gets a fixed value by its SQL type.
                            If DLM.FieldIDs.Sachnummer = Field.FieldID Then
                                GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, Path.GetFileNameWithoutExtension(FN))
                            Else
                                If seField.SqlDBType = SqlDbType.NVarChar Then
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, "")
                                ElseIf seField.SqlDBType = SqlDbType.DateTime Then
                                    Dim D As DateTime = Now
                                    ' DateTime fields default to the current time; only the
                                    ' created and changed fields use the file's own timestamps.
                                    If seField.FieldID = DLM.FieldIDs.DokErzeugt Then
                                        D = docFI.CreationTime
                                    ElseIf seField.FieldID = DLM.FieldIDs.DokGeändert Then
                                        D = docFI.LastWriteTime
                                    End If
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, D)
                                ElseIf seField.SqlDBType = SqlDbType.Int Then
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, 0)
                                ElseIf seField.SqlDBType = SqlDbType.Bit Then
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, True)
                                ElseIf seField.SqlDBType = SqlDbType.Float Then
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, 0.0)
                                Else
                                    GlobalDLM.SQLParam(DLM.Tables(0), seField.Name, "")
                                End If
                            End If
                        End If
                    End If
                Next

                ' The insert text is built only after all parameters of the main table are set for
                ' this name.
                Dim SQLText As String = GlobalDLM.CreateInsertCommandText(DLM.Tables(0))

                GlobalDLM.SQLExecute(SQLText, 1, "DLM_SE", Nothing)


                ' Custom properties come from the whole property set, so each name in the loop
                ' inserts the same set under its own DocId.
                If Not docProperties.CustomProperties Is Nothing Then
                    For Each CP As KeyValuePair(Of String, SEProperties.SEFileProperty) In docProperties.CustomProperties
                        GlobalDLM.SQLParam(DLM.Tables(1), DLM.DFN(DLM.FieldIDs.DocId), docId)
                        GlobalDLM.SQLParam(DLM.Tables(1), "Name", CP.Key)

                        ' The value goes only into the value column whose type entry equals the
                        ' property ID; every other value column gets DBNull. For example, if the
                        ' ID matches the second type entry, only the second value column is
                        ' filled.
                        For ii As Integer = 0 To DLM.cBenType.Length - 1
                            If DLM.cBenType(ii) = CP.Value.ID Then
                                GlobalDLM.SQLParam(DLM.Tables(1), DLM.cBenWert(ii), CP.Value.Value)
                            Else
                                GlobalDLM.SQLParam(DLM.Tables(1), DLM.cBenWert(ii), DBNull.Value)
                            End If
                        Next
                        GlobalDLM.SQLParam(DLM.Tables(1), "Type", CP.Value.ID)
                        SQLText = GlobalDLM.CreateInsertCommandText(DLM.Tables(1))

                        GlobalDLM.SQLParam(DLM.Tables(1), DLM.DFN(DLM.FieldIDs.CheckInDate), Now)
                        GlobalDLM.SQLExecute(SQLText, 1, "DLM_SE", Nothing)
                    Next
                End If


                ' Links go to a different table by master extension: .asm and .pwd use one table,
                ' .dft another, and any other extension a third.
                If isMasterDoc Then
                    Dim extension As String = Path.GetExtension(PathAndName).ToLower
                    ' Liste der Links in DB eintragen
                    If extension = ".asm" OrElse extension = ".pwd" Then
                        InsertLinksInDB(DLM.Tables(2), FN, docId)
                    ElseIf extension = ".dft" Then
                        InsertLinksInDB(DLM.Tables(3), FN, docId)
                    Else
                        InsertLinksInDB(DLM.Tables(4), FN, docId)
                    End If
                End If
            Next
        Catch ex As Exception
            Utils.ExceptionBox("SaveDocToDB for ", ex)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Rows are matched by the checksum of the name, so this must produce the same checksum that
    ''' SaveDocToDB stores for it.
    ''' </summary>
    Private Sub DeleteDokFromDB(ByVal PathAndName As String)
        Try
            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Checksum), DLM.Checksum(PathAndName))
            Dim SQLText As String = "DELETE FROM " & DLM.Tables(0).Name _
             & String.Format(" WHERE {0} = @{0}", DLM.DFN(DLM.FieldIDs.Checksum))


            ' Errors from the delete are caught and ignored, so the insert that follows still
            ' runs.
            Dim affectedRows As Integer = CInt(GlobalDLM.SQLExecute(SQLText, 1, "DLM_SE", Nothing))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns five strings holding the first five folder names between the matching watched folder
    ''' and the file. For example, watched folder D:\Data and path D:\Data\ProjA\Sub\part.par give
    ''' "\ProjA\Sub\part.par", then "ProjA\Sub", then {"ProjA", "Sub", "", "", ""}.
    ''' </summary>
    Private Function getEbenenUnderWatchFolder(ByVal PathToCheck As String) As String()
        Dim WatchFolders As String = Config.AsString(Configuration.ConfigItem.PfadUnterSuchende, Nothing)
        ' Auswertung mehrerer Unterverzeichnisse durch Trennzeichen Semikolon
        ' UNC-Pfade funktionieren nicht. Nur nach dem Servernamen
        ' InBetweenWatchFolders = PfadInnerhalb von Watchfolders (warum eigentlich)
        Dim uncPath As String = Nothing
        Dim localPath As String = Nothing

        ' The configured value may list several watched folders separated by semicolons; they are
        ' tested in order, and the first prefix match wins.
        Dim WatchFoldersAr() As String = WatchFolders.Split(";"c)
        Dim InBetweenWatchFolders As String = ""                        ' Der Teilpfad unter dem Watchfolderpfad

        For Each pt As String In WatchFoldersAr
            If unc.isUNC(pt) Then
                ' The UNC and local forms of the path are each computed only once, and only when a
                ' folder of that kind is tested.
                If uncPath Is Nothing Then uncPath = unc.toUNC(PathToCheck)
                ' The prefix test ignores case, and spaces around the configured folder are
                ' trimmed.
                If uncPath.ToLower.StartsWith(pt.ToLower.Trim) Then
                    InBetweenWatchFolders = uncPath.Substring(pt.Trim.Length)
                    Exit For
                End If
            Else
                If localPath Is Nothing Then localPath = unc.toLocal(PathToCheck)
                If localPath.ToLower.StartsWith(pt.ToLower.Trim) Then
                    InBetweenWatchFolders = localPath.Substring(pt.Trim.Length)
                    Exit For
                End If
            End If
        Next

        ' The leading separator is dropped so the first split part is a folder name and not "".
        If InBetweenWatchFolders.StartsWith("\") Or InBetweenWatchFolders.StartsWith("/") Then InBetweenWatchFolders = InBetweenWatchFolders.Substring(1)

        ' The file name is dropped, so only folder names are split; a file directly in the watched
        ' folder leaves an empty string, and all five levels stay empty.
        InBetweenWatchFolders = Path.GetDirectoryName(InBetweenWatchFolders)

        Dim Result(4) As String
        For ii As Integer = 0 To 4
            Result(ii) = ""
        Next

        Dim TeilPfade() As String = InBetweenWatchFolders.Split("\"c, "/"c)

        ' Split always returns at least one part, so EnU is at least 0. Folders deeper than five
        ' levels are dropped.
        Dim EnU As Integer = TeilPfade.Length - 1
        If EnU > 4 Then EnU = 4

        For Us As Integer = 0 To EnU
            Result(Us) = TeilPfade(Us)
        Next

        Return Result

    End Function

    ''' <summary>
    ''' Collects the links of the document held in the field, merges links that resolve to the same
    ''' path, and inserts one row per path with its total occurrence count and link type.
    ''' </summary>
    Private Sub InsertLinksInDB(ByVal Table As DLM.TableSpec, ByVal ParentFileName As String, ByVal docId As Guid)
        ' das modern Document hat eine Funktion dafür 
        ' es werden alle links ausgelesen und geschaut ob File vorhanden ist
        ' die Anzahl wird mit erfasst

        Dim LDoc As RevisionManager.LinkedDocuments = RevisionManagerDocument.LinkedDocuments
        Dim AllLinks As New Dictionary(Of String, Integer())
        ' The parent file's folder is used to detect links whose target has a copy with the same
        ' name next to the parent.
        Dim UsedTeilMasterParentFolder As String = Path.GetDirectoryName(ParentFileName)
        ' Link Dokument wird in Speicher gesammelt
        For ii As Integer = 1 To LDoc.Count
            ' Überprüfung auf gleichnamiges Master Part.... von Draft und Assembly Usages
            Dim LinkDoc As RevisionManager.Document = LDoc.Item(ii)
            Dim ebenenPlusFileName As String = LinkDoc.FullName
            Dim linkTyp As Integer
            Dim FOPStatus As Integer = LinkDoc.IsDocumentFOP(linkTyp)
            Dim PathAndFileName As String = unc.getWatchedPathAndName(DLM.RemoveMemberName(ebenenPlusFileName))
            ' Links outside the watched folders keep their full name instead of an empty path.
            If PathAndFileName.Length = 0 Then
                PathAndFileName = ebenenPlusFileName
            End If
            ' Hier muß wenn Path gleich ist aber File in anderes PDM verschoben wurde 
            Dim MasterArbeitsverzeichnis As String = DLM.RemoveMemberName(PathAndFileName)
            Dim MasterDateiname As String = Path.GetFileName(MasterArbeitsverzeichnis)
            Dim usedVermutetePath As String = Path.Combine(UsedTeilMasterParentFolder, MasterDateiname)
            ' If a file with the link's name exists beside the parent but the link points
            ' elsewhere, the row records the copy beside the parent. Equals is case-sensitive, so
            ' a path that differs only in case is also redirected.
            If Not usedVermutetePath.Equals(MasterArbeitsverzeichnis) AndAlso IO.File.Exists(usedVermutetePath) Then
                ' nach außerhalb verweisender, aber gleichnamiger Link  
                PathAndFileName = Path.Combine(UsedTeilMasterParentFolder, Path.GetFileName(PathAndFileName))
            End If

            Dim Anzahl_Typ() As Integer = {0, 0}
            ' For a repeated path the occurrences are added together and the first link type seen
            ' is kept; a different type is only logged.
            If AllLinks.ContainsKey(PathAndFileName) Then
                Anzahl_Typ = AllLinks(PathAndFileName)
                AllLinks.Remove(PathAndFileName)
                Anzahl_Typ(0) += LinkDoc.Occurrences
                If (Anzahl_Typ(1) <> linkTyp) Then
                    Debug.WriteLine(Now() & ": " & PathAndFileName & " different FOP - Information")
                End If
                AllLinks.Add(PathAndFileName, Anzahl_Typ)
            Else
                Anzahl_Typ(0) = LinkDoc.Occurrences
                Anzahl_Typ(1) = linkTyp
                AllLinks.Add(PathAndFileName, Anzahl_Typ)
            End If
        Next

        For Each LD As KeyValuePair(Of String, Integer()) In AllLinks
            Dim SQLText As String = GlobalDLM.CreateInsertCommandText(Table)
            GlobalDLM.SQLParam(Table, DLM.DFN(DLM.FieldIDs.DocId), docId)
            GlobalDLM.SQLParam(Table, "LinkDateiname", Path.GetFileName(LD.Key))
            GlobalDLM.SQLParam(Table, "LinkPathAndName", LD.Key)
            GlobalDLM.SQLParam(Table, DLM.DFN(DLM.FieldIDs.Checksum), DLM.Checksum(LD.Key))
            GlobalDLM.SQLParam(Table, "Anzahl", LD.Value(0))
            GlobalDLM.SQLParam(Table, "LinkTyp", LD.Value(1))
            GlobalDLM.SQLParam(Table, DLM.DFN(DLM.FieldIDs.CheckInDate), Now)
            Try
                GlobalDLM.SQLExecute(SQLText, 1, "DLM_SE", Nothing)
            Catch ex As SqlClient.SqlException
                ' SQL Server error 2627 is a duplicate-key violation, so an already existing link
                ' row is skipped; any other SQL error stops the loop and reaches the caller.
                If ex.Number <> 2627 Then Throw ex
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Has no Try block, so database errors go to the caller. It does not delete an older row for
    ''' the path before inserting.
    ''' </summary>
    Friend Sub SaveReservationToDB(ByVal PathAndName As String)

        ' hält neue SolidEdge-File in unserer DB fest, damit andere User wissen, daß es reserviert ist
        GlobalDLM.clearSQLParams()
        Dim WatchedPathAndName As String = unc.getWatchedPathAndName(PathAndName)

        If WatchedPathAndName.Length = 0 Then
            Debug.WriteLine(Now() & ": " & PathAndName & " liegt außerhalb des zu überwachenden Verzeichnisses")
            Return
        End If
        Debug.WriteLine(Now() & ": Reserving " & WatchedPathAndName)


        ' Like SaveDocToDB, this inserts a fresh DocId, the current user, the path-derived fields
        ' and the five folder levels.
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DocId), Guid.NewGuid)
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.CheckInDate), Now)
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.CheckInName), GlobalDLM.UserName)
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateiname), Path.GetFileName(WatchedPathAndName))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateityp), Path.GetExtension(WatchedPathAndName))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DokPathAndName), WatchedPathAndName)
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Checksum), DLM.Checksum(WatchedPathAndName))
        ' Übergabe unter Windowskompatiblen Pfad an Function
        Dim AddPath() As String = getEbenenUnderWatchFolder(WatchedPathAndName)
        ' für statistische und indizierte Auswertungen
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level1), AddPath(0))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level2), AddPath(1))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level3), AddPath(2))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level4), AddPath(3))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Level5), AddPath(4))

        ' The part number "dummy" and the empty texts stand in for properties that a new file does
        ' not have yet.
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Sachnummer), "dummy")
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Sachnamenzusatz), "")
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Bemerkung), "")
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Revision), 0)
        ' The reservation is recorded by storing the current user in the reservation field of this
        ' row.
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.ReservationUser), GlobalDLM.UserName)
        Dim SQLText As String = GlobalDLM.CreateInsertCommandFromSQLParams(DLM.Tables(0))
        GlobalDLM.SQLExecute(SQLText, 1, "DLM_SE", Nothing)

    End Sub
End Class

Friend Enum enumDetailVariant
    MasterFile
    UsedFile
End Enum
