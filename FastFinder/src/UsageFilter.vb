' Builds a tree of document rows under one top-level row, where each node holds a filter that
' matches its own row and every row added beneath it. Selecting a top-level node raises
' FilterChanged with that node's filter. The isFilterSetByMe flag lets FilterChangedCallback tell
' that echo apart from a filter set elsewhere, and the control is coloured to match. Child rows
' are found through DataRow relations named by relation and document group, then looked up across
' all group tables by a link column. mayAdd stops cycles along each branch. With checkboxes on,
' checks spread down or up depending on config, and a label edit opens a rename dialog instead of
' editing inline; pending renames are counted so XableKopie can switch copying off and on.
Option Infer On
Option Explicit On

Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports FFViewer
Imports System.IO

Friend Class UsageFilter
    Inherits System.Windows.Forms.UserControl
    Friend Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler BtnErstellen.Click, AddressOf UpdateTree
        ' Toggling revisions rebuilds the tree at once, just as the build button does, because the
        ' node filters depend on that choice.
        AddHandler cbWithRevisions.CheckedChanged, AddressOf UpdateTree
        ' Assigning a node sorter turns Sorted on in WinForms, so it is switched off again. Nodes
        ' then keep their insertion order while being added, and UpdateTree sorts once at the end.
        TreeView1.TreeViewNodeSorter = New NewComparer()
        TreeView1.Sorted = False
    End Sub
    ''' <summary>
    ''' Raised only when a top-level node is selected outside a rebuild. The fixed first node sends
    ''' Nothing, meaning no filtering.
    ''' </summary>
    Public Event FilterChanged(ByVal Sender As Object, ByVal Filter As Filter)
    ''' <summary>
    ''' Raised for every selected node that carries NodeData, including child nodes that never
    ''' change the filter.
    ''' </summary>
    Public Event SetCurrentDocument(ByVal row As DataRow)
    ''' <summary>
    ''' True is sent on every rebuild and when the pending-rename count drops back to zero. False is
    ''' sent when the first rename becomes pending.
    ''' </summary>
    Public Event XableKopie(ByVal Xable As Boolean)

    ''' <summary>
    ''' True only while FilterChanged is being raised from AfterSelect. A callback arriving in that
    ''' window is recognised as this control's own filter coming back.
    ''' </summary>
    Private isFilterSetByMe As Boolean = False
    ''' <summary>
    ''' Set while FilterChangedCallback moves the selection to node 0, so AfterSelect does not raise
    ''' a new filter in response.
    ''' </summary>
    Private handlingCallBack As Boolean = False
    ''' <summary>
    ''' Counts nodes whose NodeData holds a pending new name. Only the moves between 0 and 1 raise
    ''' XableKopie.
    ''' </summary>
    Private NumberOfFilesToRename As Integer = 0
    ''' <summary>
    ''' Created on the first rename confirmed from the dialog's assistant, then reused.
    ''' </summary>
    Private Reservation As SQL_Save

    ''' <summary>
    ''' Keyed by the original KnotenName and holds the last NodeData edited under that name. Another
    ''' node with the same name picks up its pending name as the dialog default.
    ''' </summary>
    Private _NodesToRename As Dictionary(Of String, NodeData)
    ''' <summary>
    ''' Top-level row of the tree. When it is Nothing, UpdateTree builds only the fixed "all
    ''' documents" node.
    ''' </summary>
    Private _DataRow As DataRow

    Private Sub UsageFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        BtnErstellen.Text = Trans.late(236, "Erstellen")
        cbWithRevisions.Text = Trans.late(1034, "Revisionen anzeigen")
        withCheckBoxes.Text = Trans.late(1051, "Mit Auswahlboxen")
        CheckSubtree.Text = Trans.late(1067, "Untergeordnete Elemente ankreuzen")
        CheckUp.Text = Trans.late(1082, "Nach oben ankreuzen")
        If Lic.getKind = Licence.eKind.Viewer Or CByte(Config.AsInteger(ConfigItem.AuswahlStufe)) = 0 Then
            gbAuswahl.Visible = False
            withCheckBoxes.Checked = False
            Config.AsBoolean(ConfigItem.useAuswahlBox) = False
        End If
        TreeView1.ImageList = imgs.imgsFileTypes
        withCheckBoxes.Checked = Config.AsBoolean(ConfigItem.useAuswahlBox)
        CheckSubtree.Checked = Config.AsBoolean(ConfigItem.AuswahlSubtree)
        CheckUp.Checked = Config.AsBoolean(ConfigItem.AuswahlUp)
        ' Handlers are attached only after the stored states are restored above, so the restore
        ' does not write back to config or rebuild anything.
        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
        AddHandler withCheckBoxes.CheckedChanged, AddressOf withCheckBoxes_CheckedChanged
        AddHandler CheckSubtree.CheckedChanged, AddressOf CheckSubtree_CheckedChanged
        AddHandler CheckUp.CheckedChanged, AddressOf CheckUp_CheckedChanged
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        ' Label editing is allowed only with checkboxes, because a label edit is the trigger for
        ' the rename dialog.
        If withCheckBoxes.Checked Then
            TreeView1.LabelEdit = True
        Else
            TreeView1.LabelEdit = False
        End If
        AddHandler TreeView1.BeforeLabelEdit, AddressOf TreeView1_BeforeLabelEdit
        Reservation = Nothing
        _NodesToRename = New Dictionary(Of String, NodeData)
        If Config.AsBoolean(ConfigItem.FilteredWithBlockProvider) Then
        End If
    End Sub
    ''' <summary>
    ''' Start- bzw Toplevel-Revision der Filterung
    ''' </summary>
    Friend WriteOnly Property Data() As DataRow
        Set(ByVal Value As DataRow)
            Me._DataRow = Value
        End Set
    End Property
    ''' <summary>
    ''' Filter used for the selected Node
    ''' </summary>
    Friend ReadOnly Property Filter() As FilterTypes.Filter
        Get
            ' Needs a selected node. The fixed node 0 has no Tag, so it yields Nothing, which
            ' stands for the unfiltered view.
            If TreeView1.SelectedNode.Tag Is Nothing Then
                Return Nothing
            Else
                Return DirectCast(TreeView1.SelectedNode.Tag, NodeData).filter
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the row corresponding to the selected Node
    ''' </summary>
    Friend ReadOnly Property SelectedRow() As DataRow
        Get
            If TreeView1.SelectedNode.Tag Is Nothing Then
                Return Nothing
            Else
                Return DirectCast(TreeView1.SelectedNode.Tag, NodeData).DoksRow
            End If
        End Get
    End Property

    Private _checkedNodes As List(Of NodeData)
    Friend ReadOnly Property CheckedNodes() As List(Of NodeData)
        Get
            ' The list is rebuilt on each read by a depth-first walk over all nodes, so it
            ' reflects the current check states.
            _checkedNodes = New List(Of NodeData)
            For Each node As TreeNode In TreeView1.Nodes
                getCheckedNodes(node)
            Next
            Return _checkedNodes
        End Get
    End Property
    ''' <summary>
    ''' Startnode der Hierarchie [Knoten 0 und 1 sind Fixn]
    ''' </summary>
    Friend ReadOnly Property TopNode() As DataRow
        Get
            ' Node 0 is always the fixed unfiltered node, so the top-level row node is at index 1
            ' when one exists.
            If TreeView1.Nodes.Count > 1 Then
                Dim Value As Object = TreeView1.Nodes.Item(1).Tag
                If Value Is Nothing Then
                    Debug.WriteLine(Now() & ": Alle Dokumente nicht oberster Knoten")
                    Return Nothing
                End If
                Return DirectCast(Value, NodeData).DoksRow
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Blocks FilterChanged while nodes are cleared, added and sorted, since those steps can change
    ''' the selection and fire AfterSelect.
    ''' </summary>
    Private DuringUpdate As Boolean = False

    Private Sub UpdateTree()
        Me.Cursor = Cursors.WaitCursor

        ' A rebuild creates fresh NodeData without new names and clears _NodesToRename below, so
        ' every pending rename is dropped and copying is enabled again.
        NumberOfFilesToRename = 0

        RaiseEvent XableKopie(True)

        DuringUpdate = True

        TreeView1.BeginUpdate()

        Dim SelNodeTag As NodeData = Nothing
        Dim expandFlag As Boolean = False
        If TreeView1.SelectedNode IsNot Nothing Then
            expandFlag = TreeView1.SelectedNode.IsExpanded
            If TreeView1.Nodes.Contains(TreeView1.SelectedNode) Then
                If TreeView1.SelectedNode.Tag Is Nothing Then
                Else
                    SelNodeTag = Nothing
                End If
            Else
                SelNodeTag = TreeView1.SelectedNode.Tag
            End If
        End If


        TreeView1.Nodes.Clear()

        ' The caption lists the field display names in the same order NodeName uses for its
        ' values: status, number, revision, name.
        Dim YCaption As String = """" + Trans.late(257, "Alle Dokumente (keine Filterung)") + """ (" _
            + Config.UserFriendlyName(DLM.FieldIDs.StatusF) + "/" + Config.UserFriendlyName(DLM.FieldIDs.Material_Dok_Nr) + "/" _
            + Config.UserFriendlyName(DLM.FieldIDs.Revision) + "/" + Config.UserFriendlyName(DLM.FieldIDs.Benennung) + ")"
        ' A Nothing tag marks this node as "no filter" for Filter, SelectedRow, the comparer and
        ' BeforeLabelEdit.
        TreeView1.Nodes.Add(YCaption).Tag = Nothing
        Dim Sel As TreeNode = Nothing
        If _DataRow Is Nothing Then
        Else
            ' The key is KnotenName, which mayAdd compares against ancestor names to stop cycles.
            Sel = TreeView1.Nodes.Add(KeyName(_DataRow), NodeName(_DataRow))
            Dim ZeigeRev As Boolean = Me.cbWithRevisions.Checked
            If ZeigeRev Then
                FillNodeWithRevisions(Sel, _DataRow)
            Else
                FillNode(Sel, _DataRow)
            End If
        End If
        ' One sort after filling, ordered by NewComparer over document type, status and node name.
        TreeView1.Sort()
        TreeView1.EndUpdate()

        DuringUpdate = False

        TreeView1.CheckBoxes = Config.AsBoolean(ConfigItem.useAuswahlBox)

        ' Selecting a node fires AfterSelect with DuringUpdate already false. Because both
        ' candidates are top-level nodes, the new tree's filter is raised as FilterChanged.
        If Sel IsNot Nothing Then
            TreeView1.SelectedNode = Sel
        Else
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If

        Me.Cursor = Cursors.Default

        If _NodesToRename IsNot Nothing Then
            _NodesToRename.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Per-node payload. filter covers the node and everything added beneath it, and newName is the
    ''' pending base name without extension, or Nothing when no rename is pending.
    ''' </summary>
    Friend Class NodeData
        Friend filter As Filter
        Friend DoksRow As DataRow
        Friend newName As String
        Friend Sub New(ByVal filter As Filter, ByVal row As DataRow)
            Me.filter = filter
            Me.DoksRow = row
            Me.newName = Nothing
        End Sub
    End Class
    ''' <summary>
    ''' For a row with KnotenName "a.asm", status 3, number "4711", revision "B" and name "Shaft",
    ''' this gives "a.asm (&lt;text for status 3&gt;/4711/B/Shaft)".
    ''' </summary>
    Private Function NodeName(ByVal row As DataRow) As String
        Return KeyName(row) + " (" _
            + translateStatus(CType(row(DLM.DFN(DLM.FieldIDs.StatusF)), Integer)) + "/" _
            + row(DLM.DFN(DLM.FieldIDs.Material_Dok_Nr)).ToString + "/" _
            + row(DLM.DFN(DLM.FieldIDs.Revision)).ToString + "/" _
            + row(DLM.DFN(DLM.FieldIDs.Benennung)).ToString + ")"
    End Function

    ''' <summary>
    ''' Status values 0 to 5 map to their own translated labels. Any other value, such as 9 or -1,
    ''' gets the "Unbekannt" label.
    ''' </summary>
    Private Function translateStatus(ByVal Status As Integer) As String
        Dim str As String, img As System.Drawing.Image
        Select Case Status
            Case 0
                str = Trans.late(555, "Verfügbar")
                img = imgs.imgsSEStatus.Images(0)
            Case 1
                str = Trans.late(556, "In Arbeit")
                img = imgs.imgsSEStatus.Images(1)
            Case 2
                str = Trans.late(557, "Wird geprüft")
                img = imgs.imgsSEStatus.Images(2)
            Case 3
                str = Trans.late(558, "Freigegeben")
                img = imgs.imgsSEStatus.Images(3)
            Case 4
                str = Trans.late(559, "Festgeschrieben")
                img = imgs.imgsSEStatus.Images(4)
            Case 5
                str = Trans.late(560, "Ungültig")
                img = imgs.imgsSEStatus.Images(5)
            Case Else
                str = Trans.late(561, "Unbekannt")
                img = imgs.imgsSEStatus.Images(7)
        End Select
        Return str
    End Function
    Private Function KeyName(ByVal row As DataRow) As String
        Return row(DLM.DFN(DLM.FieldIDs.KnotenName)).ToString
    End Function
    ''' <summary>
    ''' Works recursively and returns the file names of the row and of every node added beneath it.
    ''' That list becomes this node's FilterIn on Dateiname. Example: A.asm with parts p1.par and
    ''' p2.par gives A the list [A, p1, p2], and each part a list holding only its own name.
    ''' </summary>
    Private Function FillNode(ByVal Root As TreeNode, ByVal DoksRow As DataRow) As List(Of String)
        Dim Dateiname As String = DoksRow(DLM.DFN(DLM.FieldIDs.FullPath)).ToString
        If System.IO.File.Exists(Dateiname) Then
        Else
            ' The file is missing on disk, so the node is highlighted.
            Root.BackColor = System.Drawing.Color.Tomato
            Root.ForeColor = System.Drawing.SystemColors.HighlightText
        End If
        Dim ListOfParts As New List(Of String)
        ListOfParts.Add(DoksRow(DLM.DFN(DLM.FieldIDs.Dateiname)).ToString)

        For Each row As DataRow In GetDirectMembers(DoksRow)
            Dim key As String = KeyName(row)
            ' A row whose key already names this node or one of its ancestors is skipped, so
            ' cyclic relations cannot recurse forever.
            If mayAdd(key, Root) Then
                Dim node As TreeNode = Root.Nodes.Add(key, NodeName(row))
                ' Merging the child's list makes each node's filter cover its whole subtree. A row
                ' reached through two branches is listed twice.
                ListOfParts.AddRange(FillNode(node, row))
            End If
        Next
        Dim Filter As Filter = New FilterIn(DLM.FieldIDs.Dateiname, ListOfParts)
        Root.Tag = New NodeData(Filter, DoksRow)
        ' The image key is the lower-cased DokumentArt value, looked up in the file-type image
        ' list.
        Root.ImageKey = DoksRow(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString.ToLower
        Root.SelectedImageKey = Root.ImageKey
        Root.Expand()
        Return ListOfParts
    End Function
    ''' <summary>
    ''' Daten mit Revision anzeigen
    ''' </summary>
    ''' <returns>1. Liste Knotennamen, 2. Liste der TeileNr</returns>
    Private Function FillNodeWithRevisions(ByVal Root As TreeNode, ByVal DoksRow As DataRow) As List(Of String)()
        Dim Dateiname As String = DoksRow(DLM.DFN(DLM.FieldIDs.FullPath)).ToString
        If System.IO.File.Exists(Dateiname) Then
        Else
            Root.BackColor = System.Drawing.Color.Tomato
            Root.ForeColor = System.Drawing.SystemColors.HighlightText
        End If
        Dim Listen(1) As List(Of String)
        Listen(0) = New List(Of String)
        Listen(1) = New List(Of String)
        Dim TeileNr As String = DoksRow(DLM.DFN(DLM.FieldIDs.Material_Dok_Nr)).ToString
        Listen(0).Add(DoksRow(DLM.DFN(DLM.FieldIDs.Dateiname)).ToString)
        ' Part numbers of zero or one character are not collected. For example, "7" is skipped and
        ' "12" is kept.
        If TeileNr.Length > 1 Then
            Listen(1).Add(TeileNr)
        End If

        For Each row As DataRow In GetDirectMembers(DoksRow)
            Dim key As String = KeyName(row)
            If mayAdd(key, Root) Then
                Dim node As TreeNode = Root.Nodes.Add(key, NodeName(row))
                Dim subliste As List(Of String)() = Me.FillNodeWithRevisions(node, row)
                Listen(0).AddRange(subliste(0))
                Listen(1).AddRange(subliste(1))
            End If
        Next
        Dim Filter As Filter
        If Listen(1).Count = 0 Then
            Filter = New FilterIn(DLM.FieldIDs.Dateiname, Listen(0))
        Else
            Dim Fil1 As New FilterIn(DLM.FieldIDs.Dateiname, Listen(0))
            Dim Fil2 As New FilterIn(DLM.FieldIDs.Material_Dok_Nr, Listen(1))
            ' With part numbers, a row has to match either a listed file name or a listed part
            ' number.
            Filter = New FilterCombinator(Fil1, Fil2, CombinatorType.[OR])
        End If

        Root.Tag = New NodeData(Filter, DoksRow)
        Root.ImageKey = DoksRow(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString.ToLower
        Root.SelectedImageKey = Root.ImageKey
        Root.Expand()
        Return Listen
    End Function
    ''' <summary>
    ''' Walks from Root up through its parents. The result is False as soon as any of them has the
    ''' same Name as key. Example: under path A→B, adding A checks B, then finds A and refuses it;
    ''' past the top-level node the walk ends with True.
    ''' </summary>
    Private Function mayAdd(ByVal key As String, ByVal Root As TreeNode) As Boolean
        If Root IsNot Nothing Then
            If Root.Name = key Then
                Return False
            Else
                Return mayAdd(key, Root.Parent)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Select Case compares case-sensitively here. Only ".asm"/".pwd" (children plus drawing
    ''' variants) and ".par"/".psm" (drawing variants only) yield members. ".dft", other values and
    ''' differently cased extensions yield an empty list.
    ''' </summary>
    Private Function GetDirectMembers(ByVal row As DataRow) As List(Of DataRow)
        Dim Result As New List(Of DataRow)
        Dim DokGruppe As DokGruppenTypes = getDokGruppeFromRow(row)
        Dim DokArt As String = row(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString
        Select Case DokArt
            Case ".asm", ".pwd"
                AddAll(Result, childs(row, DLM.Relation.ParentChild, DokGruppe), DLM.DFN(DLM.FieldIDs.Dateiname))
                AddAll(Result, parents(row, DLM.Relation.DrawingVariant, DokGruppe), DLM.DFN(DLM.FieldIDs.Ablageort))
            Case ".dft"
                Return Result
            Case ".par", ".psm"
                AddAll(Result, parents(row, DLM.Relation.DrawingVariant, DokGruppe), DLM.DFN(DLM.FieldIDs.Ablageort))
        End Select

        Return Result
    End Function

    ''' <summary>
    ''' Picks the group from the extension lists, and a configured path prefix overrides it. Later
    ''' prefixes win, so a path matching both special groups 0 and 2 ends as Special3. If the
    ''' extension is in no list and no prefix matches, the result stays at the enum's default value.
    ''' </summary>
    Private Function getDokGruppeFromRow(ByVal row As DataRow) As DokGruppenTypes
        Dim result As DokGruppenTypes = Nothing
        Dim DokArt As String
        Dim Dateiname As String
        Try
            DokArt = row(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString
            Dateiname = row(DLM.DFN(DLM.FieldIDs.FullPath)).ToString
        Catch ex As Exception
            ' If either column cannot be read, the row is treated as a part.
            Return DokGruppenTypes.Parts
        End Try
        If PartTypes.Contains(DokArt) Then
            result = DokGruppenTypes.Parts
        ElseIf AssemblyTypes.Contains(DokArt) Then
            result = DokGruppenTypes.Assemblies
        ElseIf DraftTypes.Contains(DokArt) Then
            result = DokGruppenTypes.Drafts
        End If
        If Config.AsBoolean(ConfigItem.UseSpecialGroup0) Then
            ' Both sides are lower-cased, so the prefix test ignores case.
            If Dateiname.ToLower.StartsWith(Config.AsString(ConfigItem.SpecialGroup0).ToLower) Then
                result = DokGruppenTypes.Special1
            End If
        End If
        If Config.AsBoolean(ConfigItem.UseSpecialGroup1) Then
            If Dateiname.ToLower.StartsWith(Config.AsString(ConfigItem.SpecialGroup1).ToLower) Then
                result = DokGruppenTypes.Special2
            End If
        End If
        If Config.AsBoolean(ConfigItem.UseSpecialGroup2) Then
            If Dateiname.ToLower.StartsWith(Config.AsString(ConfigItem.SpecialGroup2).ToLower) Then
                result = DokGruppenTypes.Special3
            End If
        End If
        Return result
    End Function
    Private Function childs(ByVal row As DataRow, ByVal relation As FastFinderCommons.DLM.Relation, ByVal DokGruppe As DokGruppenTypes) As DataRow()
        ' The relation name is the name for the relation with the group's integer value appended.
        ' For group value 2, the name for the relation gets "2" added.
        Return row.GetChildRows(DLM.RelationName(relation) & CType(DokGruppe, Integer))
    End Function
    Private Function parents(ByVal row As DataRow, ByVal relation As DLM.Relation, ByVal DokGruppe As DokGruppenTypes) As DataRow()
        Return row.GetParentRows(DLM.RelationName(relation) & CType(DokGruppe, Integer))
    End Function
    ''' <summary>
    ''' Each related row is resolved to the row in whichever group table holds the same LinkColumn
    ''' value. Unresolved rows are skipped, and a DataRow instance already in members is not added
    ''' again.
    ''' </summary>
    Private Sub AddAll(ByVal members As List(Of DataRow), ByVal items As IEnumerable(Of DataRow), ByVal LinkColumn As String)
        For Each item As DataRow In items
            Dim row As DataRow = FindRowByLinkColumn(item(LinkColumn).ToString, LinkColumn)
            If row IsNot Nothing Then
                If members.Contains(row) Then
                Else
                    members.Add(row)
                End If
            End If
        Next
    End Sub
    Private Function FindRowByLinkColumn(ByVal LinkValue As String, ByVal LinkColumn As String) As DataRow
        For Each dg As FFViewer.DokGruppenTypes In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
            ' Group tables are searched in enum order and the first hit wins. Single quotes are
            ' doubled for the Select expression, so O'Neil becomes 'O''Neil'.
            Dim rows As DataRow() = _ADO_DB(dg).Select(LinkColumn + " = '" + LinkValue.Replace("'", "''") + "'")
            If rows IsNot Nothing AndAlso rows.Length > 0 Then
                Return rows(0)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' When the filter is this control's own echo, the colour shows whether the fixed node or a row
    ''' node was chosen. When it comes from elsewhere, the selection goes back to the fixed node
    ''' without raising anything and the control shows unfiltered. The echo is only recognised if
    ''' this is called while FilterChanged is still being raised.
    ''' </summary>
    Friend Sub FilterChangedCallback(ByVal NewFilter As Filter)
        If isFilterSetByMe Then
            If TreeView1.Nodes.Count > 0 Then
                If TreeView1.SelectedNode Is TreeView1.Nodes.Item(0) Then
                    Config.AsBoolean(ConfigItem.FilteredWithBlockProvider) = False
                    setNormalColor()
                Else
                    Config.AsBoolean(ConfigItem.FilteredWithBlockProvider) = True
                    setFilteredColor()
                End If
            End If
        Else
            If TreeView1.Nodes.Count > 0 Then
                handlingCallBack = True
                TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
                handlingCallBack = False
            End If
            setNormalColor()
            Config.AsBoolean(ConfigItem.FilteredWithBlockProvider) = False
        End If
    End Sub
    Private Sub setNormalColor()
        Me.BackColor = SystemColors.Control
        TreeView1.BackColor = SystemColors.Control
        Me.ForeColor = SystemColors.ControlText
        TreeView1.ForeColor = SystemColors.ControlText
    End Sub
    ''' <summary>
    ''' Info colours mark that the document list is filtered by this control's tree.
    ''' </summary>
    Private Sub setFilteredColor()
        Me.BackColor = SystemColors.Info
        Me.ForeColor = SystemColors.InfoText
        TreeView1.BackColor = SystemColors.Info
        TreeView1.ForeColor = SystemColors.InfoText
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If handlingCallBack Then
        Else
            ' Only top-level nodes change the filter. Child nodes only set the current document,
            ' even though each holds its own filter.
            If TreeView1.SelectedNode.Parent Is Nothing Then
                If DuringUpdate Then
                Else
                    isFilterSetByMe = True
                    RaiseEvent FilterChanged(Me, Filter)
                    isFilterSetByMe = False
                End If
            End If
            If TreeView1.SelectedNode.Tag IsNot Nothing Then
                RaiseEvent SetCurrentDocument(DirectCast(TreeView1.SelectedNode.Tag, NodeData).DoksRow)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Signature adapter so UpdateTree can be attached to Click and CheckedChanged.
    ''' </summary>
    Private Sub UpdateTree(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateTree()
    End Sub
    ''' <summary>
    ''' Gives every descendant the same check state, and only when subtree checking is on in config,
    ''' which the checkbox keeps in step.
    ''' </summary>
    Private Sub doCheckDown(ByVal node As TreeNode, ByVal check As Boolean)
        If Config.AsBoolean(ConfigItem.AuswahlSubtree) Then
            If node Is Nothing Then
            Else
                For Each child As TreeNode In node.Nodes
                    child.Checked = check
                    doCheckDown(child, check)
                Next
            End If
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Only checking spreads upward, marking every ancestor. Unchecking a node leaves its ancestors
    ''' checked.
    ''' </summary>
    Private Sub doCheckUp(ByVal node As TreeNode, ByVal check As Boolean)
        If Config.AsBoolean(ConfigItem.AuswahlUp) Then
            If node Is Nothing Then
            Else
                If check Then
                    If node.Parent Is Nothing Then
                    Else
                        node.Parent.Checked = True
                        Me.doCheckUp(node.Parent, True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' The handler is detached while other nodes are changed. Otherwise each changed node would
        ' fire AfterCheck again and repeat the propagation.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        doCheckDown(e.Node, e.Node.Checked)
        doCheckUp(e.Node, e.Node.Checked)
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
    End Sub
    Private Sub getCheckedNodes(ByVal node As TreeNode)
        If node.Checked Then
            ' A checked node without NodeData, such as the fixed first node, adds Nothing to the
            ' list.
            _checkedNodes.Add(DirectCast(node.Tag, NodeData))
        End If
        For Each child As TreeNode In node.Nodes
            getCheckedNodes(child)
        Next
    End Sub

    Private Sub withCheckBoxes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Config.AsBoolean(ConfigItem.useAuswahlBox) = withCheckBoxes.Checked
        TreeView1.CheckBoxes = withCheckBoxes.Checked
        ' Expanding everything makes every checkbox reachable. Label editing follows the checkbox
        ' setting because it drives renaming.
        TreeView1.ExpandAll()
        TreeView1.LabelEdit = withCheckBoxes.Checked
    End Sub
    Private Sub CheckSubtree_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Config.AsBoolean(ConfigItem.AuswahlSubtree) = CheckSubtree.Checked
    End Sub
    Private Sub CheckUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Config.AsBoolean(ConfigItem.AuswahlUp) = CheckUp.Checked
    End Sub


    ''' <summary>
    ''' Rebuilds from the row currently shown at node 1. With no such node, Data becomes Nothing and
    ''' only the fixed node remains.
    ''' </summary>
    Friend Sub DataReloaded()
        Me.Data = TopNode
        UpdateTree()
    End Sub

    ''' <summary>
    ''' Replaces inline editing with a rename dialog and always cancels the inline edit at the end.
    ''' The default name is this node's pending name, else a pending name stored for the same
    ''' original name, else the original name.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        If e.Node.Tag Is Nothing Then
            e.CancelEdit = True
            Return
        End If
        ' Checking the node fires AfterCheck, so subtree and upward checks apply to a renamed node
        ' as well.
        e.Node.Checked = True
        Dim OrigName As String = DirectCast(e.Node.Tag, NodeData).DoksRow(DLM.DFN(DLM.FieldIDs.KnotenName)).ToString
        Dim oldName As String = DirectCast(e.Node.Tag, NodeData).newName
        If _NodesToRename.ContainsKey(OrigName) Then
            If oldName = Nothing Then
                oldName = _NodesToRename.Item(OrigName).newName
            End If
        End If
        If oldName = Nothing Then
            oldName = OrigName
        End If
        Dim row As DataRow = DirectCast(e.Node.Tag, NodeData).DoksRow
        Dim alleDoks As New Dictionary(Of DLM.FieldIDs, String)
        ' The dialog receives every field of the first DLM table for this row, keyed by field ID.
        For Each Field As DLM.FieldSpec In DLM.Tables(0).Fields
            alleDoks.Add(Field.FieldID, row(DLM.DFN(Field.FieldID)).ToString)
        Next

        Dim inBox As New InputDN
        Dim newName As String = oldName
        With inBox
            .Config = Config
            .DLM = GlobalDLM
            .DoksRow = alleDoks
            .FileName = System.IO.Path.GetFileNameWithoutExtension(oldName)
            .ShowDialog()
            newName = .FileName
        End With
        Dim FromAssi As Boolean = inBox.IsFromAssi
        inBox.Dispose()

        ' Nothing from the dialog leaves the node as it was. A name equal to the original base
        ' name is treated like an empty one and undoes the rename.
        If newName IsNot Nothing Then
            If newName.Equals(IO.Path.GetFileNameWithoutExtension(OrigName)) Then
                newName = "" ' Cancel Rename if equals origin
            End If
            If newName.Length > 0 Then
                ' The count rises only when the node had no pending name, so renaming the same
                ' node twice counts once.
                If DirectCast(e.Node.Tag, NodeData).newName Is Nothing Then
                    NumberOfFilesToRename += 1
                    If NumberOfFilesToRename = 1 Then
                        RaiseEvent XableKopie(False)
                    End If
                End If
                e.Node.Text = NodeName(DirectCast(e.Node.Tag, NodeData).DoksRow) + " --> " + newName + System.IO.Path.GetExtension(OrigName)
                ' Swapping the tree's colours makes a node with a pending rename stand out.
                e.Node.BackColor = TreeView1.ForeColor
                e.Node.ForeColor = TreeView1.BackColor
                DirectCast(e.Node.Tag, NodeData).newName = newName
                If FromAssi Then
                    If Reservation Is Nothing Then
                        Reservation = New SQL_Save(Nothing)
                    End If
                    ' Example: FullPath "C:\p\a.pdf", original name "a.asm" and new name "b"
                    ' give "C:\p\b.asm", so the folder comes from FullPath and the extension
                    ' from the original name.
                    Dim newFilename As String = Path.GetDirectoryName(alleDoks(DLM.FieldIDs.FullPath)) + "\" + newName + System.IO.Path.GetExtension(OrigName)
                    ' Reserves the new full path, with the folder taken from FullPath and the
                    ' extension from the original name.
                    Reservation.SaveReservationToDB(newFilename)
                End If
            Else
                ' Undoing a rename lowers the count only if one was pending. When it reaches zero,
                ' copying is enabled again.
                If DirectCast(e.Node.Tag, NodeData).newName IsNot Nothing Then
                    NumberOfFilesToRename -= 1
                    If NumberOfFilesToRename = 0 Then
                        RaiseEvent XableKopie(True)
                    End If
                End If
                e.Node.Text = NodeName(DirectCast(e.Node.Tag, NodeData).DoksRow)
                ' The colours are restored as FillNode sets them, with missing files marked in
                ' tomato.
                If System.IO.File.Exists(row(DLM.DFN(DLM.FieldIDs.FullPath)).ToString) Then
                    e.Node.BackColor = TreeView1.BackColor
                    e.Node.ForeColor = TreeView1.ForeColor
                Else
                    e.Node.BackColor = System.Drawing.Color.Tomato
                    e.Node.ForeColor = System.Drawing.SystemColors.HighlightText
                End If
                DirectCast(e.Node.Tag, NodeData).newName = Nothing
            End If
        End If


        ' Records this node as the latest for its original name, even when the dialog returned
        ' Nothing.
        If _NodesToRename.ContainsKey(OrigName) Then
            _NodesToRename.Remove(OrigName)
            _NodesToRename.Add(OrigName, DirectCast(e.Node.Tag, NodeData))
        Else
            _NodesToRename.Add(OrigName, DirectCast(e.Node.Tag, NodeData))
        End If
        ' The edit is always cancelled, so the TreeView never opens its text box; the node text
        ' was already set above.
        e.CancelEdit = True
    End Sub
    ''' <summary>
    ''' Sorts by a key made of the document-type rank, the status text and KnotenName. Example: a
    ''' draft with status 3 named "x" gives "03x", which sorts before a part with status 0 named
    ''' "a", giving "10a". Nodes without NodeData are compared by their ToString text.
    ''' </summary>
    Private Class NewComparer
        Implements IComparer

        ' Führt einen case-sensitiven Vergleich von zwei Objekten durch.
        Friend Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim NodeX As NodeData = DirectCast(DirectCast(x, TreeNode).Tag, NodeData)
            Dim NodeY As NodeData = DirectCast(DirectCast(y, TreeNode).Tag, NodeData)
            If (NodeX Is Nothing) Or (NodeY Is Nothing) Then
                Return [String].Compare(x.ToString(), y.ToString())
            End If
            Dim rowX As DataRow = NodeX.DoksRow
            Dim rowY As DataRow = NodeY.DoksRow
            Dim strX As String = ExtLookup(rowX(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString)
            Dim strY As String = ExtLookup(rowY(DLM.DFN(DLM.FieldIDs.DokumentArt)).ToString)
            strX = strX & rowX(DLM.DFN(DLM.FieldIDs.StatusF)).ToString & rowX(DLM.DFN(DLM.FieldIDs.KnotenName)).ToString
            strY = strY & rowY(DLM.DFN(DLM.FieldIDs.StatusF)).ToString & rowY(DLM.DFN(DLM.FieldIDs.KnotenName)).ToString

            Return [String].Compare(strX, strY)

        End Function
        ''' <summary>
        ''' Ranks drafts first, then parts, sheet metal, ".pwd", assemblies and ".xls". Every other
        ''' extension shares the last rank, "6".
        ''' </summary>
        Private Function ExtLookup(ByVal e As String) As String
            Select Case e.ToLower
                Case ".dft" : Return "0"
                Case ".par" : Return "1"
                Case ".psm" : Return "2"
                Case ".pwd" : Return "3"
                Case ".asm" : Return "4"
                Case ".xls" : Return "5"
                Case Else : Return "6"
            End Select
        End Function

    End Class

End Class
