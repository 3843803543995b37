' Writes Solid Edge documents into the database for the watched directory of originals, and
' answers lookups against it. SaveDocToDB is the main path. After IsDataAvailable has connected
' and loaded the configuration, it looks up the file checksum to choose between insert, update and
' delete-then-insert. It then writes one row per document and assembly family member and reads the
' property columns through GetProp. After that it stores the leftover custom properties, and the
' link collectors fill the shared Links dictionary through AddLink before DoInsert and SaveXLS
' write it out. Parameters are staged on the shared GlobalDLM with SQLParam before each
' SQLExecute, so the order of those calls matters. Further helpers record which files are open on
' this machine, map document types and read revisions by document designation.
Option Compare Text

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SolidEdgeFileProperties
Imports FastFinderCommons
Imports FastFinderCommons.DLM
Imports Configuration = FastFinderCommons.Configuration

''' <summary>
''' The module-level fields hold the connection, configuration, catalogue tables and link-collection
''' state that the routines below read and write, so every caller works on one shared state.
''' </summary>
Module DB

    Friend Lizenz As Licence
    ''' <summary>
    ''' GlobalDLM carries the server connection and the parameters staged with SQLParam for the next
    ''' SQLExecute or command-text builder call.
    ''' </summary>
    Friend GlobalDLM As New DLM

    ''' <summary>
    ''' IsDataAvailable replaces trans on its first connection attempt, and afterwards trans points
    ''' at the configuration's translator. Each message below passes an ID and a German fallback
    ''' text to Late.
    ''' </summary>
    Friend trans As Configuration.TranslationClass

    ''' <summary>
    ''' IsDataAvailable loads Config for the current login. Its DirectoryOfOriginals setting decides
    ''' which files count as watched and feeds watchedFolders and replaceFolders.
    ''' </summary>
    Friend ReadOnly Config As New Configuration.ConfigClass

    ''' <summary>
    ''' Server holds the SQL Server name read from the registry. It is only copied into
    ''' GlobalDLM.ServerName, and later calls test that property for Nothing.
    ''' </summary>
    Private Server As String = Nothing

    Friend imgs As New Images

    ''' <summary>
    ''' Revision.Description uses seApp to read the Solid Edge release code when no message text is
    ''' configured.
    ''' </summary>
    Friend seApp As SolidEdgeFramework.Application = Nothing
    ''' <summary>
    ''' IsDataAvailable fills the three catalogue tables from Tables(7), Tables(9) and Tables(8). A
    ''' table whose query fails is left Nothing on its own, so readers must check each one
    ''' separately.
    ''' </summary>
    Friend KatAssemb As DataTable
    Friend KatPart As DataTable
    Friend KatDraft As DataTable

    Friend noSaveAction As Boolean = False

    '---------------------------------------------------------------------------------------------------------------------------------
    '   Speichern eines Docs
    '---------------------------------------------------------------------------------------------------------------------------------
    Friend Sub SaveDocToDB(Doc As FFDocument, Optional PreserveGuid As Boolean = False)

        ' SaveDocToDB returns without writing when no server is configured, when the stored
        ' database version does not match, when no directory of originals is set, or when the file
        ' lies outside it. Otherwise PreserveGuid chooses between updating the stored rows under
        ' their existing IDs and deleting and re-inserting them under new IDs.
        If Not IsDataAvailable() Then
            Exit Sub
        End If
        ' The configured integer version is compared with the third dot-separated field of the
        ' literal string, which VB converts to a number for the comparison. Any other stored
        ' version stops the save with a message.
        If Not Config.AsInteger(Configuration.ConfigItem.CurrentDBVersion) = Split("8.7.4.269", ".")(2) Then
            MsgBox(trans.Late(1108, "Die Konfigration der Datenbank ist veraltet!"))
            Exit Sub
        End If

        ' Parameters left over from earlier calls are dropped here. CustomProperties is reset so
        ' that GetProp reads the custom set of this document afresh.
        GlobalDLM.clearSQLParams()
        CustomProperties = Nothing

        ' ThisDoc supplies the base checksum, the watched-folder test and the real name used to
        ' build the list of entries.
        Dim ThisDoc As Configuration.MyFileClass = Doc.FileName
        Configuration.Dbg("Info", "SaveDocToDB " & ThisDoc.FullName)

        If Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals).Length = 0 Then
            MsgBox(trans.Late(814, "Das zu überwachende Verzeichnis ist nicht definiert."), MsgBoxStyle.Exclamation, trans.Late(815, "Kein überwachtes Verzeichnis"))
            Exit Sub
        End If

        If Not ThisDoc.IsWatched Then
            Configuration.Err("[DB:SaveDocToDB]" & ThisDoc.FullName & " liegt außerhalb des zu überwachenden Verzeichnisses")
            Exit Sub
        End If

        ' The stored DocID is looked up by the document's base checksum, and the result of
        ' SQLExecute with mode 2 is taken as a Guid.
        GlobalDLM.SQLParam(Tables(0), _
                               DFN(FieldIDs.FileChecksum), ThisDoc.BaseChecksum)

        Dim Guid As Guid = GlobalDLM.SQLExecute("SELECT " & DFN(FieldIDs.DocID) & " FROM " & Tables(0).Name & _
                                              String.Format(" WHERE {0} = @{0}", DFN(FieldIDs.FileChecksum)), 2, "DLM_SE")
        Dim updateCommand As String
        ' When the lookup brings back no stored ID, this is a first save: an insert command is
        ' built and a fresh Guid is generated.
        If Guid = Nothing Or Guid.ToString = "00000000-0000-0000-0000-000000000000" Then
            updateCommand = GlobalDLM.CreateInsertCommandText(Tables(0))
            Guid = Guid.NewGuid
        Else
            ' With PreserveGuid the rows keep their DocID. The WHERE clause of the update matches
            ' the FileChecksum parameter, which the loop below sets to each entry's own checksum
            ' before executing.
            If PreserveGuid Then
                updateCommand = GlobalDLM.CreateUpdateCommandText(Tables(0)) & _
                                String.Format(" WHERE {0} = @{0}", DFN(FieldIDs.FileChecksum))
            Else
                ' Without PreserveGuid, LIKE with the base checksum plus a trailing wildcard
                ' deletes every row whose checksum starts with the base checksum, and the document
                ' is then inserted again under a new Guid. The loop later overwrites the pattern
                ' parameter with each entry's real checksum.
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileChecksum), ThisDoc.BaseChecksum + "%")
                updateCommand = "DELETE FROM " & Tables(0).Name & _
                                String.Format(" WHERE {0} LIKE @{0}", DFN(FieldIDs.FileChecksum))

                GlobalDLM.SQLExecute(updateCommand, 1, "DLM_SE")

                updateCommand = GlobalDLM.CreateInsertCommandText(Tables(0))
                Guid = Guid.NewGuid
            End If

        End If
        ' The first entry is the document itself. For an assembly family, each member follows
        ' as "name!member" with its own new Guid. With PreserveGuid a member keeps the Guid
        ' already stored for its checksum. Add throws if a member name repeats.
        Dim IDs As New Dictionary(Of String, Guid) From {{ThisDoc.RealName, Guid}}
        ' Family members are expanded only for assembly and weldment assembly documents that are
        ' themselves a member and belong to a file family by document. Every other document
        ' produces a single entry.
        If (Doc.SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument _
            Or Doc.SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument) Then
            If ThisDoc.IsMember Then
                Dim seAssDoc As SolidEdgeAssembly.AssemblyDocument = Doc.SEDocument
                If seAssDoc.IsFileFamilyByDocument Then
                    For Each seAFM As SolidEdgeAssembly.AssemblyFamilyMember In seAssDoc.AssemblyFamilyMembers
                        Dim MemberID As Guid = Guid.NewGuid
                        If PreserveGuid Then
                            ' To keep a member's ID, the row is looked up by the checksum of the
                            ' name!member file. When that lookup yields a stored ID, it replaces
                            ' the fresh Guid.
                            Dim MemberFile As New Configuration.MyFileClass(ThisDoc.RealName & "!" & seAFM.MemberName, Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals), False)
                            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileChecksum), MemberFile.Checksum)
                            Dim OldID As Guid = GlobalDLM.SQLExecute("SELECT " & DFN(FieldIDs.DocID) & " FROM " & Tables(0).Name & _
                                                  String.Format(" WHERE {0} = @{0}", DFN(FieldIDs.FileChecksum)), 2, "DLM_SE")
                            If OldID <> Guid.Empty Then
                                MemberID = OldID
                            End If
                        End If
                        IDs.Add(ThisDoc.RealName & "!" & seAFM.MemberName, MemberID)
                    Next
                End If
            End If
        End If

        ' Each entry gets its own row in Tables(0), property rows in Tables(1) and link rows.
        ' Properties, FOP status and links are read from Doc for every entry, so members carry the
        ' master document's values and links.
        For Each FileName As String In IDs.Keys
            Dim ThisFile = New Configuration.MyFileClass(FileName, Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals), False)

            ' CustomProperties must be Nothing before the field loop, so that the first custom-set
            ' field read through GetProp fills the cache again for this entry.
            CustomProperties = Nothing


            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.DocID), IDs.Item(FileName))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.Changed), Now)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.Changer), GlobalDLM.UserName)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.DocFilename), ThisFile.FileNameWithMember)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.DocExtension), ThisFile.Extension)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.DocPathAndName), ThisFile.FullName)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileChecksum), ThisFile.Checksum)
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileLevel0), ThisFile.Ebene(0))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileLevel1), ThisFile.Ebene(1))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileLevel2), ThisFile.Ebene(2))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileLevel3), ThisFile.Ebene(3))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FileLevel4), ThisFile.Ebene(4))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.SavedVersion), Doc.SEDocument.CreatedVersion.Split(".")(0))
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.IntVersion), SEVersion)

            ' This stays FopStatusUnknown (0) except for a part document with family members, which gets FOPMasterDocument (2).
            ' Sync part documents are not checked.
            Dim FOPStatus As RevisionManager.DocFOPStatus = RevisionManager.DocFOPStatus.FopStatusUnknown
            If Doc.SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igPartDocument Then
                Dim PartDoc As SolidEdgePart.PartDocument = Doc.SEDocument
                If PartDoc.FamilyMembers.Count > 0 Then
                    FOPStatus = RevisionManager.DocFOPStatus.FOPMasterDocument
                End If
            End If
            GlobalDLM.SQLParam(Tables(0), DFN(FieldIDs.FOPStatus), FOPStatus)

            ' Each SEPropertyField column is read through GetProp and staged under its own name.
            ' GetProp also fills CustomProperties and removes from it each custom property that
            ' maps to a column, so what remains after this loop is written to Tables(1) below.
            For Each Field As FieldSpec In Tables(0).Fields
                If TypeOf Field Is SEPropertyField Then
                    Dim SEPField As SEPropertyField = Field
                    Dim val = GetProp(Doc, SEPField)
                    GlobalDLM.SQLParam(Tables(0), _
                       SEPField.Name, val)
                End If
            Next

            ' updateCommand is built once before the loop and reused for every entry; only the
            ' staged parameters change between entries.
            GlobalDLM.SQLExecute(updateCommand, 1, "DLM_SE")


            ' An update keeps the DocID, so the entry's old property rows in Tables(1) are deleted
            ' first and then rewritten from the current leftovers.
            If PreserveGuid Then
                GlobalDLM.SQLParam(Tables(1), _
                                   DFN(FieldIDs.DocID), IDs.Item(FileName))
                GlobalDLM.SQLExecute(String.Format("DELETE FROM " & Tables(1).Name & " WHERE {0} = @{0}", DFN(FieldIDs.DocID)), 1, "DLM_SE")

            End If

            If CustomProperties IsNot Nothing Then
                ' Each leftover custom property becomes one Tables(1) row. Every cBenWert column
                ' is set to DBNull except the one at the index whose cBenType equals the
                ' property's ID, which receives the value. For example, an ID equal to cBenType(2)
                ' puts the value into cBenWert(2) only.
                For Each prop As KeyValuePair(Of String, SEFileProperty) In CustomProperties

                    GlobalDLM.SQLParam(Tables(1), _
                                       DFN(FieldIDs.DocID), IDs.Item(FileName))
                    GlobalDLM.SQLParam(Tables(1), _
                                           "Name", prop.Key)
                    For i = 0 To DLM.cBenType.Length - 1
                        If Not DLM.cBenType(i) = prop.Value.ID Then
                            GlobalDLM.SQLParam(Tables(1), _
                                                   DLM.cBenWert(i), DBNull.Value)
                            Continue For
                        End If
                        GlobalDLM.SQLParam(Tables(1), _
                                               DLM.cBenWert(i), prop.Value.Value)
                    Next
                    GlobalDLM.SQLParam(Tables(1), _
                                               "Type", prop.Value.ID)
                    Dim insertCommand = GlobalDLM.CreateInsertCommandText(Tables(1))
                    GlobalDLM.SQLParam(Tables(1), _
                                    DFN(FieldIDs.Changed), Now)


                    GlobalDLM.SQLExecute(insertCommand, 1, "DLM_SE")


                Next
            End If
            ' Links is rebuilt for each entry, and external variable links are collected first
            ' with LinkType 5. AddLink keeps the type of a path's first entry, so a file found
            ' both as an external link and as an occurrence is stored with type 5.
            Links = New Dictionary(Of String, Integer())

            ParentDirectoryName = ThisFile.Path
            LinkType = 5
            AddExternalLinks(Doc.SEDocument)

            ' The document type picks the collector and the target table: part and sheet metal
            ' types go to Tables(4), drafts to Tables(3), and assembly and weldment types to
            ' Tables(2). Unknown documents write no link rows, although their external links stay
            ' in Links for SaveXLS.
            Select Case Doc.SEDocument.Type
                Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
                    GetPartLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(4), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    GetDraftLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(3), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument
                    GetAssemblyLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(2), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
                    GetSheetMetalLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(4), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
                Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument
                    GetWeldmentLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(2), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument
                    GetAssemblyLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(2), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument
                    GetPartLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(4), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument
                    GetSheetMetalLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(4), IDs.Item(FileName))
                Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument
                    GetAssemblyLinks(Doc.SEDocument)
                    DoInsert(DLM.Tables(2), IDs.Item(FileName))
            End Select

        Next

        ' SaveXLS runs once after the loop, so it sees only the Links of the last entry.
        ' LastDBChange is stamped after all rows are written.
        SaveXLS()
        GlobalDLM.LastDBChange = Now

    End Sub

    ''' <summary>
    ''' SaveReservationToDB inserts a row for a watched file under a new Guid, with the current user
    ''' as changer and author, the designation dummy, empty revision and subject, and status 0. The
    ''' insert text is built from the parameters staged here rather than from the table's field
    ''' list.
    ''' </summary>
    Friend Sub SaveReservationToDB(ByVal PathAndName As String)
        Configuration.Dbg("Info", "Reserving " & PathAndName)

        If Not IsDataAvailable() Then
            Exit Sub
        End If

        GlobalDLM.clearSQLParams()

        If Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals).Length = 0 Then
            MsgBox(trans.Late(814, "Das zu überwachende Verzeichnis ist nicht definiert."), MsgBoxStyle.Exclamation, trans.Late(815, "Kein überwachtes Verzeichnis"))
            Exit Sub
        End If

        ' Datei-Pfad abgleichen (d.h.: bei Zugriff über Netzlaufwerko.ä. auf UNC-Pfade normieren)
        Dim ThisFile = New Configuration.MyFileClass(PathAndName, Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals), False)
        If Not ThisFile.IsWatched Then
            Configuration.Err(PathAndName & " liegt außerhalb des zu überwachenden Verzeichnisses")
            Exit Sub
        End If

        ' Lock machen!
        GlobalDLM.SQLParam(Tables(0), _
                               DFN(FieldIDs.DocID), Guid.NewGuid)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.Changed), Now)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.Changer), GlobalDLM.UserName)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocFilename), ThisFile.FileNameWithMember)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocExtension), ThisFile.Extension)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocPathAndName), ThisFile.FullName)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileChecksum), ThisFile.Checksum)
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileLevel0), ThisFile.Ebene(0))
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileLevel1), ThisFile.Ebene(1))
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileLevel2), ThisFile.Ebene(2))
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileLevel3), ThisFile.Ebene(3))
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.FileLevel4), ThisFile.Ebene(4))

        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DokBez), "dummy")
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocRevision), "")
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocSubject), "")
        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocStatus), 0)


        GlobalDLM.SQLParam(Tables(0), _
                           DFN(FieldIDs.DocAuthor), GlobalDLM.UserName)

        Dim insertCommand = GlobalDLM.CreateInsertCommandFromSQLParams(Tables(0))

        GlobalDLM.SQLExecute(insertCommand, 1, "DLM_SE")

    End Sub


    ''' <summary>
    ''' GetProp reads the value for one property column from Doc and converts it to the column's SQL
    ''' type. Fields of the set at index 0 of SEPropertySetNames are served from the
    ''' CustomProperties cache, and fields of other sets are read by name or numeric ID. A missing
    ''' set or property leaves DBNull, which the conversion at the end keeps or replaces depending
    ''' on the column type.
    ''' </summary>
    Private Function GetProp(doc As FFDocument, DF As SEPropertyField) As Object
        Dim props As SolidEdgeFramework.PropertySets = doc.SEDocument.Properties
        Dim SetNameText As String = SEPropertySetNames(DF.SEProperty.SetNameId)
        Dim SEPropertyID As Object = DF.SEProperty.ID

        Dim val As Object = DBNull.Value

        Dim SetName As Boolean = False
        ' For .asm files the General set is not searched, so SetName stays False and each General
        ' field reaches the conversion as DBNull. A DateTime column then stays DBNull, and an
        ' NVarChar column gets empty text.
        If SetNameText.Equals(SEPropertySetNames(SEPropertySetIDs.General)) And doc.FileName.Extension.Equals(".asm") Then
        Else
            For Each set1 As SolidEdgeFramework.Properties In props
                Dim a As String
                ' Reading a set's name can throw. Such a set is treated as unnamed and never
                ' matches.
                Try
                    a = set1.Name
                Catch ex As Exception
                    a = ""
                End Try
                If a.Equals(SetNameText) Then
                    SetName = True
                    Exit For
                End If
            Next
        End If
        If SetName Then

            If SetNameText.Equals(SEPropertySetNames(0)) Then
                Dim key As String
                ' The cache is built on the first custom-set field of an entry. Each property
                ' whose value's runtime type equals an entry of cBenTypes is stored under its name
                ' with the matching cBenType code. Properties with no name, with a Nothing value,
                ' with an unmatched type or with a repeated name are dropped, either by the empty
                ' Catch or because no Add is reached.
                If CustomProperties Is Nothing Then
                    CustomProperties = New Dictionary(Of String, SEFileProperty)
                    Dim cprops As SolidEdgeFramework.Properties = Nothing
                    cprops = props.Item(SetNameText)


                    For Each pp As SolidEdgeFramework.Property In cprops
                        Try
                            Dim newProp As SEFileProperty
                            newProp.Value = pp.Value
                            If Not pp.Name Is Nothing Then
                                newProp.Name = pp.Name
                                newProp.Value = pp.Value
                                For test = 0 To DLM.cBenType.Length - 1
                                    If pp.Value.GetType Is DLM.cBenTypes(test) Then
                                        newProp.ID = DLM.cBenType(test)
                                        CustomProperties.Add(newProp.Name, newProp)
                                        Exit For
                                    End If
                                Next
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                End If

                ' hier muss die eactuelle Bencode-Property gefunden werden
                key = CStr(SEPropertyID)
                ' A key equal to one of the ten ApplicationDefinedPropertyNState field names is
                ' replaced by the custom property name configured for that state. For example, the
                ' field for ApplicationDefinedProperty3State reads the property named by
                ' BenutzerDefState3Text.
                If key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty1State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefStateText)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty2State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState2Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty3State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState3Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty4State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState4Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty5State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState5Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty6State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState6Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty7State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState7Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty8State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState8Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty9State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState9Text)
                ElseIf key.Equals(DLM.DFN(FieldIDs.ApplicationDefinedProperty10State)) Then
                    key = Config.AsString(Configuration.ConfigItem.BenutzerDefState10Text)
                End If
                ' A found property is removed after it is read, so it is not also written as a
                ' leftover row in Tables(1). A second field mapped to the same name then gets
                ' DBNull.
                If CustomProperties.ContainsKey(key) Then

                    val = CustomProperties.Item(key).Value
                    CustomProperties.Remove(key)
                End If
            Else
                Dim seprop As SolidEdgeFramework.Property = Nothing
                Dim seprops As SolidEdgeFramework.Properties = props.Item(SetNameText)
                ' A String ID selects the property by name; any other ID is converted to Integer
                ' for PropertyByID. If the ID lookup fails, SEForiegnKeyState returns DBNull,
                ' while every other field raises an exception that propagates out of SaveDocToDB.
                If TypeOf SEPropertyID Is String Then
                    seprop = seprops.Item(SEPropertyID)
                Else
                    Try
                        seprop = seprops.PropertyByID(CInt(SEPropertyID))
                    Catch ex As Exception
                        If DF.FieldID = FieldIDs.SEForiegnKeyState Then
                            Return DBNull.Value
                        End If
                        Throw New Exception("illegal FieldID")
                    End Try
                End If
                ' A property that is missing or has no value is logged as set name and ID, and val
                ' stays DBNull.
                If Not IsNothing(seprop) AndAlso Not IsNothing(seprop.Value) Then
                    val = seprop.Value
                Else
                    Configuration.Err(seprops.Name & ":" & CStr(SEPropertyID))
                End If
            End If
        End If


        ' Bit and Int keep DBNull and turn unconvertible values into False and 0. Float turns
        ' unconvertible values into DBNull. Char, Decimal and Image values pass through unchanged.
        Select Case DF.SqlDBType
            Case SqlDbType.NVarChar
                ' Non-string values become their ToString text, and DBNull becomes empty text, so
                ' NVarChar columns are never given DBNull.
                If TypeOf (val) IsNot String Then
                    If val Is DBNull.Value Then
                        val = ""
                    Else
                        val = val.ToString
                    End If
                End If
            Case SqlDbType.Bit
                If Not val Is DBNull.Value Then
                    Try
                        val = CBool(val)
                    Catch ex As Exception
                        val = False
                    End Try
                End If
            Case SqlDbType.Int
                If Not val Is DBNull.Value Then
                    Try
                        val = CInt(val)
                    Catch ex As Exception
                        val = 0
                    End Try
                End If
            ' DateTime accepts only values that IsDate recognises. Years before 1753, the lower
            ' bound of the SQL Server datetime type, also become DBNull.
            Case SqlDbType.DateTime
                If IsDate(val) Then
                    If CDate(val).Year < 1753 Then
                        val = DBNull.Value
                    End If
                Else
                    val = DBNull.Value
                End If
            Case SqlDbType.Float

                If Not val Is DBNull.Value Then
                    Try
                        val = CDbl(val)
                    Catch ex As Exception
                        val = DBNull.Value
                    End Try
                End If
            Case SqlDbType.Char
            Case SqlDbType.Decimal
            Case SqlDbType.Image
        End Select
        Return val

    End Function
    ''' <summary>
    ''' Maps a link path onto the spelling of the watched folders. A path that already starts with a
    ''' watched folder is returned as it is; this test is case-sensitive. Otherwise, the first
    ''' alternate spelling in replaceFolders that starts the path, compared case-insensitively, is
    ''' swapped for its watched folder. For example, with watched W:\cad and alternate \\srv\cad,
    ''' \\SRV\cad\a.par becomes W:\cad\a.par.
    ''' </summary>
    Private Function ReplaceWithWatched(l As String) As String
        For idx As Integer = 0 To replaceFolders.Length - 1
            If l.StartsWith(watchedFolders(idx)) Then
                Return l
            End If
        Next
        For idx As Integer = 0 To replaceFolders.Length - 1

            If l.ToLower.StartsWith(replaceFolders(idx).ToLower) Then
                Return watchedFolders(idx) + l.Substring(replaceFolders(idx).Length)
            End If
        Next
        Configuration.Dbg("Info", "no replace of " + l + " not watched, perhaps missing")
        Return l
    End Function
    ''' <summary>
    ''' DoInsert writes one row per collected link into Table for docId. Each row holds the file
    ''' name, the mapped path, the checksum of that path, the count from index 0 and the link type
    ''' from index 1. SQL Server error 2627, a primary key or unique constraint violation, is
    ''' ignored so a colliding row is skipped; other SQL errors propagate.
    ''' </summary>
    Private Sub DoInsert(Table As TableSpec, docId As Guid)
        For Each lnk As KeyValuePair(Of String, Integer()) In Links
            Dim LinkName As String = ReplaceWithWatched(lnk.Key)
            Dim insertComanndText = GlobalDLM.CreateInsertCommandText(Table)
            GlobalDLM.SQLParam(Table, _
              DFN(FieldIDs.DocID), docId)
            GlobalDLM.SQLParam(Table, _
                               "LinkDateiname", System.IO.Path.GetFileName(LinkName))
            GlobalDLM.SQLParam(Table, _
                              "LinkPathAndName", LinkName)
            GlobalDLM.SQLParam(Table, _
                               DFN(FieldIDs.FileChecksum), DLM.Checksum(LinkName))
            GlobalDLM.SQLParam(Table, _
                               "Anzahl", lnk.Value(0))
            GlobalDLM.SQLParam(Table, _
                               "LinkTyp", lnk.Value(1))
            GlobalDLM.SQLParam(Table, _
                                  DFN(FieldIDs.Changed), Now)
            Try
                GlobalDLM.SQLExecute(insertComanndText, 1, "DLM_SE")
            Catch e1 As SqlClient.SqlException
                If e1.Number = 2627 Then
                Else
                    Throw e1
                End If
            End Try

        Next
    End Sub
    ''' <summary>
    ''' For each linked .xls or .xlsx file, SaveXLS inserts a Tables(0) row under a new Guid. The
    ''' version and FOP columns are set to -1, and the property columns get neutral values.
    ''' Duplicate-key errors 2601 and 2627 are ignored, which leaves rows that already exist
    ''' untouched.
    ''' </summary>
    Private Sub SaveXLS()
        Dim updateCommand As String

        '----------------------------------------------------------------------------------------------------------
        ' Excel-Dateien in die FFFiles packen, soweit nicht bereits indiziert 
        '----------------------------------------------------------------------------------------------------------

        For Each Entry As KeyValuePair(Of String, Integer()) In Links
            Dim File As New Configuration.MyFileClass(Entry.Key, Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals), False)
            If File.Extension.Equals(".xls") Or File.Extension.Equals(".xlsx") Then
                Dim Checksum As Guid = Guid.NewGuid

                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.DocID), Checksum)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.Changed), Now)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.Changer), GlobalDLM.UserName)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.DocFilename), File.FileNameWithMember)
                GlobalDLM.SQLParam(Tables(0), _
                                    DFN(FieldIDs.DokBez), File.FileNameWithoutExtension)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.DocExtension), File.Extension)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.DocPathAndName), File.FullName)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileChecksum), File.Checksum)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileLevel0), File.Ebene(0))
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileLevel1), File.Ebene(1))
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileLevel2), File.Ebene(2))
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileLevel3), File.Ebene(3))
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FileLevel4), File.Ebene(4))
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.SavedVersion), -1)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.IntVersion), -1)
                GlobalDLM.SQLParam(Tables(0), _
                                   DFN(FieldIDs.FOPStatus), -1)

                Dim FileDate As New IO.FileInfo(File.FullName)
                ' DokBez is skipped so the file name staged above is kept. The other property
                ' columns get fillers by SQL type: empty text, 0, 0.0, or True for Bit. DateTime
                ' columns get the file's creation or last write time for those two fields and Now
                ' for the rest.
                For Each Field As FieldSpec In Tables(0).Fields
                    If Field.FieldID = FieldIDs.DokBez Then
                        Continue For
                    End If
                    If TypeOf Field Is SEPropertyField Then
                        Dim SEPField As SEPropertyField = Field
                        If SEPField.SqlDBType = SqlDbType.NVarChar Then
                            GlobalDLM.SQLParam(Tables(0), _
                             SEPField.Name, "")
                        ElseIf SEPField.SqlDBType = SqlDbType.DateTime Then
                            Dim FileDateTime As DateTime = Now
                            If SEPField.FieldID = FieldIDs.CreationTime Then
                                FileDateTime = FileDate.CreationTime
                            End If
                            If SEPField.FieldID = FieldIDs.LastSaveTime Then
                                FileDateTime = FileDate.LastWriteTime
                            End If
                            ' Timestamps before 1753 cannot be stored in a SQL Server datetime
                            ' column, so Now is used instead.
                            If FileDateTime.Year < 1753 Then
                                FileDateTime = Now
                            End If

                            GlobalDLM.SQLParam(Tables(0), _
                            SEPField.Name, FileDateTime)
                        ElseIf SEPField.SqlDBType = SqlDbType.Int Then
                            GlobalDLM.SQLParam(Tables(0), _
                            SEPField.Name, 0)

                        ElseIf SEPField.SqlDBType = SqlDbType.Bit Then
                            GlobalDLM.SQLParam(Tables(0), _
                            SEPField.Name, True)
                        ElseIf SEPField.SqlDBType = SqlDbType.Float Then
                            GlobalDLM.SQLParam(Tables(0), _
                            SEPField.Name, 0.0)
                        Else
                            GlobalDLM.SQLParam(Tables(0), _
                            SEPField.Name, "")
                        End If

                    End If
                Next
                updateCommand = GlobalDLM.CreateInsertCommandText(Tables(0))

                Try
                    GlobalDLM.SQLExecute(updateCommand, 1, "DLM_SE")
                Catch e As SqlClient.SqlException
                    If e.Number = 2601 Or _
                         e.Number = 2627 Then
                    Else
                        Throw e
                    End If
                End Try


            End If
        Next
    End Sub

    ''' <summary>
    ''' Links maps a linked file path to a two-element array. Index 0 is the accumulated count, and
    ''' index 1 is the LinkType in effect when the path was first added.
    ''' </summary>
    Private Links As Dictionary(Of String, Integer())
    ''' <summary>
    ''' Callers set ParentDirectoryName and LinkType before calling AddLink, which reads them.
    ''' LinkType is changed between groups of links.
    ''' </summary>
    Private ParentDirectoryName As String
    Private LinkType As Integer
    ''' <summary>
    ''' AddLink adds a link to Links, or raises its count by Anz when the path is already there;
    ''' Nothing is ignored. A link whose file name also exists in ParentDirectoryName is redirected
    ''' there. For example, D:\old\bolt.par with parent folder W:\cad and an existing
    ''' W:\cad\bolt.par is recorded as W:\cad\bolt.par. For a family-member link the base file gets
    ''' an entry as well, and doCount False stops an existing base entry from being counted again.
    ''' </summary>
    Private Sub AddLink(ByVal orgLinkName As String, Optional Anz As Integer = 1, Optional doCount As Boolean = True)

        If orgLinkName IsNot Nothing Then
            Dim LinkName = orgLinkName

            ' Check, ob die Datei oder link ein Member ist: Dann abschneiden!
            Dim tmpLinkName = DLM.RemoveMemberName(LinkName)

            ' Check, ob die File denn ein Smart-Family des Assys am selben Ort ist 
            Dim fname = IO.Path.GetFileName(tmpLinkName)
            Dim tmpParentName = IO.Path.Combine(ParentDirectoryName, fname)
            If Not tmpParentName.Equals(tmpLinkName) AndAlso IO.File.Exists(tmpParentName) Then
                LinkName = IO.Path.Combine(ParentDirectoryName, IO.Path.GetFileName(LinkName))
            End If

            '-----------------------------------------
            '------------- initialize linkinfo
            '-----------------------------------------
            Dim linkInfo(1) As Integer
            ' The count array is taken out, raised and added back, and the link type stored first
            ' is kept.
            If Links.ContainsKey(LinkName) Then
                linkInfo = Links.Item(LinkName)
                Links.Remove(LinkName)
                linkInfo(0) = linkInfo(0) + Anz
                Links.Add(LinkName, linkInfo)
            Else
                linkInfo(0) = Anz
                linkInfo(1) = LinkType
                Links.Add(LinkName, linkInfo)
            End If

            '-----------------------------------------
            '------------- Handle families
            '-----------------------------------------
            If DLM.isMember(LinkName) Then
                LinkName = DLM.RemoveMemberName(LinkName)

                Dim linkInfo2(1) As Integer
                If Links.ContainsKey(LinkName) Then

                    If doCount Then
                        linkInfo2 = Links.Item(LinkName)
                        Links.Remove(LinkName)
                        linkInfo2(0) = linkInfo2(0) + Anz
                        Links.Add(LinkName, linkInfo2)
                    End If
                Else
                    linkInfo2(0) = Anz
                    linkInfo2(1) = LinkType
                    Links.Add(LinkName, linkInfo2)
                End If
            End If

        End If

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------
    '   Liest alle Links einer Zeichnung
    '---------------------------------------------------------------------------------------------------------------------------------
    Private Sub GetDraftLinks(D As SolidEdgeDraft.DraftDocument)
        ' Each model link of a drawing adds its file with LinkType 1. A model referenced by two
        ' links therefore ends with a count of 2.
        LinkType = 1
        For Each ML As SolidEdgeDraft.ModelLink In D.ModelLinks
            Dim ordLinkName = ML.FileName
            AddLink(ordLinkName)
        Next
    End Sub
    ''' <summary>
    ''' Part links are collected in groups with distinct LinkType values: family members 2,
    ''' interpart links 4 (set inside AddInterpartLinks), copied parts 3 and copy constructions 5.
    ''' Copied parts and constructions are added with doCount False. Errors while reading them are
    ''' swallowed, and links found up to that point stay in Links.
    ''' </summary>
    Private Sub GetPartLinks(P As SolidEdgePart.PartDocument)
        LinkType = 2
        For Each fam As SolidEdgePart.FamilyMember In P.FamilyMembers
            AddLink(fam.Name)
        Next

        AddInterpartLinks(P)

        LinkType = 3
        Try
            If P.Models.Count > 0 Then
                For Each Model As SolidEdgePart.Model In P.Models
                    If Model.CopiedParts.Count > 0 Then
                        For Each CopiedPart As SolidEdgePart.CopiedPart In Model.CopiedParts
                            AddLink(CopiedPart.FileName, , False)
                        Next
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        LinkType = 5
        Try
            If P.Constructions.Count > 0 Then
                Dim copycons As SolidEdgePart.CopyConstructions = P.Constructions.CopyConstructions
                If copycons.Count > 0 Then
                    For Each CC As SolidEdgePart.CopyConstruction In copycons
                        AddLink(CC.FileName, , False)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Weldment models are added with LinkType 1, followed by interpart links with LinkType 4.
    ''' </summary>
    Private Sub GetWeldmentLinks(W As SolidEdgePart.WeldmentDocument)
        LinkType = 1
        For Each wMod As SolidEdgePart.WeldmentModel In W.WeldmentModels
            AddLink(wMod.FileName)
        Next

        AddInterpartLinks(W)

    End Sub
    ''' <summary>
    ''' Sheet metal links follow the grouping of GetPartLinks, except that family members get
    ''' LinkType 1 instead of 2.
    ''' </summary>
    Private Sub GetSheetMetalLinks(S As SolidEdgePart.SheetMetalDocument)
        LinkType = 1
        For Each fam As SolidEdgePart.FamilyMember In S.FamilyMembers
            AddLink(fam.Name)
        Next

        AddInterpartLinks(S)

        LinkType = 3
        Try
            If S.Models.Count > 0 Then
                For Each Model As SolidEdgePart.Model In S.Models
                    If Model.CopiedParts.Count > 0 Then
                        For Each CP As SolidEdgePart.CopiedPart In Model.CopiedParts
                            AddLink(CP.FileName, , False)
                        Next
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        LinkType = 5
        Try
            If S.Constructions.Count > 0 Then
                Dim copycons As SolidEdgePart.CopyConstructions = S.Constructions.CopyConstructions
                If copycons.Count > 0 Then
                    For Each CC As SolidEdgePart.CopyConstruction In copycons
                        AddLink(CC.FileName, , False)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------
    '   Liest alle Links einer Baugruppe
    '---------------------------------------------------------------------------------------------------------------------------------
    Private Sub GetAssemblyLinks(A As SolidEdgeAssembly.AssemblyDocument)
        ' Every occurrence adds its file with LinkType 1, so a part placed three times is counted
        ' 3. Interpart links follow with LinkType 4.
        LinkType = 1
        For Each Occurrence As SolidEdgeAssembly.Occurrence In A.Occurrences
            AddLink(Occurrence.OccurrenceFileName)
        Next
        AddInterpartLinks(A)
        If A.WeldmentAssembly Then

        End If

    End Sub
    ''' <summary>
    ''' For part and sheet metal documents only, opens the file through the Revision Manager COM
    ''' server and adds each linked document with its occurrence count as LinkType 5. The server is
    ''' created on first use and kept in oRevManager. If it cannot be created, a message is shown,
    ''' no links are added, and a later call tries again.
    ''' </summary>
    Private Sub AddRevisionmanagerLinks(SEDocument As SolidEdgeFramework.SolidEdgeDocument)
        Select Case SEDocument.Type
            Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
            Case SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument
            Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
            Case SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument
            Case Else
                Exit Sub
        End Select
        LinkType = 5

        If oRevManager Is Nothing Then
            Try
                oRevManager = New RevisionManager.Application
            Catch ex As Exception
                MsgBox(String.Format(trans.Late(598, "Das COM-Objekt 'RevisionManager.Application' konnte nicht erstellt werden. {1}Meldung:{1} {0}{1}{1} " & _
                                                trans.Late(599, "Möglicherweise ist Solid Edge nicht richtig installiert, oder der Revisionmanager nicht geladen. ") & _
                                                trans.Late(600, "Es können keine Dokumente zur Datenbank hinzugefügt werden.")), _
                                     ex.Message, Configuration.neueZeile), MsgBoxStyle.Critical, "Fataler Fehler")
                Exit Sub
            End Try
        End If

        Dim DocFullName As String = SEDocument.FullName
        Dim RevDoc As RevisionManager.Document = oRevManager.Open(DocFullName)
        Dim LinkedDocs As RevisionManager.LinkedDocuments = RevDoc.LinkedDocuments
        Dim RevLinks As New Dictionary(Of String, Integer())
        Dim DocDirectory As String = IO.Path.GetDirectoryName(DocFullName)
        For Each LinkedDoc As RevisionManager.Document In LinkedDocs
            Dim LinkName As String = LinkedDoc.FullName
            AddLink(LinkName, LinkedDoc.Occurrences)
        Next
    End Sub
    ''' <summary>
    ''' Sets LinkType 4 and asks the document, through its type-specific interface, whether it has
    ''' interpart links; the child path of each link is then added. Drafts add nothing. Other types
    ''' try the generic interface and give up silently if that fails. Links are read with a 1-based
    ''' index up to Count, and an error partway through keeps the links already added.
    ''' </summary>
    Private Sub AddInterpartLinks(SEDocument As SolidEdgeFramework.SolidEdgeDocument)
        LinkType = 4

        ' Links zu anderen Datein hinzufügen
        Dim HasInterpartLinks As Boolean = False
        Dim ipls As SolidEdgeFramework.InterpartLinks = Nothing
        If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument Then
            ' Is there interpart link info?
            Dim SEDocuments As SolidEdgeAssembly.AssemblyDocument = SEDocument
            SEDocuments.HasInterpartLinks(HasInterpartLinks)
            If HasInterpartLinks Then
                ipls = SEDocuments.InterpartLinks
            End If

        Else
            If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igPartDocument Then ' Is there interpart link info?
                Dim SEDocuments As SolidEdgePart.PartDocument = SEDocument
                SEDocuments.HasInterpartLinks(HasInterpartLinks)
                If HasInterpartLinks Then
                    ipls = SEDocuments.InterpartLinks
                End If
            Else
                If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument Then
                    Dim SEDocuments As SolidEdgePart.SheetMetalDocument = SEDocument
                    SEDocuments.HasInterpartLinks(HasInterpartLinks)
                    If HasInterpartLinks Then
                        ipls = SEDocuments.InterpartLinks
                    End If
                Else
                    If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument Then
                        Dim SEDocuments As SolidEdgePart.WeldmentDocument = SEDocument
                        SEDocuments.HasInterpartLinks(HasInterpartLinks)
                        If HasInterpartLinks Then
                            ipls = SEDocuments.InterpartLinks
                        End If
                    Else
                        If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then
                            Exit Sub
                        Else
                            Try
                                SEDocument.HasInterpartLinks(HasInterpartLinks)
                                If HasInterpartLinks Then
                                    ipls = SEDocument.InterpartLinks
                                End If
                            Catch ex As Exception
                                Exit Sub
                            End Try
                        End If
                    End If
                End If
            End If
        End If


        If HasInterpartLinks Then
            Try

                Dim LinkCount As Integer = ipls.Count
                For LinkIndex As Integer = 1 To LinkCount
                    Dim ipl As SolidEdgeFramework.InterpartLink = ipls.Item(LinkIndex)

                    Dim ParentDocumentPathName As String = Nothing
                    Dim ChildDocumentPathName As String = Nothing

                    ipl.GetInfo(ParentDocumentPathName, ChildDocumentPathName)
                    AddLink(ChildDocumentPathName)
                Next
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Adds files referenced from the document's variables in two ways. A variable that reports an
    ''' external link adds its linked document. A formula whose apostrophe-split first part is
    ''' exactly @ adds its second part; for example, @'W:\cad\base.par'!Length splits into @,
    ''' W:\cad\base.par and !Length, and adds W:\cad\base.par. LinkType stays as the caller set it,
    ''' and failing HasExternalLink calls are logged and treated as no link.
    ''' </summary>
    Private Sub AddExternalLinks(SEDocument As SolidEdgeFramework.SolidEdgeDocument)

        Dim vbs As SolidEdgeFramework.Variables = SEDocument.Variables
        If vbs.Count > 0 Then
            For Each vb As SolidEdgeFramework.variable In vbs
                Dim hasExternalLink As Boolean
                Try
                    vb.HasExternalLink(hasExternalLink)
                Catch ex As Exception
                    Configuration.Err("[addExternalLinks:HasExternalLink] " & SEDocument.FullName & " " & ex.Message)
                    hasExternalLink = False
                End Try

                If hasExternalLink Then
                    Dim LinkFullDocumentName As String = Nothing
                    Dim LinkVariableName As String = Nothing

                    vb.GetExternalLinkInfo(LinkFullDocumentName, LinkVariableName)
                    AddLink(LinkFullDocumentName)
                End If
            Next
        End If

        Dim vlist As SolidEdgeFramework.VariableList = vbs.Query("*")
        For Each vkey In vlist
            Dim vname As String = vbs.GetName(vkey)
            Dim vValue As String = vbs.GetFormula(vname)
            If vValue.Length > 0 Then
                Dim vParts() As String = vValue.Split("'".ToCharArray)
                If vParts(0).Equals("@") Then
                    AddLink(vParts(1))
                End If
            End If
        Next

    End Sub

#Region "FuncsHelpers"
    '---------------------------------------------------------------------------------------------------------------------------------
    '   Mapping Doctypes
    '---------------------------------------------------------------------------------------------------------------------------------
    Friend Function GetExtensionFromDocumentTypeConstants(ByVal Type As SolidEdgeFramework.DocumentTypeConstants) As String
        ' Synchronous and weldment assembly types share the extension of their ordinary
        ' counterparts, so the mapping cannot be reversed to a single type. Unknown and unlisted
        ' types get no extension.
        Select Case Type
            Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
                Return ".par"
            Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                Return ".dft"
            Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument
                Return ".asm"
            Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
                Return ".psm"
            Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
                Return ""
            Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument
                Return ".pwd"
            Case SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument
                Return ".asm"
            Case SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument
                Return ".par"
            Case SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument
                Return ".psm"
            Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument
                Return ".asm"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Weldment documents are grouped with the assemblies as Geraet here, while
    ''' IsMechanicalModelingTypeFromDocumentTypeConstants counts them as mechanical modeling. Drafts
    ''' are Zeichnung, and any other type is Unknown.
    ''' </summary>
    Friend Function GetKatTypeFromDocumentTypeConstants(ByVal Type As SolidEdgeFramework.DocumentTypeConstants) As Configuration.KatType
        Try
            Select Case Type
                Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument, _
                        SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument, SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument, _
                        SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument
                    Return Configuration.KatType.Geraet
                Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument, _
                        SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument, SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument, _
                        SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument
                    Return Configuration.KatType.Bauteil
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    Return Configuration.KatType.Zeichnung
                Case Else
                    Return Configuration.KatType.Unknown
            End Select
        Catch
            Return Configuration.KatType.Unknown
        End Try

    End Function

    ''' <summary>
    ''' Returns True for part, weldment and sheet metal documents, including the synchronous part
    ''' and sheet metal types. All assembly types and drafts give False.
    ''' </summary>
    Friend Function IsMechanicalModelingTypeFromDocumentTypeConstants(ByVal Type As SolidEdgeFramework.DocumentTypeConstants) As Boolean
        Try
            If Type = SolidEdgeFramework.DocumentTypeConstants.igPartDocument Or _
                    Type = SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument Or _
                    Type = SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument Or _
                    Type = SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument Or _
                    Type = SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns a DataTable named TableName holding the Tables(12) rows whose Name equals TableName.
    ''' When Erweiterung is not empty, the rows named TableName plus Erweiterung are appended to the
    ''' same table. For example, Kat with _x yields the rows for Kat followed by those for Kat_x.
    ''' </summary>
    Public Function FuellenEigenschaftsTabelle(ByVal TableName As String, Erweiterung As String) As DataTable
        Dim KatTable As New DataTable(TableName)
        GlobalDLM.SQLParam(Tables(12), _
                           "Name", TableName)
        Dim SqlText As String = "SELECT * FROM " & Tables(12).Name _
            & String.Format(" WHERE {0} = @{0}", "Name")

        CType(GlobalDLM.SQLExecute(SqlText, 5, "DLM_SE"), SqlClient.SqlDataAdapter).Fill(KatTable)
        If Erweiterung.Length > 0 Then
            GlobalDLM.SQLParam(Tables(12), _
                           "Name", TableName & Erweiterung)
            CType(GlobalDLM.SQLExecute(SqlText, 5, "DLM_SE"), SqlClient.SqlDataAdapter).Fill(KatTable)
        End If


        Return KatTable
    End Function
#End Region

#Region "OpenCloseReporting"
    ''' <summary>
    ''' Records in Tables(6) that the current user has the file open on this machine, with its
    ''' display name, real name and time. Error 2627 is ignored, so a row colliding with an existing
    ''' key is left as it was; other SQL errors propagate.
    ''' </summary>
    Friend Sub SetFileIsOpened(ByVal f As Configuration.MyFileClass)
        If Not IsDataAvailable() Then
            Exit Sub
        End If
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "Dateiname", f.FileName)
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "filename", f.RealName)
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "Rechner", System.Environment.MachineName)
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "Anwender", GlobalDLM.UserName)
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "EintragDB", Now())
        Dim SQL = GlobalDLM.CreateInsertCommandText(DLM.Tables(6))
        Try

            GlobalDLM.SQLExecute(SQL, 1, "DLM_SE")
            Exit Sub
        Catch e As SqlClient.SqlException
            If e.Number = 2627 Then
            Else
                Throw e
            End If
        End Try
    End Sub
    ''' <summary>
    ''' SetFileIsClosed deletes the open-file rows for this real file name on this machine. Errors
    ''' from the delete are swallowed.
    ''' </summary>
    Friend Sub SetFileIsClosed(ByVal f As Configuration.MyFileClass)
        If Not IsDataAvailable() Then
            Exit Sub
        End If
        GlobalDLM.SQLParam(DLM.Tables(6), _
                           "filename", f.RealName)
        GlobalDLM.SQLParam(DLM.Tables(6), _
                                           "Rechner", System.Environment.MachineName)
        Dim SQL = "DELETE FROM " & Tables(6).Name & String.Format(" WHERE {0} = @{0} AND {1} = @{1}", "filename", "Rechner")
        Try

            GlobalDLM.SQLExecute(SQL, 1, "DLM_SE")
            Exit Sub
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Deletes every open-file row recorded for this machine, whatever the user or file. Errors
    ''' from the delete are swallowed.
    ''' </summary>
    Friend Sub SetAllFilesAreClosed()
        If Not IsDataAvailable() Then
            Exit Sub
        End If
        GlobalDLM.SQLParam(DLM.Tables(6), _
                           "Rechner", System.Environment.MachineName)
        Dim SQL = "DELETE FROM " & Tables(6).Name & String.Format(" WHERE {0} = @{0}", "Rechner")
        Try

            GlobalDLM.SQLExecute(SQL, 1, "DLM_SE")
            Exit Sub
        Catch

        End Try

    End Sub
#End Region

    '--------------------------------------------------------------------------------------------------------------------------------------------
    ' Classes which was needed in SE
    '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "Classes"
    ''' <summary>
    ''' Holds one stored revision of a document designation. ToString gives the revision followed by
    ''' file name, article number and title in parentheses; for example, B (bolt.par/4711/Bolt).
    ''' </summary>
    Public Class Revision

        Private _DokuBez As String
        Private _RevBez As String
        Private _Filename As String
        Private _Artikelnummer As String
        Private _Titel As String
        Public Sub New(DokuBez As String, RevBez As String, Filename As String, Artikelnummer As String, Titel As String)
            _DokuBez = DokuBez
            _RevBez = RevBez
            _Filename = Filename
            _Artikelnummer = Artikelnummer
            _Titel = Titel
        End Sub
        Public Overloads Overrides Function ToString() As String
            Return String.Format("{1} ({2}/{3}/{4})", _DokuBez, _RevBez, IO.Path.GetFileName(_Filename), _Artikelnummer, _Titel, Configuration.neueZeile)
        End Function
        ''' <summary>
        ''' Builds a text from the designation, a release text and the revision, then file
        ''' name/article number and the title on separate lines. The release text is the configured
        ''' dokudatamsg. When that setting is empty, the Solid Edge release code is used, or a dash
        ''' if the code cannot be read. For example, D1, release X, revision B, bolt.par, 4711 and
        ''' Bolt give D1XB, then bolt.par/4711, then Bolt.
        ''' </summary>
        Public Function Description() As String
            Dim sd As Object = Nothing
            Dim de As String = DB.Config.AsString(Configuration.ConfigItem.dokudatamsg)
            If de.Length = 0 Then
                Try
                    DB.seApp.GetGlobalParameter(SolidEdgeFramework.ApplicationGlobalConstants.seApplicationGlobalReleaseCode, sd)
                    If sd IsNot Nothing Then
                        de = CStr(sd)
                    Else
                        de = "-"
                    End If
                Catch ex As Exception
                    de = "-"
                End Try
            End If


            Return String.Format("{0}{6}{1}{5}{2}/{3}{5}{4}", _DokuBez, _RevBez, IO.Path.GetFileName(_Filename), _Artikelnummer, _Titel, Configuration.neueZeile, de)
        End Function
        Public ReadOnly Property DokuBez As String
            Get
                Return _DokuBez
            End Get
        End Property
        Public ReadOnly Property RevBez As String
            Get
                Return _RevBez
            End Get
        End Property
        Public ReadOnly Property Filename As String
            Get
                Return _Filename
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Holds one link of a document: its current path, its designation, the revisions found for it
    ''' and the occurrence object it came from. SelectedLink is the only settable member and starts
    ''' as Nothing.
    ''' </summary>
    Public Class Link
        Private _DokuBez As String
        Private _Revisions As List(Of Revision)
        Private _CurrentLink As String
        Private _Occurrence As Object
        Private _SelectedLink As String
        Public Sub New(CurrentLink As String, DokuBez As String, Revisions As List(Of Revision), Occurrence As Object)
            _DokuBez = DokuBez
            _Revisions = Revisions
            _CurrentLink = CurrentLink
            _Occurrence = Occurrence
        End Sub
        Public ReadOnly Property Occurrence() As Object
            Get
                Return _Occurrence
            End Get
        End Property

        Public Property SelectedLink As String
            Get
                Return _SelectedLink
            End Get
            Set(param As String)
                _SelectedLink = param
            End Set
        End Property
        Public ReadOnly Property Revisions As List(Of Revision)
            Get
                Return _Revisions
            End Get
        End Property
        Public ReadOnly Property DokuBez As String
            Get
                Return _DokuBez
            End Get
        End Property
        Public ReadOnly Property CurrentLink As String
            Get
                Return _CurrentLink
            End Get
        End Property
    End Class
#End Region

    ''' <summary>
    ''' PerfTimings stores start times keyed by ID. PerfEnd logs the time elapsed since the matching
    ''' PerfBegin, followed by s.
    ''' </summary>
    Private PerfTimings As New Hashtable
    Private Sub PerfBegin(ByVal Id As String)
        PerfTimings(Id) = Now
    End Sub
    Private Sub PerfEnd(ByVal Id As String, ByVal s As String)
        Dim Zeit As TimeSpan = Now.Subtract(CDate(PerfTimings(Id)))
        Configuration.Dbg("Info", Id & ": " & Zeit.ToString & s)
    End Sub

    Friend MetaDaten As MetadatenForm = Nothing
    Friend PflichtfelderTabellen As New Dictionary(Of String, DataTable)

    ''' <summary>
    ''' SEFileProperty is one cached custom property. ID is the cBenType code chosen from the
    ''' value's runtime type, and it selects which cBenWert column holds the value in Tables(1).
    ''' </summary>
    Public Structure SEFileProperty
        Public Name As String
        Public Value As Object
        Public ID As Integer
    End Structure
    ''' <summary>
    ''' CustomProperties is the cache of an entry's custom set, and it stays Nothing until GetProp
    ''' first reads a custom-set field. Mapped fields drain it, and SaveDocToDB writes whatever is
    ''' left.
    ''' </summary>
    Private CustomProperties As Dictionary(Of String, SEFileProperty) = Nothing

#Region "SuchenMetadatenRevisionen"
    ''' <summary>
    ''' Returns the Tables(0) rows with the given designation and extension as Revision objects. A
    ''' designation of two characters or fewer, or no configured server, gives an empty list. A read
    ''' error is logged and the rows read so far are returned. Once the query has run, the reader is
    ''' closed and mode 6 is executed in every case.
    ''' </summary>
    Public Function FindRevisions(DokuBez As String, Typ As String) As List(Of Revision)
        Dim Revisions As New List(Of Revision)
        If DokuBez.Length <= 2 Then Return Revisions
        If Not IsDataAvailable() Then
            Return Revisions
        End If
        Dim SelText As String = ""

        Dim SQL As String = String.Format("SELECT {1}, {3}, {4}, {5} FROM " & Tables(0).Name & " WHERE {0} = @{0}" _
                                          & " AND (NOT {0} LIKE '')" _
                                           & " AND {2} = @{2}", _
                                          DFN(FieldIDs.DokBez), _
                                          DFN(FieldIDs.DocPathAndName), _
                                          DFN(FieldIDs.DocExtension), DFN(FieldIDs.DocRevision), DFN(FieldIDs.DocArtikelNummer), DFN(FieldIDs.DocTitel))
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(FieldIDs.DokBez), DokuBez)
        GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(FieldIDs.DocExtension), Typ)
        Dim reader As SqlClient.SqlDataReader = GlobalDLM.SQLExecute(SQL, 3, "DLM_SE")
        Try
            While reader.Read()
                Revisions.Add(New Revision(DokuBez, reader(DLM.DFN(FieldIDs.DocRevision)).ToString, reader(DLM.DFN(FieldIDs.DocPathAndName)).ToString, reader(DLM.DFN(FieldIDs.DocArtikelNummer)).ToString, reader(DLM.DFN(FieldIDs.DocTitel)).ToString))
            End While
        Catch ex As Exception
            Configuration.Err(ex.ToString)
        Finally
            reader.Close()
            GlobalDLM.SQLExecute("", 6, "DLM_SE")
        End Try

        Return Revisions
    End Function

    ''' <summary>
    ''' Returns a string array indexed by field and row, holding revision, formatted revision date,
    ''' article number and title, ordered by revision. An empty designation returns a 4 by 0 array
    ''' at once. Query errors are shown in an exception box, and the rows read up to then are still
    ''' returned.
    ''' </summary>
    Friend Function GetAllRevisionsFromDB(ByVal sDokuBez As String, sTyp As String) As String(,)
        Dim Felder As New ArrayList
        If sDokuBez.Length = 0 Then
            Dim EmptyArray(3, -1) As String
            Return EmptyArray
        End If
        Dim sSQL As String

        Dim reader As SqlClient.SqlDataReader
        Try

            sSQL = String.Format("SELECT {0}, {2}, {3}, {4} FROM " & Tables(0).Name _
                                     & " WHERE {5} = @{5} AND {1} = @{1} ORDER BY {0}", DFN(FieldIDs.DocRevision), DFN(FieldIDs.DocExtension), DFN(FieldIDs.RevDate), DFN(FieldIDs.RevArtikelNummer), DFN(FieldIDs.RevTitel), DFN(FieldIDs.DokBez))

            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(FieldIDs.DokBez), sDokuBez)
            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(FieldIDs.DocExtension), sTyp)
            reader = GlobalDLM.SQLExecute(sSQL, 3, "DLM_SE")
            Try
                While reader.Read()
                    Dim g1 As String = DLM.getString(reader(DLM.DFN(FieldIDs.DocRevision)), "")
                    Dim dauer As Date = DLM.getDate(reader(DLM.DFN(FieldIDs.RevDate)), Date.MinValue)
                    Dim g2 As String = (New FFDocument.SEPropType(dauer, Config.DokColumnByFieldID(FieldIDs.RevDate))).asString
                    Dim g3 As String = DLM.getString(reader(DLM.DFN(FieldIDs.RevArtikelNummer)), "")
                    Dim g4 As String = DLM.getString(reader(DLM.DFN(FieldIDs.RevTitel)), "")

                    Felder.Add(New String() {g1, g2, g3, g4})
                End While
            Finally
                reader.Close()
                GlobalDLM.SQLExecute("", 6, "DLM_SE")
            End Try

        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox("GetAllRevisionsFromDB", ex)
        End Try

        ' The array is indexed (field, row). For example, three rows read give
        ' FeldArray(3, 2): four fields for three revisions.
        Dim FeldArray(3, Felder.Count - 1) As String
        For i As Integer = 0 To Felder.Count - 1
            For e As Integer = 0 To 3
                FeldArray(e, i) = CType(Felder(i), String())(e)
            Next
        Next
        Return FeldArray
    End Function

    ''' <summary>
    ''' Reports whether a server is set up, and connects on the first call that finds one. Once
    ''' GlobalDLM.ServerName is set, later calls return True at once, so only the first successful
    ''' call loads the configuration, the catalogue tables and the folder arrays. Without a server
    ''' name in the registry the function returns False, showing a message only when Interactive is
    ''' True.
    ''' </summary>
    Friend Function IsDataAvailable(Optional Interactive As Boolean = False) As Boolean
        If Not GlobalDLM.ServerName Is Nothing Then
            Return True
        End If

        Server = Configuration.SQLServerNameOfRegistry

        trans = New Configuration.TranslationClass
        If Server Is Nothing Then
            If Interactive Then
                MsgBox(trans.Late(816, "Bitte wählen Sie zuerst den Datenbank Server mit FFPrep aus."), MsgBoxStyle.Exclamation, trans.Late(817, "Kein Server ausgewählt"))
            End If
            Return False
        End If

        ' If loading the configuration fails, ServerName is reset to Nothing so the next call
        ' starts over. A failed catalogue query only leaves its own table Nothing.
        Try
            GlobalDLM.ServerName = Server
            Config.Trans = trans
            Config.Load(GlobalDLM.LoginName)
            Config.Trans.Language = Config.AsString(Configuration.ConfigItem.Language)
            trans = Config.Trans

            Try

                KatAssemb = New DataTable
                CType(GlobalDLM.SQLExecute("SELECT * FROM " & Tables(7).Name, 5, "DLM_SE"), SqlClient.SqlDataAdapter).Fill(KatAssemb)
            Catch ex As Exception
                KatAssemb = Nothing
            End Try

            Try
                KatPart = New DataTable
                CType(GlobalDLM.SQLExecute("SELECT * FROM " & Tables(9).Name, 5, "DLM_SE"), SqlClient.SqlDataAdapter).Fill(KatPart)
            Catch ex As Exception
                KatPart = Nothing
            End Try

            Try
                KatDraft = New DataTable
                CType(GlobalDLM.SQLExecute("SELECT * FROM " & Tables(8).Name, 5, "DLM_SE"), SqlClient.SqlDataAdapter).Fill(KatDraft)
            Catch ex As Exception
                KatDraft = Nothing
            End Try
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(818, "Ausnahmefehler beim Laden der Daten vom Server."), ex)
            GlobalDLM.ServerName = Nothing
            Return False
        End Try

        Dim dirOfOriginals As String = Config.AsString(Configuration.ConfigItem.DirectoryOfOriginals)

        ' Both arrays are split from the same semicolon-separated list, so their indexes line up.
        ' For each watched folder, replaceFolders holds the NormalizeToLocal result of a UNC
        ' folder or the NormalizeToUNC result of any other, and ReplaceWithWatched uses these
        ' pairs.
        watchedFolders = dirOfOriginals.Split(";".ToCharArray)
        replaceFolders = dirOfOriginals.Split(";".ToCharArray)

        Dim msg As String = Nothing
        For i As Integer = 0 To watchedFolders.Length - 1
            Dim thisFile As New Configuration.MyFileClass(watchedFolders(i), dirOfOriginals, True)
            If thisFile.IsUnc Then
                replaceFolders(i) = thisFile.NormalizeToLocal
            Else
                replaceFolders(i) = thisFile.NormalizeToUNC
            End If
        Next
        Return True
    End Function
#End Region

    ''' <summary>
    ''' SEVersion is written to the IntVersion column of each entry saved by SaveDocToDB.
    ''' </summary>
    Friend SEVersion As Integer
    Friend watchedFolders() As String
    Friend replaceFolders() As String
    ''' <summary>
    ''' AddRevisionmanagerLinks creates oRevManager on first use and reuses it on later calls.
    ''' </summary>
    Private oRevManager As RevisionManager.Application
End Module
