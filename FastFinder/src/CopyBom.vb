' Copies a root document and every document it links to into a destination folder as a plain copy,
' a new revision or a new project, renaming each file and rewriting the copies' links, properties
' and database records. A caller sets the write-only settings (destination base, source row, mode,
' restrictions, selected files) and then calls DoIt. DoIt opens the root through the revision
' manager application and, when revision filtering is on, builds a Tree that marks which
' assemblies need a new revision. It then hands the root to Copy, which recurses through the links
' of each copy and records source-to-destination names in listOfCopiedFiles so that repeated links
' reuse the first copy. Drawings found on the way are queued and copied afterwards by CopyDraft,
' which relinks them to the already copied models, and collected side files are copied last.
' Finish quits the application object, and ProgressInfo reports every step.
Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.DLM

''' <summary>
''' One instance carries the state of a run: listOfCopiedFiles and listOfDraftsToCopy are created in
''' the constructor, and DoIt clears only ExternalFiles at its start, so a second DoIt on the same
''' instance still sees the first run's copied files.
''' </summary>
Public Class CopyBom

    ''' <summary>
    ''' The three CheckState values encode a Tree node's revision state: Checked means the database
    ''' holds a newer revision of the node, so its parent's link goes to that revision and the node
    ''' is not expanded; Unchecked means the node gets a new revision because a descendant changed;
    ''' Indeterminate means nothing changes.
    ''' </summary>
    Private Const hasNewerRevision As CheckState = CheckState.Checked
    Private Const createNewRevision As CheckState = CheckState.Unchecked
    Private Const hasNoNewRevision As CheckState = CheckState.Indeterminate

    ''' <summary>
    ''' The first argument is usually the indented source text and the second a status text starting
    ''' with " --&gt; "; both are free text for display only.
    ''' </summary>
    Public Event ProgressInfo(ByVal fromFileName As String, ByVal toFileName As String)

    ''' <summary>
    ''' A node of Tree; _key is assigned by Tree.AddNode and _parent holds the key of the parent
    ''' node, with 0 reserved for the root.
    ''' </summary>
    Private Class NodeData
        Public _key As Int32    ' Zeiger aufs eigene Element

        Public _parent As Int32 ' Schlüssel des Elternelements
        Public _NodeDataRow As DataRow ' Dokumenten-Datensatz

        Private _RevisionState As CheckState
        Property RevisionState() As CheckState
            Get
                Return Me._RevisionState
            End Get
            Set(ByVal value As CheckState)
                Me._RevisionState = value
            End Set
        End Property
        ''' <summary>
        ''' Filled only when CreateTree marks the node hasNewerRevision; it is the row that
        ''' GetRevisionState took as the newest revision.
        ''' </summary>
        Public _newestRevision As DataRow

        ''' <summary>
        ''' Builds the document name followed by the state label, which Copy puts into its progress
        ''' messages.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = Me._NodeDataRow(DFN(DLM.FieldIDs.Dokument)).ToString
            Select Case Me._RevisionState
                Case CheckState.Unchecked : s &= " createNewRevision"
                Case CheckState.Checked : s &= " hasNewRevision"
                Case Else : s &= " hasNoNewRevision"
            End Select
            Return s
        End Function

        Sub New(ByVal parent As Integer, ByVal child As DataRow, ByVal RevisionState As CheckState)
            Me._parent = parent
            Me._NodeDataRow = child
            Me._RevisionState = RevisionState
            Me._newestRevision = Nothing
        End Sub

        ''' <summary>
        ''' Works because Tree forces the root's _parent to 0 and AddNode hands out keys starting at
        ''' 1, so no real node ever has key 0.
        ''' </summary>
        Public ReadOnly Property IsRoot() As Boolean
            Get
                Return Me._parent = 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The dependency tree is built once in the constructor, depth first from the root. Afterwards
    ''' only NodesToChange is queried, through GetNodeToChange.
    ''' </summary>
    Private Class Tree
        ''' <summary>
        ''' Starts at 1 so that key 0 stays free to mean "no parent".
        ''' </summary>
        Private nextNodeKey As Int32 = 1

        ''' <summary>
        ''' Maps node keys to nodes while the tree is being built; MayAdd and
        ''' UpdateParentRevisionInfo walk parents through it.
        ''' </summary>
        Private nodes As Dictionary(Of Int32, NodeData)

        ''' <summary>
        ''' Keyed by the Dokument field text; holds only nodes whose state became Checked or
        ''' Unchecked, and a later node with the same document text replaces the earlier entry.
        ''' </summary>
        Private NodesToChange As Dictionary(Of String, NodeData)

        Sub New(ByVal root As NodeData)
            Me.nodes = New Dictionary(Of Int32, NodeData)
            Me.NodesToChange = New Dictionary(Of String, NodeData)

            ' The root is forced to parent 0 whatever the caller passed, so that IsRoot and the
            ' upward walks stop at it.
            root._parent = 0
            Me.AddNode(root)
            Me.CreateTree(root)
            ' The key map is dropped once the tree is built; MayAdd and UpdateParentRevisionInfo
            ' are only reached from the constructor, so nothing reads it later.
            Me.nodes = Nothing
        End Sub

        ''' <summary>
        ''' For each direct member of the parent's row, a new Indeterminate node is added unless its
        ''' document already sits on the path to the root. Its newest revision is then checked, the
        ''' change is propagated upward, and the node is registered and expanded unless it has a
        ''' newer revision.
        ''' </summary>
        Private Sub CreateTree(ByVal parent As NodeData)
            For Each DoksRow As DataRow In _ADO_DB.GetDirectMembers(parent._NodeDataRow, True)
                Dim node As NodeData = New NodeData(parent._key, DoksRow, CheckState.Indeterminate)
                Dim DocumentToAdd As String = DoksRow(DFN(DLM.FieldIDs.Dokument)).ToString

                ' The cycle guard only looks at ancestors, so the same document in two sibling
                ' branches is still added twice.
                If Me.MayAdd(DocumentToAdd, parent) Then
                    ' A non-Nothing result means another revision is newer than the one linked
                    ' here.
                    Dim neudok As DataRow = GetRevisionState(DoksRow)
                    If neudok IsNot Nothing Then
                        node.RevisionState = hasNewerRevision
                        node._newestRevision = neudok
                        If Me.NodesToChange.ContainsKey(DocumentToAdd) Then
                            Me.NodesToChange(DocumentToAdd) = node
                        Else
                            Me.NodesToChange.Add(DocumentToAdd, node)
                        End If
                    End If

                    ' Runs before AddNode because it only needs node._parent, which already holds
                    ' the parent's key; the node's own key is not used there.
                    Me.UpdateParentRevisionInfo(node)
                    Me.AddNode(node)
                    ' A node with a newer revision is replaced by that revision as a whole, so its
                    ' own members are not walked.
                    If node.RevisionState <> hasNewerRevision Then
                        Me.CreateTree(node)
                    End If
                End If
            Next DoksRow
        End Sub

        ''' <summary>
        ''' Walks up the ancestor chain comparing document texts. Example: for the path Root A, then
        ''' child B, a candidate A compares unequal with B, moves to A through B._parent, matches
        ''' and returns False.
        ''' </summary>
        Private Function MayAdd(ByVal DocumentToAdd As String, ByVal ancestor As NodeData) As Boolean
            Dim Vorfahr As String = ancestor._NodeDataRow(DFN(DLM.FieldIDs.Dokument)).ToString
            If Vorfahr.Equals(DocumentToAdd) Then
                Return False
            Else
                If ancestor.IsRoot Then
                    Return True
                Else
                    ' Recursion ends at the root, whose IsRoot is True, or at the first ancestor
                    ' with the same document.
                    Return Me.MayAdd(DocumentToAdd, Me.nodes.Item(ancestor._parent))
                End If
            End If
        End Function

        ''' <summary>
        ''' Propagates the need for a new revision upward. A child in state Checked or Unchecked
        ''' turns an Indeterminate parent into Unchecked, registers it and recurses to the
        ''' grandparent. The walk stops at a parent already Checked or Unchecked, since its
        ''' ancestors were handled then. Example: R links A, A links B, and B has a newer revision:
        ''' B is Checked, then A and R become Unchecked.
        ''' </summary>
        Private Sub UpdateParentRevisionInfo(ByVal theNodeData As NodeData)
            ' --- Eltern aktualisieren
            If theNodeData._parent <> 0 Then
                If theNodeData.RevisionState = hasNoNewRevision Then Exit Sub ' Das Kind hat keine neue Revision daher muss sie der Elternteil auch nicht ändern.

                ' The parent is always in the key map because CreateTree only expands nodes that
                ' were added to it.
                Dim parent As NodeData = Me.nodes.Item(theNodeData._parent)
                If parent.RevisionState = hasNoNewRevision Then
                    ' Eltern bisher ohne neue Revision, daher muss sie geändert werden
                    parent.RevisionState = createNewRevision
                    Dim ParentDocumentToAdd As String = parent._NodeDataRow(DFN(DLM.FieldIDs.Dokument)).ToString
                    If Me.NodesToChange.ContainsKey(ParentDocumentToAdd) Then
                        Me.NodesToChange.Item(ParentDocumentToAdd) = parent
                    Else
                        Me.NodesToChange.Add(ParentDocumentToAdd, parent)
                    End If
                    ' --- Grosseltern aktualisieren
                    UpdateParentRevisionInfo(parent)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the newest revision row, or Nothing when there is nothing newer. It takes the
        ''' last row from GetRevisions as the newest. Example: rows with revisions A, B, C and this
        ''' row at B gives row C; this row at C, or a single row, gives Nothing.
        ''' </summary>
        Private Function GetRevisionState(ByVal DoksRow As DataRow) As DataRow
            Dim RevisionDataRows As DataRow() = _ADO_DB.GetRevisions(DoksRow)
            If RevisionDataRows.Length > 1 Then
                Dim NewestVersion As DataRow = RevisionDataRows(RevisionDataRows.Length - 1)
                Dim VersionNummer As String = NewestVersion(DFN(DLM.FieldIDs.Revision)).ToString
                Dim Bestandsnummer As String = DoksRow(DFN(DLM.FieldIDs.Revision)).ToString
                If Bestandsnummer.Equals(VersionNummer) Then
                    Return Nothing
                Else
                    Return NewestVersion
                End If
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Keys increase by one per node, so the order of keys follows the order in which nodes
        ''' were added.
        ''' </summary>
        Private Function AddNode(ByVal node As NodeData) As Integer
            Me.nodes.Add(Me.nextNodeKey, node)
            node._key = Me.nextNodeKey
            Me.nextNodeKey += 1
            Return node._key
        End Function

        ''' <summary>
        ''' Nothing means the document needs no change, and Copy then skips it.
        ''' </summary>
        Public Function GetNodeToChange(ByVal key As String) As NodeData
            Dim v As NodeData
            If Me.NodesToChange.TryGetValue(key, v) Then
                Return v
            Else
                Return Nothing
            End If
        End Function
    End Class

    ''' <summary>
    ''' Selects how names, revisions and properties of the copies are derived; the field default is
    ''' newProject.
    ''' </summary>
    Public Enum Possibilities As Byte
        copyProject
        reviseProject
        newProject
    End Enum

    ''' <summary>
    ''' Created in the constructor and used to open every source and destination document; Finish
    ''' quits it.
    ''' </summary>
    Private revisionManagerApplication As RevisionManager.Application
    ''' <summary>
    ''' A single property accessor shared by all files. Each use opens one file and closes it again
    ''' before Copy recurses or moves on, so only one file is open at any time.
    ''' </summary>
    Private seProperties As SEProperties
    Private gf As GenerateFileName

    Private db As SQL_Save

    ''' <summary>
    ''' Maps the lowercased source real name to the destination real name, without member. Copy and
    ''' GetNewNameOfModel use it both to skip repeated copies and to relink to the new name.
    ''' </summary>
    Private listOfCopiedFiles As Dictionary(Of String, String)
    ''' <summary>
    ''' Rows of drawings collected during the model walk; List.Contains compares row references, so
    ''' one row object is queued only once.
    ''' </summary>
    Private listOfDraftsToCopy As List(Of DataRow)

    Private workTree As Tree

    ''' <summary>
    ''' A failure in any step is shown in a box and swallowed, so the fields after the failing step
    ''' remain Nothing.
    ''' </summary>
    Sub New()
        Try
            revisionManagerApplication = New RevisionManager.Application()
            seProperties = New SEProperties
            gf = New GenerateFileName(Main.Config, Main.GlobalDLM)
            Dim dncfg As New FastFinderCommons.Configuration.DateinamenAssiConfigClass(Main.Config)
            db = New SQL_Save(revisionManagerApplication)
            listOfCopiedFiles = New Dictionary(Of String, String)
            listOfDraftsToCopy = New List(Of DataRow)
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Errors while quitting are ignored; the application reference is dropped only when Quit
    ''' succeeds.
    ''' </summary>
    Public Sub Finish()
        Try
            revisionManagerApplication.Quit()
            revisionManagerApplication = Nothing
        Catch ex As Exception

        Finally
        End Try
    End Sub
    WriteOnly Property Possibility() As Possibilities
        Set(ByVal value As Possibilities)
            Me._Possibility = value
        End Set
    End Property
    Private _Possibility As Possibilities = Possibilities.newProject

    Private _srcFileName As String

    ''' <summary>
    ''' Derives the source file name, project and base folder from the row. The source file is
    ''' normalized to the UNC or local form of the current _dstBasePath, so that GetDestinationPath
    ''' can compare path prefixes; the base path becomes the source file's folder.
    ''' </summary>
    WriteOnly Property SrcDocument() As DataRow
        Set(ByVal value As DataRow)
            Me._srcDocument = value
            Me._srcFileName = value(DFN(DLM.FieldIDs.Dokument)).ToString
            Me.__srcFileName = New FastFinderCommons.Configuration.MyFileClass(Me._srcFileName, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False)
            Me._srcProject = value(DFN(DLM.FieldIDs.Projekt)).ToString
            Dim aktuellbase As New FastFinderCommons.Configuration.MyFileClass(Me._dstBasePath, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True)        ' die aktuelle base muss normalisiert werden
            If aktuellbase.IsUnc Then
                Me.__srcFileName.NormalizeToUNC()
            Else
                Me.__srcFileName.NormalizeToLocal()
            End If
            Me._srcBasePath = Me.__srcFileName.Path
        End Set
    End Property
    ReadOnly Property SrcFileName() As String
        Get
            Return Me._srcFileName
        End Get
    End Property
    Private _srcDocument As DataRow
    Private __srcFileName As FastFinderCommons.Configuration.MyFileClass   ' das Datenbankfeld Dokument als Object
    ''' <summary>
    ''' The setter normalizes the given folder to the same UNC or local form as the destination
    ''' base, rebuilding _dstBase from _dstBasePath first.
    ''' </summary>
    Property SrcBasePath() As String
        Get
            Return Me._srcBasePath
        End Get
        Set(ByVal value As String)
            Dim srcbase As New FastFinderCommons.Configuration.MyFileClass(value, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True)
            Me._dstBase = New FastFinderCommons.Configuration.MyFileClass(Me._dstBasePath, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True)
            If Me._dstBase.IsUnc Then
                srcbase.NormalizeToUNC()
            Else
                srcbase.NormalizeToLocal()
            End If
            Me._srcBasePath = srcbase.Path
        End Set
    End Property
    Private _srcBasePath As String

    ReadOnly Property SrcProject() As String
        Get
            Return Me._srcProject
        End Get
    End Property
    Private _srcProject As String

    ''' <summary>
    ''' Nothing means an empty base, which makes GetDestinationPath keep the source folders. A real
    ''' value re-runs the SrcBasePath setter so the source base follows the new destination form,
    ''' whichever of the two was set first.
    ''' </summary>
    WriteOnly Property DstBasePath() As String
        Set(ByVal value As String)
            If value Is Nothing Then
                Me._dstBasePath = ""
                Me._dstBase = New FastFinderCommons.Configuration.MyFileClass("", Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True)
            Else
                Me._dstBasePath = value
                Me._dstBase = New FastFinderCommons.Configuration.MyFileClass(Me._dstBasePath, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True)
                If Me._srcBasePath IsNot Nothing Then ' einmal wird vorher Src gefüllt, dann wieder Dst
                    Me.SrcBasePath = Me._srcBasePath
                End If
            End If
        End Set
    End Property
    Private _dstBasePath As String = "Z:\Daten\VALRETIA_FFDemo\_autogen"
    Private _dstBase As FastFinderCommons.Configuration.MyFileClass

    ''' <summary>
    ''' When True, GetDestinationPath mirrors the folder below the source base under the destination
    ''' base; when False, every file goes straight into the base.
    ''' </summary>
    WriteOnly Property PreserveDirectoryStructure() As Boolean
        Set(ByVal value As Boolean)
            Me._preserveDirectoryStructure = value
        End Set
    End Property
    Private _preserveDirectoryStructure As Boolean = True
    WriteOnly Property RestrictToNewerRevisionExists() As Boolean
        Set(ByVal value As Boolean)
            Me._RestrictToNewerRevisionExists = value
        End Set
    End Property
    Private _RestrictToNewerRevisionExists As Boolean = False
    WriteOnly Property RestrictToProject() As Boolean
        Set(ByVal value As Boolean)
            Me._RestrictToProject = value
        End Set
    End Property
    Private _RestrictToProject As Boolean = False
    ''' <summary>
    ''' Besides the field, the value is saved to the configuration, and only written when it differs
    ''' from the stored one. RestrictToNotReleased below does the same.
    ''' </summary>
    WriteOnly Property RestrictToNotBaselined() As Boolean
        Set(ByVal value As Boolean)
            Me._RestrictToNotBaselined = value
            If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.KopierenNeueRevision_OhneFestgeschriebeneTeile) <> value Then
                Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.KopierenNeueRevision_OhneFestgeschriebeneTeile) = value
            End If
        End Set
    End Property
    Private _RestrictToNotBaselined As Boolean = True
    WriteOnly Property RestrictToNotReleased() As Boolean
        Set(ByVal value As Boolean)
            Me._RestrictToNotReleased = value
            If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.KopierenNeueRevision_OhneFreigegebeneTeile) <> value Then
                Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.KopierenNeueRevision_OhneFreigegebeneTeile) = value
            End If
        End Set
    End Property
    Private _RestrictToNotReleased As Boolean = False
    ''' <summary>
    ''' Stored as the normalized folder path, while the raw value is remembered as the last used
    ''' copy path. It has no default, and IsRestricted reads its Length, so it must be set before
    ''' DoIt.
    ''' </summary>
    Property RestrictToPath() As String
        Get
            Return Me._RestrictToPath
        End Get
        Set(ByVal value As String)
            Me._RestrictToPath = New FastFinderCommons.Configuration.MyFileClass(value, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), True).Path
            If Config.AsString(FastFinderCommons.Configuration.ConfigItem.LastUsedCopyPath) <> value Then
                Config.AsString(FastFinderCommons.Configuration.ConfigItem.LastUsedCopyPath) = value
            End If
        End Set
    End Property
    Private _RestrictToPath As String
    ''' <summary>
    ''' Unchecked discards all queued drawings, Indeterminate lets CopyDraft copy only the drawings
    ''' in OnlyTheseFiles, and Checked copies every queued drawing.
    ''' </summary>
    WriteOnly Property NoDrafts() As CheckState
        Set(ByVal value As CheckState)
            Me._noDrafts = value
        End Set
    End Property
    Private _noDrafts As CheckState
    ''' <summary>
    ''' The key is the lowercased real name resolved from each selected node's row. A repeated name
    ''' keeps the first entry, and an entry whose name cannot be resolved is skipped without a
    ''' message. An empty list gives an empty map, which Copy treats as no filter.
    ''' </summary>
    Friend WriteOnly Property OnlyTheseFiles() As List(Of Usage.NodeData)
        Set(ByVal value As List(Of Usage.NodeData))
            Me._onlyTheseFiles = New Dictionary(Of String, Usage.NodeData)
            ' Nur ausgewählte Dateien aus der Baugruppe übernehmen / Abbruch
            For Each selectedFile As Usage.NodeData In value
                Dim s As String = ""
                Try
                    s = New FastFinderCommons.Configuration.MyFileClass(selectedFile.DoksRow(DFN(DLM.FieldIDs.Dokument)).ToString, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False).RealName
                    If Not Me._onlyTheseFiles.ContainsKey(s.ToLower) Then Me._onlyTheseFiles.Add(s.ToLower, selectedFile)
                Catch ex As Exception

                End Try
            Next

        End Set
    End Property
    Private _onlyTheseFiles As Dictionary(Of String, Usage.NodeData)

    ''' <summary>
    ''' Read only in copyProject mode; True keeps the source properties and only reapplies the old
    ''' status.
    ''' </summary>
    WriteOnly Property KeepProperties() As Boolean
        Set(ByVal value As Boolean)
            Me._keepProperties = value
        End Set
    End Property

    WriteOnly Property DstProject() As String
        Set(ByVal value As String)
            Me._dstProject = value
        End Set
    End Property
    WriteOnly Property RevisionsText() As String
        Set(ByVal value As String)
            Me._RevisionsText = value
        End Set
    End Property
    Private _keepProperties As Boolean = False
    Private _dstProject As String = "dstProject"
    Private _RevisionsText As String = ""

    ''' <summary>
    ''' Maps a lowercased side file path to the destination folder it goes to; the first folder
    ''' found for a file wins.
    ''' </summary>
    Dim ExternalFiles As New Dictionary(Of String, String)
    Private _CopyExternalFiles As Boolean = False
    WriteOnly Property CopyExternalFiles As Boolean
        Set(value As Boolean)
            Me._CopyExternalFiles = value
        End Set
    End Property

    ''' <summary>
    ''' Runs one copy job and returns what Copy returned for the root: the destination name, or an
    ''' empty string when the root was skipped.
    ''' </summary>
    Friend Function DoIt() As String
        ExternalFiles.Clear()

        Dim topname As String = Me._srcFileName
        Dim level As String = ""
        Dim srcRevisionManagerDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(Me.__srcFileName.RealName)
        Dim src_doksrow = Me._srcDocument

        ' For a drawing, the drawing itself is queued and the first linked document with a model
        ' extension becomes the source. That way the model tree is copied first and the drawing is
        ' later relinked to it. If no such link is found, the drawing stays the source.
        If Me.__srcFileName.IsDraft Then
            Me.listOfDraftsToCopy.Add(Me._srcDocument)

            ' Neuesten Modellnamen aus Draft holen
            Dim linkedDocuments As RevisionManager.LinkedDocuments
            linkedDocuments = srcRevisionManagerDocument.LinkedDocuments
            If linkedDocuments IsNot Nothing Then
                Dim count As Integer = linkedDocuments.Count
                For i As Integer = 1 To count
                    Dim linkedDocumentName As String = CType(linkedDocuments(i), RevisionManager.Document).FullName
                    Try
                        Dim linkedDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(linkedDocumentName)
                        Dim ModellFileName As New FastFinderCommons.Configuration.MyFileClass(linkedDocument.FullName, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False)
                        If ModellFileName.IsSEExtension Then
                            ' The model's row is found through its checksum, as the drawing's own
                            ' row does not describe the model.
                            src_doksrow = _ADO_DB.FindRowByLinkColumn(ModellFileName.Checksum, DLM.FieldIDs.Checksum)
                            Me.CloseDocument(srcRevisionManagerDocument)
                            srcRevisionManagerDocument = linkedDocument
                            Me.__srcFileName = ModellFileName
                            Exit For
                        End If
                        Me.CloseDocument(linkedDocument)
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If

        ' The tree is built only when the filter is on, and Copy consults it only in reviseProject
        ' mode.
        If Me._RestrictToNewerRevisionExists Then Me.workTree = New Tree(New NodeData(0, src_doksrow, CheckState.Indeterminate))

        Dim s As String = Me.Copy(Nothing, level, srcRevisionManagerDocument, Me.__srcFileName, src_doksrow)

        ' Unchecked drops every queued drawing, including a root drawing queued above.
        If Me._noDrafts = CheckState.Unchecked Then Me.listOfDraftsToCopy.Clear()
        If Me.listOfDraftsToCopy.Count = 0 Then RaiseEvent ProgressInfo("", " keine Zeichnung zu kopieren.")

        ' Drawings are copied after all models so that GetNewNameOfModel finds their new names in
        ' listOfCopiedFiles; CopyDraft adds nothing to this list, so the loop does not change it.
        For Each drow As DataRow In Me.listOfDraftsToCopy
            CopyDraft(drow)
        Next

        Main.GlobalDLM.LastDBChange = Now


        ' Side files are copied last, overwriting a file of the same name in the target folder.
        For Each ExFile As KeyValuePair(Of String, String) In Me.ExternalFiles
            File.Copy(ExFile.Key, Path.Combine(ExFile.Value, Path.GetFileName(ExFile.Key)), True)
            RaiseEvent ProgressInfo(ExFile.Key, " --> " & ExFile.Value)
        Next

        Return s
    End Function

    ''' <summary>
    ''' Copies one file and recurses into the links of its copy. It returns the destination real
    ''' name, the source name when the file counts as already copied, the newest revision's name in
    ''' filtered revise mode, or an empty string when the file is skipped; the caller keeps the
    ''' original link on an empty result.
    ''' </summary>
    Private Function Copy(ByVal parentRow As DataRow, ByVal level As String, _
                          ByVal srcDocument As RevisionManager.Document, _
                          ByVal srcFileName As FastFinderCommons.Configuration.MyFileClass, _
                          Optional ByVal srcDoksRow As DataRow = Nothing) As String
        '
        ' Gibt den Name (Modelle) oder RelName (Zeichungen) als string zurück
        '
        ' Params:
        ' srcDoksRow: Datensatz aus SQL-Dok-Tabelle des Quelldokuments

        level &= " "

        ' A missing source file is only reported in the Else branch at the end.
        If srcFileName.Exists Then
            If srcDoksRow Is Nothing Then
                ' Wird gesetzt mit Start = TopName, aber wenn ich Modelle in Zeichnungen einfüge, brauche die noch nicht kopierten Modelle
                srcDoksRow = _ADO_DB.FindRowByLinkColumn(srcFileName.Checksum, DLM.FieldIDs.Checksum)
                If srcDoksRow Is Nothing Then
                    RaiseEvent ProgressInfo(level & srcFileName.RealName, Main.trans.Late(1064, " --> wurde schon kopiert"))
                    Return srcFileName.RealName
                End If
            End If

            ' – In einem Projekt darf eine Datei nur in einer Version je Revision vorkommen.
            ' – Mehrere Versionen in verschiedenen Projekten können in einer Baugruppe vorkommen.
            ' z.B. Tür im Projekt A in der Version 1,
            ' das gleiche Teil in der Version 2 in einem anderen Projekt B.
            If Me.IsRestricted(srcDoksRow, srcFileName) Then
                Me.CloseDocument(srcDocument)
                Return ""
            End If


            ' An empty selection means no filter here, unlike in CopyDraft.
            If Me._onlyTheseFiles IsNot Nothing AndAlso Me._onlyTheseFiles.Count > 0 Then
                If Not Me._onlyTheseFiles.ContainsKey(srcFileName.RealName.ToLower) Then
                    RaiseEvent ProgressInfo(level & srcFileName.RealName, Main.trans.Late(1063, " --> nicht markiert"))
                    Me.CloseDocument(srcDocument)
                    Return ""
                End If
            End If

            ' In filtered revise mode only documents registered in the tree are processed. A
            ' document with a newer revision is not copied, and its newest revision's name goes
            ' back so the parent links to it; a document marked for a new revision falls through
            ' and is copied.
            If Me._Possibility = Possibilities.reviseProject AndAlso Me._RestrictToNewerRevisionExists Then
                Dim searchedNode As NodeData = Me.workTree.GetNodeToChange(srcFileName.FullName)
                If searchedNode Is Nothing Then
                    Me.CloseDocument(srcDocument)
                    Return ""
                End If
                If searchedNode.RevisionState = hasNewerRevision Then
                    Dim newname As String = searchedNode._newestRevision(DFN(DLM.FieldIDs.Dokument)).ToString
                    RaiseEvent ProgressInfo(level & searchedNode.ToString, Main.trans.Late(1177, " --> hat neuere Revision ") & newname)
                    Me.CloseDocument(srcDocument)
                    Return newname
                ElseIf searchedNode.RevisionState = hasNoNewRevision Then
                    RaiseEvent ProgressInfo(level & searchedNode.ToString, Main.trans.Late(1178, " --> hat keine neue Revision"))
                    Me.CloseDocument(srcDocument)
                    Return ""
                End If
            End If

            ' Catches files reached again through another link after their first copy.
            If Me.listOfCopiedFiles.ContainsKey(srcFileName.RealName.ToLower) Then
                ' Datei wurde schon kopiert auf Grund einer Referenz
                RaiseEvent ProgressInfo(level & srcFileName.RealName, Main.trans.Late(1064, " --> wurde schon kopiert"))
                Return srcFileName.RealName
            End If

            ' Snapshot of the row's field values by field ID for the name generator. Additional
            ' fields are left out, and fields the row lacks are skipped by the empty Catch.
            Dim srcProperties As New Dictionary(Of DLM.FieldIDs, String)
            Dim f As DLM.FieldSpec
            For Each f In Tables(0).Fields
                Try
                    If TypeOf f Is DLM.AdditionalField Then
                        ' since adding these fields to SQL prepare to deal with that here  
                    Else
                        srcProperties.Add(f.FieldID, srcDoksRow(DFN(f.FieldID)).ToString)
                    End If
                Catch ex As Exception

                End Try
            Next


            ' The destination is assembled from folder, name without extension or member, and the
            ' source extension.
            Dim destinationProperties As Dictionary(Of String, String) = Me.GetDestinationValues(srcDocument, srcProperties, srcFileName)
            Dim destinationFileName As New FastFinderCommons.Configuration.MyFileClass(destinationProperties("DestinationPath"), destinationProperties("DestinationFileName"), destinationProperties("Extension"), Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase))

            ' Source and destination having the same name would make DeleteFile remove the source,
            ' so the file is skipped.
            If destinationFileName.RealName.Equals(srcFileName.RealName) Then
                ' Wenn die Datei zufällig in das selbe Verzeichniss kopiert werden soll, wird sie überspringen
                ' und auch nicht kopiert

                RaiseEvent ProgressInfo(level & srcFileName.RealName, Main.trans.Late(1065, " --> nicht kopiert (Quelle = Ziel)"))
                Return ""
            End If

            ' Creates the destination folder if it does not exist yet.
            destinationFileName.CreatePath()

            ' Copy external files in destination directory
            If Me._CopyExternalFiles Then Me.AddExternalFiles(srcFileName, destinationFileName.Path)

            ' änderungen am Quellcomponente, solange sie noch als Dokumentobjekt geöffnet sind
            Try
                ' In revise mode the DocNum chosen by GetDestinationValues is written back into
                ' the source while it is still open. Example: a DocNum "X" shorter than two
                ' characters is replaced by the file name, which then differs and is written.
                If Me._Possibility = Possibilities.reviseProject Then
                    If srcFileName.IsSEExtension Then
                        If Not srcDocument.DocNum.Equals(destinationProperties("DocNum")) Then
                            RaiseEvent ProgressInfo(level & "DocNum update", srcDocument.FullName)
                            If Me.seProperties.open(srcFileName.RealName, False) Then
                                Me.seProperties.write(DLM.FieldIDs.DocNumber, destinationProperties("DocNum"))
                                db.SaveSEFileInfosToDB(srcFileName, srcDocument, seProperties)
                                seProperties.close()
                            Else
                                RaiseEvent ProgressInfo(level & "Error DocNum update", srcDocument.FullName)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.seProperties.close()
                RaiseEvent ProgressInfo(level & srcDocument.FullName, "Can't update original DocNum ")
                FastFinderCommons.Configuration.Err("Can't update original DocNum " & srcDocument.FullName)
            End Try

            RaiseEvent ProgressInfo(level & srcFileName.FileNameWithMember, "")

            ' Taken before copying so that UpdatingTheNewFile can restore it when properties are
            ' kept.
            Dim ffdocStatus As SolidEdgeFramework.DocumentStatus = GetStatus(srcDocument, srcFileName)
            ' Removes an existing destination file, read-only or not, so the copy that follows can
            ' write to that name.
            DeleteFile(destinationFileName.RealName)
            RaiseEvent ProgressInfo(level & srcFileName.RealName, " --> " & destinationFileName.RealName)
            ' Model files are copied through the document object; other files through File.Copy,
            ' which does not overwrite, so the DeleteFile above is needed.
            If srcFileName.IsSEExtension Then
                srcDocument.Copy(destinationFileName.RealName)
            Else
                Try
                    File.Copy(srcFileName.RealName, destinationFileName.RealName)
                Catch ex As Exception
                    RaiseEvent ProgressInfo(level & "Error: " & ex.Message, srcFileName.RealName)
                    Me.CloseDocument(srcDocument)
                    Return ""
                End Try
            End If
            ' The source is closed before the copy is opened; a failing Close is ignored.
            Try
                srcDocument.Close()
            Catch
            Finally
            End Try


            ' Registered before the links are followed, so a link that leads back to this file
            ' resolves as already copied instead of recursing again.
            If Me.listOfCopiedFiles.ContainsKey(srcFileName.RealName.ToLower) = False Then
                Me.listOfCopiedFiles.Add(srcFileName.RealName.ToLower, destinationFileName.RealName)
            End If

            If destinationFileName.IsSEExtension Then
                ' ----- Modelle + Zeichung

                If (Me._Possibility = Possibilities.reviseProject And Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UseDocumentIDFromRevisionManager)) _
                    OrElse Me._Possibility = Possibilities.newProject Then
                    Me.db.SaveReservationToDB(destinationFileName)
                End If

                ' The links are rewritten on the copy, never on the source.
                Dim dstDoc As RevisionManager.Document = Me.revisionManagerApplication.Open(destinationFileName.RealName)

                Dim linkedDocuments As RevisionManager.LinkedDocuments
                linkedDocuments = dstDoc.LinkedDocuments
                If linkedDocuments IsNot Nothing Then
                    Dim count As Integer = linkedDocuments.Count
                    For i As Integer = 1 To count
                        Dim linkedDocument As RevisionManager.Document
                        linkedDocument = linkedDocuments(i)

                        Dim linkedFileName As New FastFinderCommons.Configuration.MyFileClass(linkedDocument.FullName, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False)
                        If linkedFileName.Exists Then
                            Dim NewFileNameWithoutMember As String
                            ' Found means this link's file was copied earlier, and its new name is
                            ' used.
                            If Me.listOfCopiedFiles.TryGetValue(linkedFileName.RealName.ToLower, NewFileNameWithoutMember) Then
                                RaiseEvent ProgressInfo(level & " " & linkedFileName.RealName, Main.trans.Late(1064, " --> wurde schon kopiert."))
                            Else
                                ' Wenn eine Datei mehrmals zur Bauteilliste zugefügt, nach der ersten Kopie ist sie nicht mehr im Listoffilestocopy, daher Überspringen und die Pfade im Dokument ersetzen
                                Dim linkedDoksRow As DataRow = _ADO_DB.FindRowByLinkColumn(linkedFileName.Checksum, DLM.FieldIDs.Checksum)
                                ' With no database row the link keeps the source name.
                                If linkedDoksRow Is Nothing Then
                                    NewFileNameWithoutMember = linkedFileName.RealName
                                    RaiseEvent ProgressInfo(level & " " & linkedFileName.RealName, Main.trans.Late(1064, " --> wurde schon kopiert."))
                                Else
                                    ' Recurses with this file's row as parent; Copy adds one space
                                    ' to level, so nested messages are indented one step further.
                                    If linkedFileName.IsSEExtension Then
                                        Dim LinkedSrcDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(linkedFileName.RealName)
                                        NewFileNameWithoutMember = Me.Copy(srcDoksRow, level, LinkedSrcDocument, linkedFileName, linkedDoksRow)
                                    Else
                                        Dim linkedSrcDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(linkedFileName.RealName)
                                        NewFileNameWithoutMember = Me.Copy(srcDoksRow, level, linkedSrcDocument, linkedFileName, linkedDoksRow)
                                    End If
                                End If
                            End If

                            ' A non-empty result becomes the new link, followed by the link's
                            ' original member part; an empty one leaves the link on its original
                            ' full name.
                            If NewFileNameWithoutMember.Length > 0 Then
                                linkedDocument.Replace(NewFileNameWithoutMember & linkedFileName.Member)
                            Else
                                linkedDocument.Replace(linkedFileName.FullName)
                            End If
                        Else
                            RaiseEvent ProgressInfo(level & " " & linkedDocument.FullName, " existiert nicht.")
                        End If
                        ' Keeps the window responsive while large assemblies are walked.
                        System.Windows.Forms.Application.DoEvents()
                    Next
                End If
                ' Persists all link replacements made in the loop.
                dstDoc.SaveAllLinks()

                ' Revision, mode-specific properties and the database record are written while the
                ' copy's properties are open; UpdatingTheNewFile depends on that open state.
                If Me.seProperties.open(destinationFileName.RealName, False) Then
                    Me.seProperties.write(DLM.FieldIDs.Revision, destinationProperties("Revision"))
                    Me.UpdatingTheNewFile(destinationProperties, ffdocStatus)
                    db.SaveSEFileInfosToDB(destinationFileName, dstDoc, seProperties)
                    Me.seProperties.close()
                Else
                    RaiseEvent ProgressInfo(level & "Error ", destinationFileName.RealName)
                End If

                Try
                    dstDoc.Close()
                Catch
                Finally
                End Try

                ' Drawings of the copied model are queued for DoIt; they are copied only after the
                ' whole model walk.
                If srcDoksRow IsNot Nothing Then
                    ' ----- Zeichnungsvarianten
                    For Each drow As DataRow In _ADO_DB.getDrafts(srcDoksRow)
                        If Not Me.listOfDraftsToCopy.Contains(drow) Then
                            Me.listOfDraftsToCopy.Add(drow)
                        End If
                    Next
                End If
            Else
                ' ----- Referenz
                If Not db.SaveNotSEFileInfosToDB(destinationFileName) Then
                    RaiseEvent ProgressInfo(level & "Error saving to DB ", destinationFileName.RealName)
                    Return ""
                End If
            End If

            Return destinationFileName.RealName

        Else
            RaiseEvent ProgressInfo(level & srcDocument.FullName, " existiert nicht.")
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Collects side files for the target folder. These are files in the source folder whose names
    ''' contain the source file's base name, other than the file itself. A file is left out when its
    ''' extension appears in the extension string; that test is on a substring, so a file without an
    ''' extension, whose extension is the empty string, is left out too. Example: for "Welle.par",
    ''' "Welle.pdf" and "Welle_alt.stp" are collected and "Welle.dft" is not. Errors are swallowed,
    ''' and the folder access bracket is always closed.
    ''' </summary>
    Private Sub AddExternalFiles(ByVal srcFileName As FastFinderCommons.Configuration.MyFileClass, ByVal targetPath As String)
        FastFinderCommons.Utils.FS.FolderAccessStarts()
        Try
            Dim srcpath As New DirectoryInfo(srcFileName.Path)
            Dim fliste As FileInfo() = srcpath.GetFiles("*" & srcFileName.FileNameWithoutExtension & "*")
            For Each fi As FileInfo In fliste
                If Not fi.Name.ToLower.Equals(srcFileName.RealName.ToLower) Then
                    If Not ".par.psm.pwd.asm.cfg.dft".Contains(Path.GetExtension(fi.Name).ToLower) Then
                        Dim thisfile As String = Path.Combine(fi.DirectoryName, fi.Name).ToLower
                        If Not Me.ExternalFiles.ContainsKey(thisfile) Then Me.ExternalFiles.Add(thisfile, targetPath)
                    End If
                End If
            Next fi
        Catch ex As Exception

        Finally
            FastFinderCommons.Utils.FS.FolderAccessEnds()
        End Try
    End Sub

    ''' <summary>
    ''' Copies one queued drawing without recursion. Its links are then pointed at models already
    ''' copied, and its properties and database record are updated as in Copy.
    ''' </summary>
    Private Sub CopyDraft(ByVal srcDoksRow As DataRow)
        Dim srcFileName As New FastFinderCommons.Configuration.MyFileClass(srcDoksRow(DFN(DLM.FieldIDs.Dokument)).ToString, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False)
        If Not srcFileName.Exists Then
            RaiseEvent ProgressInfo(srcFileName.RealName, " existiert nicht.")
            Exit Sub
        End If

        Dim srcRevisionManagerDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(srcFileName.RealName)
        If Me.IsRestricted(srcDoksRow, srcFileName) Then
            Me.CloseDocument(srcRevisionManagerDocument)
            Exit Sub
        End If

        ' With Indeterminate, only selected drawings are copied; an empty selection rejects every
        ' drawing, while a selection of Nothing applies no filter.
        If Me._noDrafts = CheckState.Indeterminate And Me._onlyTheseFiles IsNot Nothing Then
            If Me._onlyTheseFiles.Count = 0 OrElse Not Me._onlyTheseFiles.ContainsKey(srcFileName.RealName.ToLower) Then
                RaiseEvent ProgressInfo(srcFileName.RealName, Main.trans.Late(1063, " --> nicht markiert"))
                Me.CloseDocument(srcRevisionManagerDocument)
                Exit Sub
            End If
        End If

        Dim srcProperties As New Dictionary(Of DLM.FieldIDs, String)
        Dim f As DLM.FieldSpec
        For Each f In Tables(0).Fields
            Try
                If TypeOf f Is DLM.AdditionalField Then
                    ' since adding these fields to SQL prepare to deal with that here  
                Else
                    srcProperties.Add(f.FieldID, srcDoksRow(DFN(f.FieldID)).ToString)
                End If
            Catch ex As Exception

            End Try
        Next

        Dim destinationProperties As Dictionary(Of String, String) = Me.GetDestinationValues(srcRevisionManagerDocument, srcProperties, srcFileName)
        Dim destinationFileName As New FastFinderCommons.Configuration.MyFileClass(destinationProperties("DestinationPath"), destinationProperties("DestinationFileName"), destinationProperties("Extension"), Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase))
        If destinationFileName.RealName.Equals(srcFileName.RealName) Then
            RaiseEvent ProgressInfo(srcFileName.RealName, Main.trans.Late(1065, " --> nicht kopiert (Quelle = Ziel)"))
            Exit Sub
        End If

        destinationFileName.CreatePath()

        ' Copy external files in destination directory
        If Me._CopyExternalFiles Then Me.AddExternalFiles(srcFileName, destinationFileName.Path)

        ' änderungen am Quellcomponente, solange sie noch als Dokumentobjekt geöffnet sind
        Try
            ' Writes the new DocNum into the source drawing, as Copy does for models, but without
            ' a database save here.
            If Me._Possibility = Possibilities.reviseProject Then
                If Not srcRevisionManagerDocument.DocNum.Equals(destinationProperties("DocNum")) Then
                    If seProperties.open(srcRevisionManagerDocument.FullName, False) Then
                        seProperties.write(DLM.FieldIDs.DocNumber, destinationProperties("DocNum"))
                        seProperties.close()
                    Else
                        RaiseEvent ProgressInfo("Error DocNum update", srcRevisionManagerDocument.FullName)
                    End If
                End If
            End If
        Catch ex As Exception
            seProperties.close()
            RaiseEvent ProgressInfo(srcRevisionManagerDocument.FullName, "Can't update original DocNum ")
            FastFinderCommons.Configuration.Err("Can't update original DocNum " & srcRevisionManagerDocument.FullName)
        End Try

        ' GetStatus uses the file only for its extension test, so passing the destination name
        ' gives the same result as the source.
        Dim ffdocStatus As SolidEdgeFramework.DocumentStatus = GetStatus(srcRevisionManagerDocument, destinationFileName)
        DeleteFile(destinationFileName.RealName)
        RaiseEvent ProgressInfo(srcFileName.RealName, " --> " & destinationFileName.RealName)
        Dim copyResult As Integer = srcRevisionManagerDocument.Copy(destinationFileName.RealName)
        Try
            srcRevisionManagerDocument.Close()
        Catch
        Finally
        End Try


        Dim dstDoc As RevisionManager.Document = Me.revisionManagerApplication.Open(destinationFileName.RealName)

        Dim linkedDocuments As RevisionManager.LinkedDocuments = dstDoc.LinkedDocuments
        If linkedDocuments IsNot Nothing Then
            Dim count As Integer = linkedDocuments.Count
            For i As Integer = 1 To count
                Dim linkedDocument As RevisionManager.Document = linkedDocuments(i)
                ' Links to models that were not copied get an empty name and keep their original
                ' target.
                Dim newLinkedDocumentName As String = Me.GetNewNameOfModel(linkedDocument)
                If newLinkedDocumentName.Length > 0 Then
                    linkedDocument.Replace(newLinkedDocumentName)
                End If
            Next
        End If
        dstDoc.SaveAllLinks()
        System.Windows.Forms.Application.DoEvents()

        If seProperties.open(destinationFileName.RealName, False) Then
            seProperties.write(DLM.FieldIDs.Revision, destinationProperties("Revision"))
            UpdatingTheNewFile(destinationProperties, ffdocStatus)
            db.SaveSEFileInfosToDB(destinationFileName, dstDoc, seProperties)
            seProperties.close()
        Else
            RaiseEvent ProgressInfo(" Error ", destinationFileName.RealName)
        End If

        Try
            dstDoc.Close()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the drawing and returns the new name of its first link that was already copied, or an
    ''' empty string when there are no links or none was copied yet. GetDestinationValues uses this
    ''' to name a drawing after its model.
    ''' </summary>
    Private Function GetNewNameOfFirstModel(ByVal srcFileName As FastFinderCommons.Configuration.MyFileClass) As String
        Dim linkedDocument As RevisionManager.Document = Me.revisionManagerApplication.Open(srcFileName.RealName)
        Dim linkedDocuments As RevisionManager.LinkedDocuments = linkedDocument.LinkedDocuments
        If linkedDocuments IsNot Nothing Then
            Dim count As Integer = linkedDocuments.Count
            For i = 1 To count
                Dim linkedDoc As RevisionManager.Document = linkedDocuments(i)
                Try
                    linkedDocument.Close()
                Catch
                Finally
                End Try

                Dim s As String = GetNewNameOfModel(linkedDoc)
                If s.Length > 0 Then
                    Return s
                End If
            Next
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Opens the link only to resolve its full name, then closes it again. An empty string comes
    ''' back when opening fails or the file was not copied; otherwise the new name followed by the
    ''' link's member part.
    ''' </summary>
    Private Function GetNewNameOfModel(ByVal Model As RevisionManager.Document) As String
        Dim dstDoc As RevisionManager.Document = Nothing
        Dim ModellFileName As FastFinderCommons.Configuration.MyFileClass
        Dim s As String

        Try
            dstDoc = Me.revisionManagerApplication.Open(Model.FullName)
            ModellFileName = New FastFinderCommons.Configuration.MyFileClass(dstDoc.FullName, Config.AsString(FastFinderCommons.Configuration.ConfigItem.DokumentLocalBase), False)
            Try
                dstDoc.Close()
            Catch
            Finally
            End Try
        Catch
            Return ""
        End Try

        If Me.listOfCopiedFiles.TryGetValue(ModellFileName.RealName.ToLower, s) Then
            Return s & ModellFileName.Member
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Non-model files report available. Model files read the document status, and if that throws,
    ''' the status property is read from the file without its member name; if the file cannot be
    ''' opened either, available is kept and an error is reported.
    ''' </summary>
    Private Function GetStatus(ByVal revisionManagerDocument As RevisionManager.Document, ByVal theFile As FastFinderCommons.Configuration.MyFileClass) As SolidEdgeFramework.DocumentStatus
        Dim s = SolidEdgeFramework.DocumentStatus.igStatusAvailable
        If theFile.IsSEExtension Then
            Try
                s = revisionManagerDocument.Status
            Catch ex As Exception
                If Me.seProperties.open(RemoveMemberName(revisionManagerDocument.FullName), False) Then
                    s = Me.seProperties.read(DLM.FieldIDs.Status, s)
                    Me.seProperties.close()
                Else
                    RaiseEvent ProgressInfo("Error get Status", revisionManagerDocument.FullName)
                End If
            End Try
        End If
        Return s
    End Function

    ''' <summary>
    ''' Returns True when the file must not be copied. Project, baseline and release tests apply
    ''' only to Solid Edge files. The path, the configured server folder and the special table
    ''' tests apply to every file.
    ''' </summary>
    Private Function IsRestricted(ByVal DoksRow As DataRow, ByVal srcFileName As FastFinderCommons.Configuration.MyFileClass) As Boolean
        If srcFileName.IsSEExtension Then
            If Me._RestrictToProject Then
                Dim dstProjektname As String = DoksRow(DFN(DLM.FieldIDs.Projekt)).ToString
                If Not dstProjektname.Equals(Me._srcProject) Then
                    RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(1062, " --> gehört nicht zum Projekt"))
                    Return True
                End If
            End If
            If Me._RestrictToNotBaselined Then
                ' Both the enum comparison and the raw text comparison below lead to the same
                ' skip.
                Dim DokStatus As SolidEdgeConstants.DocumentStatus = CInt(DoksRow(DFN(DLM.FieldIDs.Status)))
                If DokStatus = SolidEdgeConstants.DocumentStatus.igStatusBaselined Then
                    RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(559, "Festgeschrieben"))
                    Return True
                End If
                Dim s As String = DoksRow(DFN(DLM.FieldIDs.Status)).ToString
                If s = "4" Then ' festgeschrieben
                    RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(559, "Festgeschrieben"))
                    Return True
                End If
            End If
            If Me._RestrictToNotReleased Then
                Dim DokStatus As SolidEdgeConstants.DocumentStatus = CInt(DoksRow(DFN(DLM.FieldIDs.Status)))
                If DokStatus = SolidEdgeConstants.DocumentStatus.igStatusReleased Then
                    RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(558, "Freigegeben"))
                    Return True
                End If
                Dim s As String = DoksRow(DFN(DLM.FieldIDs.Status)).ToString
                If s = "3" Then ' freigegeben
                    RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(558, "Freigegeben"))
                    Return True
                End If
            End If
        End If
        ' An empty restriction path disables this test; otherwise the file's folder must start
        ' with it, ignoring case.
        If Me._RestrictToPath.Length > 0 Then
            If Not srcFileName.Path.ToLower.StartsWith(Me._RestrictToPath.ToLower) Then
                RaiseEvent ProgressInfo(srcFileName.FullName, Main.trans.Late(1077, "Kein Unterverzeichnis"))
                Return True
            End If
        End If
        ' Files under the configured server folders are skipped without a progress message.
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FreigabeVerzeichnis) = True Then
            If srcFileName.Path.ToLower.StartsWith(Config.AsString(FastFinderCommons.Configuration.ConfigItem.SrvSPLog).ToLower) Then Return True
        End If
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.ArchivVerzeichnis) = True Then
            If srcFileName.Path.ToLower.StartsWith(Config.AsString(FastFinderCommons.Configuration.ConfigItem.SrvSPPlm).ToLower) Then Return True
        End If
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.SeriennummerVerzeichnis) = True Then
            If srcFileName.Path.ToLower.StartsWith(Config.AsString(FastFinderCommons.Configuration.ConfigItem.SrvSPVault).ToLower) Then Return True
        End If
        ' Documents of a special table whose "Ohne" the dialog ticked are not copied either.
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.notSondertabelle1) AndAlso FastFinderCommons.Configuration.MyFileClass.IsInFolder(srcFileName.Path, Config.AsString(FastFinderCommons.Configuration.ConfigItem.Sonderpfad1)) Then Return True
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.notSondertabelle2) AndAlso FastFinderCommons.Configuration.MyFileClass.IsInFolder(srcFileName.Path, Config.AsString(FastFinderCommons.Configuration.ConfigItem.Sonderpfad2)) Then Return True
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.notSondertabelle3) AndAlso FastFinderCommons.Configuration.MyFileClass.IsInFolder(srcFileName.Path, Config.AsString(FastFinderCommons.Configuration.ConfigItem.Sonderpfad3)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Applies the mode's property changes to the file currently open in seProperties, so the
    ''' caller must open it first. copyProject either resets the properties or, with keepProperties,
    ''' only restores the old status. reviseProject resets the lifecycle and writes revision,
    ''' DocNum, change date, author and changes text. newProject resets and sets the destination
    ''' project if one is given. An exception ends the remaining writes silently.
    ''' </summary>
    Private Sub UpdatingTheNewFile(ByVal Values As Dictionary(Of String, String), Optional ByVal oldStatus As SolidEdgeFramework.DocumentStatus = SolidEdgeFramework.DocumentStatus.igStatusAvailable)
        Try
            Select Case Me._Possibility
                Case Possibilities.copyProject
                    If Not Me._keepProperties Then
                        Me.SetSEPropertiesForCopy()
                    Else
                        Try
                            Me.seProperties.write(DLM.FieldIDs.Status, oldStatus)
                        Catch ex As Exception

                        End Try
                    End If
                Case Possibilities.reviseProject
                    Me.seProperties.write(DLM.FieldIDs.Revision, Values("Revision"))
                    SetSEPropertiesForNewRevision()
                    Me.seProperties.write(DLM.FieldIDs.DocNumber, Values("DocNum"))
                    Me.seProperties.write(DLM.FieldIDs.ChangeDate, Now)
                    ' The configured default creator wins; an empty setting falls back to the
                    ' current user.
                    Dim aut As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.DefaultCreator)
                    If aut.Length = 0 Then aut = Main.GlobalDLM.UserName
                    Me.seProperties.write(DLM.FieldIDs.ChangedBy, aut)
                    Me.seProperties.write(DLM.FieldIDs.Changes, Me._RevisionsText)
                Case Possibilities.newProject
                    Me.SetSEPropertiesForCopy()
                    If Me._dstProject.Length > 0 Then Me.seProperties.write(DLM.FieldIDs.Projekt, Me._dstProject)
            End Select
        Catch ex As Exception
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Clears identity and lifecycle data so the copy starts as a new, available document. The
    ''' creator comes from the configured default, falling back to the user, and the last author is
    ''' always the current user.
    ''' </summary>
    Private Sub SetSEPropertiesForCopy()
        Me.seProperties.write(DLM.FieldIDs.DocNumber, "")
        Me.seProperties.write(DLM.FieldIDs.Revision, "")
        Me.seProperties.delete(DLM.FieldIDs.Filename)
        Me.seProperties.delete(DLM.FieldIDs.AlternateName)
        Try
            ' A failing status write is ignored so that the deletions below still run.
            Me.seProperties.write(DLM.FieldIDs.Status, SolidEdgeFramework.DocumentStatus.igStatusAvailable)
        Catch ex As Exception
        Finally
        End Try
        Me.seProperties.delete(DLM.FieldIDs.DateBaselined)
        Me.seProperties.delete(DLM.FieldIDs.DateReleased)
        Me.seProperties.delete(DLM.FieldIDs.BaselinedBy)
        Me.seProperties.delete(DLM.FieldIDs.ReleasedBy)
        Dim aut As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.DefaultCreator)
        If aut.Length = 0 Then aut = Main.GlobalDLM.UserName
        Me.seProperties.write(DLM.FieldIDs.CreatedBy, aut)
        Me.seProperties.write(DLM.FieldIDs.LastAuthor, Main.GlobalDLM.UserName)
        Me.seProperties.delete(DLM.FieldIDs.ChangeDate)
        Me.seProperties.delete(DLM.FieldIDs.ChangedBy)
        Me.seProperties.delete(DLM.FieldIDs.Changes)
        Me.seProperties.delete(DLM.FieldIDs.DocReference)
        Me.seProperties.delete(DLM.FieldIDs.FullDocPath)
    End Sub

    ''' <summary>
    ''' Like the copy reset, but keeps DocNum, revision and change history; the file name property
    ''' is deleted only when the configuration asks for it.
    ''' </summary>
    Private Sub SetSEPropertiesForNewRevision()
        Me.seProperties.delete(DLM.FieldIDs.AlternateName)
        Try
            Me.seProperties.write(DLM.FieldIDs.Status, SolidEdgeFramework.DocumentStatus.igStatusAvailable)
        Catch ex As Exception
        Finally
        End Try
        Me.seProperties.delete(DLM.FieldIDs.DateBaselined)
        Me.seProperties.delete(DLM.FieldIDs.DateReleased)
        Me.seProperties.delete(DLM.FieldIDs.BaselinedBy)
        Me.seProperties.delete(DLM.FieldIDs.ReleasedBy)
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.KopierenNeueRevision_DateinameLoeschen) Then
            Me.seProperties.delete(DLM.FieldIDs.Filename)
        End If
        Dim aut As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.DefaultCreator)
        If aut.Length = 0 Then aut = Main.GlobalDLM.UserName
        Me.seProperties.write(DLM.FieldIDs.CreatedBy, aut)
        Me.seProperties.write(DLM.FieldIDs.LastAuthor, Main.GlobalDLM.UserName)

    End Sub

    ''' <summary>
    ''' Always returns DestinationPath, Extension, Revision and DestinationFileName, and DocNum only
    ''' in reviseProject mode. Copy and UpdatingTheNewFile read "DocNum" only in that mode.
    ''' </summary>
    Private Function GetDestinationValues(ByVal srcRevisionManagerDocument As RevisionManager.Document, ByVal srcProperties As Dictionary(Of DLM.FieldIDs, String), ByVal srcFileName As FastFinderCommons.Configuration.MyFileClass) As Dictionary(Of String, String)
        Dim destinationValues As New Dictionary(Of String, String)
        destinationValues.Add("DestinationPath", Me.GetDestinationPath(srcFileName))
        destinationValues.Add("Extension", srcFileName.Extension)  ' nur für GenerateRevision gebraucht

        ' The name starts as the source file name without extension or member, and each mode may
        ' replace it.
        Dim DestinationFileNameNoExtMember As String = srcFileName.FileNameWithoutExtension     ' nicht vom Revision Manager !!
        Dim sOrigRevBez As String = srcRevisionManagerDocument.Revision
        If sOrigRevBez Is Nothing Then sOrigRevBez = ""
        Select Case Me._Possibility
            Case Possibilities.copyProject
                destinationValues.Add("Revision", sOrigRevBez)
            Case Possibilities.reviseProject
                Dim sOrigDokuBez As String = srcRevisionManagerDocument.DocNum
                If sOrigDokuBez Is Nothing Then sOrigDokuBez = ""
                ' A DocNum shorter than two characters is replaced by the file name. Example: ""
                ' or "7" becomes "Welle" for "Welle.par".
                If sOrigDokuBez.Length < 2 Then
                    ' Bei DocNumbern < 2 Zeichen, wird kann leider keine neue Revision generiert werden
                    sOrigDokuBez = srcFileName.FileNameWithoutExtension
                End If
                destinationValues.Add("DocNum", sOrigDokuBez)
                Dim NewRevision As String = GenerateRevision(sOrigRevBez, sOrigDokuBez, srcFileName.Extension)
                destinationValues.Add("Revision", NewRevision)
                ' With IDs from the revision manager, the generator builds the name, or a drawing
                ' takes its model's new name; otherwise the revision suffix scheme below is used.
                If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UseDocumentIDFromRevisionManager) Then
                    gf.Erweiterung = srcFileName.Extension

                    Dim nameUsingDialog As Boolean = True

                    ' Models are copied before drawings, so a drawing can take the name of its
                    ' first copied model unless DontAdaptDraftsToModel is set; only when no copied
                    ' model is found does the generator run.
                    If srcFileName.IsDraft Then
                        If Not Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.DontAdaptDraftsToModel) Then
                            Dim NewName As String = Me.GetNewNameOfFirstModel(srcFileName)
                            If NewName.Length > 0 Then
                                DestinationFileNameNoExtMember = Path.GetFileNameWithoutExtension(NewName)
                                nameUsingDialog = False
                            End If
                        End If
                    End If

                    If nameUsingDialog Then
                        ' The generator builds the name from the source property snapshot and a
                        ' fresh copy of the configuration.
                        gf.Properties = srcProperties

                        gf.DateinamenAssiConfig = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(Main.Config)
                        DestinationFileNameNoExtMember = Path.GetFileNameWithoutExtension(gf.GenerateAndGetFilename())
                    End If
                Else
                    ' Removes the old revision and the separator before it, before appending the
                    ' separator and the new revision. For example, "Welle-B" with revision "B" and
                    ' separator "-" becomes "Welle", then "Welle-C". A name that does not end in
                    ' the separator and the revision only gets the suffix: "Welle" becomes "Welle-C".
                    Dim sTrenn As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.SignSeparatorFileName)
                    If sOrigRevBez.Length > 0 Then
                        If DestinationFileNameNoExtMember.EndsWith(sTrenn & sOrigRevBez) Then DestinationFileNameNoExtMember = DestinationFileNameNoExtMember.Substring(0, DestinationFileNameNoExtMember.Length - sOrigRevBez.Length - sTrenn.Length) ' Das Trennzeichen fehlt
                    End If
                    DestinationFileNameNoExtMember &= sTrenn & NewRevision
                End If
            Case Possibilities.newProject
                ' wenn nur ausgewählte Dateien kopieren, dann wurden die Dateinamen schon geändert. Target = gleiche Properties => gleiche Dateiname, Dateiname existiert schon => abbruch
                Dim DestinationFileNameSelected As String = Nothing
                ' A name chosen beforehand for a selected file takes precedence over the
                ' generator; the revision stays as it was.
                If Me._onlyTheseFiles IsNot Nothing AndAlso Me._onlyTheseFiles.Count > 0 Then
                    Dim selectedNodeData As Usage.NodeData
                    If Me._onlyTheseFiles.TryGetValue(srcFileName.RealName.ToLower, selectedNodeData) Then
                        DestinationFileNameSelected = selectedNodeData.newName
                    End If
                End If

                If DestinationFileNameSelected Is Nothing Then
                    ' Wenn nur ausgewählte Dateien kopiert werden, wir diese hier nicht umbenennen
                    gf.Erweiterung = srcFileName.Extension

                    Dim nameUsingDialog As Boolean = True

                    If srcFileName.IsDraft Then
                        If Not Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.DontAdaptDraftsToModel) Then
                            Dim NewName As String = Me.GetNewNameOfFirstModel(srcFileName)
                            If NewName.Length > 0 Then
                                DestinationFileNameNoExtMember = Path.GetFileNameWithoutExtension(NewName)
                                nameUsingDialog = False
                            End If
                        End If
                    End If

                    If nameUsingDialog Then
                        gf.Properties = srcProperties

                        gf.DateinamenAssiConfig = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(Main.Config)
                        DestinationFileNameNoExtMember = Path.GetFileNameWithoutExtension(gf.GenerateAndGetFilename())

                    End If

                Else
                    DestinationFileNameNoExtMember = DestinationFileNameSelected

                End If
                destinationValues.Add("Revision", sOrigRevBez)
        End Select

        destinationValues.Add("DestinationFileName", DestinationFileNameNoExtMember)
        Return destinationValues
    End Function

    ''' <summary>
    ''' Empty base with preserved structure keeps the source folder, and without it uses the source
    ''' base. A set base without preserved structure uses the base itself. With preserved structure
    ''' the source folder is normalized to the destination's form and its source-base prefix swapped
    ''' for the destination base, falling back to the base when the prefix does not match. Example:
    ''' source base \\srv\cad\P1, folder \\srv\cad\P1\sub, destination base \\srv\cad\P2 gives
    ''' \\srv\cad\P2\sub.
    ''' </summary>
    Private Function GetDestinationPath(ByVal destinationFileName As FastFinderCommons.Configuration.MyFileClass) As String
        ' Erzeugt den Zielpfad für das zu kopierende oder änderende Modell
        Dim pfad = destinationFileName.Path
        If Me._dstBasePath.Length = 0 Then
            If Me._preserveDirectoryStructure Then
            Else
                pfad = Me._srcBasePath
            End If
        Else
            If Me._preserveDirectoryStructure Then
                If Me._dstBase.IsUnc Then
                    pfad = destinationFileName.NormalizeToUNC
                Else
                    pfad = destinationFileName.NormalizeToLocal
                End If
                If pfad.StartsWith(Me._srcBasePath) Then
                    pfad = pfad.Replace(Me._srcBasePath, Me._dstBasePath)
                Else
                    ' fall back
                    pfad = Me._dstBasePath
                End If
            Else
                pfad = Me._dstBasePath
            End If
        End If
        Return pfad
    End Function

    ''' <summary>
    ''' Steps forward from the original revision and skips every value already stored for the same
    ''' DocNum and extension, trying at most 1000 times. Example: from "B" with B and C stored, the
    ''' loop tries C, finds it, continues from C and returns D. Nothing comes back when a step is
    ''' impossible; after 1000 tries the last candidate is returned even if it is taken.
    ''' </summary>
    Private Function GenerateRevision(ByVal OrigRevBez As String, ByVal OrigDokuBez As String, ByVal sErweiterung As String) As String
        ' Generates a new Revision by looking at existing Versions/Revisions of this file
        Dim DB_Data As String(,) = Me.GetAllRevisionsFromDB(OrigDokuBez, sErweiterung)
        Dim CurrentRevision As String = OrigRevBez
        Dim Count As Integer = 1000
        Dim NewNameIsUnique As Boolean = True
        Dim Neue_Revision As String = ""
        Do
            ' hier nur einmal je Loop einen neuen Name ermitteln
            Neue_Revision = Me.GenerateRevisionSimple(CurrentRevision) ' jeweils einen weiter rechnen
            If Neue_Revision Is Nothing Then
                Return Neue_Revision
            End If
            NewNameIsUnique = True     ' da sollte nicht mehr passieren, aber für den Falll das ein abgebrochenens Kopieren, doch erfolgte
            ' Row 0 of the array holds the revision names; for an empty result the upper bound is
            ' -1 and the loop does not run.
            For i As Integer = 0 To DB_Data.GetUpperBound(1)
                If Neue_Revision = DB_Data(0, i) Then ' DB_Data(0,i) enthält die Revisionsbezeichnung
                    CurrentRevision = Neue_Revision  ' schon vorhanden also von hier weiter
                    NewNameIsUnique = False
                    Exit For    ' Innere Schleife verlassen
                End If
            Next
            Count -= 1
        Loop Until NewNameIsUnique OrElse Count = 0
        Return Neue_Revision
    End Function

    ''' <summary>
    ''' Returns a 4 by n array whose first index is the column (revision, change date, changed by,
    ''' changes) and whose second is the row. An empty DocNum gives a 4 by 0 array; a database error
    ''' is shown and the rows read so far are returned.
    ''' </summary>
    Friend Function GetAllRevisionsFromDB(ByVal sDokuBez As String, ByVal sErweiterung As String) As String(,)
        ' Für eine Dokuntenbezeichnung (DocNum) die existierenden Revisionsnamen, Änderungsdaten, Bearbeiter und Änderungen aus der
        ' Datenbank aufsuchen.
        '
        ' Keine Aufrechnung von Revisionsnamen die schon im Version-Attribut stehen, sonder
        ' nur die in Form einer Revision im Dateinamen stehen.
        ' Params:
        ' sDokuBez: DocNum
        ' sErweiterung
        ' Rückgabewert: Liste aller gefunden Elemente(Revision String, Datum String, ChangedBy String, Change String)

        Dim FF_Revision_CV As New ArrayList ' ArrayList aller gefundenen Revisionen (Reason, Changes und DateCreated)

        If sDokuBez.Length = 0 Then
            ' keine DocNum keine Revision, Rückgabe leere Elementliste
            Dim L(3, -1) As String
            Return L
        End If

        Try
            Dim sSQL As String
            ' Placeholders: {0} revision, {1} extension, {2} to {4} the change columns, {5}
            ' DocNum. Only the table name is concatenated; DocNum and extension go in as
            ' parameters, and revisions of "0", "00", one blank or two blanks are left out.
            sSQL = String.Format("SELECT {0}, {2}, {3}, {4} FROM " & Tables(0).Name & " WHERE {5} = @{5} AND {1} = @{1} AND {0} NOT LIKE '0' AND {0} NOT LIKE '00' AND {0} NOT LIKE ' ' AND {0} NOT LIKE '  ' ORDER BY {0}", _
                                 DFN(DLM.FieldIDs.Revision), DFN(DLM.FieldIDs.Erweiterung), DFN(DLM.FieldIDs.ChangeDate), DFN(DLM.FieldIDs.ChangedBy), DFN(DLM.FieldIDs.Changes), DFN(DLM.FieldIDs.DocNumber))

            GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.DocNumber), sDokuBez)
            GlobalDLM.SQLParam(Tables(0), DFN(DLM.FieldIDs.Erweiterung), sErweiterung)
            Dim r As SqlClient.SqlDataReader = GlobalDLM.SQLExecute(sSQL, 3, "DLM_SE")
            ' The reader is closed and the follow-up SQLExecute call runs in Finally, whether
            ' reading succeeded or not.
            Try
                While r.Read
                    Dim sRevision As String = DLM.getString(r.Item(DFN(DLM.FieldIDs.Revision)), "")
                    Dim dDateCreated As Date = DLM.getDate(r.Item(DFN(DLM.FieldIDs.ChangeDate)), Nothing)
                    Dim sDateCreated As String = dDateCreated.ToString
                    Dim sChangedBy As String = DLM.getString(r.Item(DFN(DLM.FieldIDs.ChangedBy)), "")
                    Dim sChanges As String = DLM.getString(r.Item(DFN(DLM.FieldIDs.Changes)), "")

                    FF_Revision_CV.Add(New String() {sRevision, sDateCreated, sChangedBy, sChanges})
                End While
            Catch ex As Exception
            Finally
                r.Close()
                GlobalDLM.SQLExecute("", 6, "DLM_SE")
            End Try

        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox("GetAllRevisionsFromDB", ex) ' falls es nicht in der Datenbank steht, reicht das, einfach eine leere Liste zurückgeben wie oben
        End Try

        ' ArrayList ist keine Liste fester Größe, sie muss als in eine echte Liste gewandelt werden
        ' Es müssen 4 Felder vorhanden sein (Pos 0 Revisionsname, Pos 1 Datum, Pos 2 Bearbeiter, Pos 3 Änderungsgrund)
        Dim Ergebnisliste(3, FF_Revision_CV.Count - 1) As String
        For Zeile As Integer = 0 To FF_Revision_CV.Count - 1
            For Spalte As Integer = 0 To 3
                Ergebnisliste(Spalte, Zeile) = CType(FF_Revision_CV(Zeile), String())(Spalte)
            Next
        Next
        GetAllRevisionsFromDB = Ergebnisliste
    End Function

    ''' <summary>
    ''' An empty revision yields the configured start value. A number is raised by one and
    ''' zero-padded to its old length, where a larger number may widen: "09" becomes "10", "99"
    ''' becomes "100". Otherwise the rightmost letter steps up, with Z or z wrapping to A or a and
    ''' carrying to the left: "AZ" becomes "BA", "Az" becomes "Ba". A blank becomes "a" and "_"
    ''' becomes "A"; any other character, or a value made only of Z or z, yields Nothing.
    ''' </summary>
    Private Function GenerateRevisionSimple(ByVal OrigRevBez As String) As String
        ' Aufrechnen von Revision
        ' Dabei wird zuallererst versucht, wenn es ein wert eines Integers gibt diesen um 1 zu erhöhen
        ' Dann wird (zuerst von rechts her) von Buchstabe in Bestehenfrage zu Alphabet-nächst höheren Buchstabe
        ' geändert
        ' A->B B->C ... Y->Z Z->A
        ' a->b b->c ... y->z z->a
        ' [Leerzeichen] -> a, _ -> A
        ' Far all the other Character return nothing
        If OrigRevBez.Length = 0 Then
            Return Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevisionStart) 'In case OrigRevBez = ""
        End If

        Dim NewRevision As Integer
        If Integer.TryParse(OrigRevBez, NewRevision) Then
            ' Falls Integer möglich diesen erhöhen (Unabhängig der Länge)
            NewRevision += 1
            Dim FormatSpec As String = ""
            For i = 0 To OrigRevBez.Length - 1
                FormatSpec &= "0" ' z.B. 00000
            Next
            Return Format(NewRevision, FormatSpec)
        Else
            Try
                Dim i As Integer = OrigRevBez.Length - 1
                Dim NeueRevision As String = OrigRevBez
                While i >= 0
                    Dim Zeichen As Char = OrigRevBez.Chars(i)
                    Dim ZeichenCode As SByte
                    If ("a"c <= Zeichen AndAlso Zeichen <= "z"c) OrElse Zeichen = " "c Then
                        ' Zeichen a-z oder Leerzeichen
                        If Zeichen = "z"c Then
                            ' Falls 'z' dann 'a', sonst weiter oben
                            NeueRevision = ReplaceCharAt(NeueRevision, i, "a"c)
                        ElseIf Zeichen = " "c Then
                            ' Falls Leerzeichen -> a
                            Return ReplaceCharAt(NeueRevision, i, "a"c)
                        Else
                            ' Codes stay at or below that of z, so they fit in an SByte after the
                            ' increment.
                            ZeichenCode = CSByte(Asc(Zeichen))
                            ZeichenCode += 1
                            Return ReplaceCharAt(NeueRevision, i, Chr(ZeichenCode))
                        End If
                    ElseIf ("A"c <= Zeichen AndAlso Zeichen <= "Z"c) OrElse Zeichen = "_"c Then
                        ' Zeichen A-Z oder _
                        If Zeichen = "Z"c Then
                            ' Falls Z dann A, sonst weiter oben
                            NeueRevision = ReplaceCharAt(NeueRevision, i, "A"c)
                        ElseIf Zeichen = "_"c Then
                            Return ReplaceCharAt(NeueRevision, i, "A"c)
                        Else
                            ZeichenCode = CSByte(Asc(Zeichen))
                            ZeichenCode += 1
                            Return ReplaceCharAt(NeueRevision, i, Chr(ZeichenCode))
                        End If
                    Else
                        ' Wenn an irgendeiner Stelle der Revision KEIN Bueschtaben-Zeichen A-Z oder a-z steht -> Funktion abbrechen
                        Return Nothing
                    End If
                    ' Reached only after a wrap, so the carry moves to the next character on the
                    ' left.
                    i -= 1
                End While
                Return Nothing ' Falls alle Zeichen auf 'z' oder 'Z' standen

            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function
    ''' <summary>
    ''' Example: ReplaceCharAt("AZ", 1, "A"c) returns "AA"; P must be a valid index of S.
    ''' </summary>
    Private Function ReplaceCharAt(ByVal S As String, ByVal P As Integer, ByVal C As Char) As String
        ' Tauscht im String S an der Stelle P das Zeichen gegen das Zeichen C
        ' Params:
        ' S : String
        ' P : Stelle
        ' C : Neues Zeichen
        ' Return: String mit Ersetzung
        Return S.Substring(0, P) & C & S.Substring(P + 1)
    End Function

    ''' <summary>
    ''' Errors while closing, including a document of Nothing, are ignored so that skip paths can
    ''' always call this.
    ''' </summary>
    Private Sub CloseDocument(ByVal doc As RevisionManager.Document)
        Try
            doc.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Strips the member part, clears a read-only attribute so deletion can succeed, and reports
    ''' when the file still exists afterwards; other errors are swallowed.
    ''' </summary>
    Private Sub DeleteFile(ByVal FullFileName As String)
        ' löscht die Datei FullFileName ohne Member
        ' Params:
        ' FullFileName: Legacy vollständiger Modellname + Member in der /r Variante

        Try
            Dim RFN As String = RemoveMemberName(FullFileName)
            If System.IO.File.Exists(RFN) Then
                If (System.IO.File.GetAttributes(RFN) And System.IO.FileAttributes.ReadOnly) <> 0 Then
                    System.IO.File.SetAttributes(RFN, System.IO.File.GetAttributes(RFN) And Not System.IO.FileAttributes.ReadOnly)
                End If
                FastFinderCommons.Utils.DeleteFile(RFN)

                If System.IO.File.Exists(RFN) Then
                    RaiseEvent ProgressInfo("", String.Format(Main.trans.Late(187, "Dokument {0} konnte nicht gelöscht werden."), RFN))
                End If
            End If
        Catch ex As Exception
        Finally

        End Try
    End Sub

End Class
