''' <summary>
''' Dockable pane that builds a tree of the direct and nested members of one document row, in the
''' direction given by IsBOM, and turns the choice of a top-level node into a filter for other
''' views. The create button toggles: UpdateTree fills the tree from the row set through
''' CreateFromDataRow by recursing through GetDirectMembers, and a second press clears it. Each
''' filled node stores a NodeData whose filter matches its own full path and every full path below
''' it, optionally widened by Bennenung values. FilterChanged and FilterChangedCallback pass filters
''' out and back in, and isFilterSetByMe and handlingCallBack tell the pane's own changes from those
''' set elsewhere. Label edits are replaced by a naming dialog that records pending renames per
''' document name and reports through XableKopie whether any are pending.
''' </summary>
Public Class Usage
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Raised when a top-level node is chosen outside a rebuild, and on removal; the filter is
    ''' Nothing for the all-documents node or an empty tree.
    ''' </summary>
    Public Event FilterChanged(ByVal Sender As Object, ByVal Filter As FastFinderCommons.FilterTypes.Filter)
    ''' <summary>
    ''' Raised for every chosen node that carries NodeData, including nodes below the top level that
    ''' change no filter.
    ''' </summary>
    Public Event SetCurrentDocument(ByVal row As DataRow)
    ''' <summary>
    ''' Raised with False when the first pending rename appears and with True once none remain, as
    ''' well as on every rebuild and removal.
    ''' </summary>
    Public Event XableKopie(ByVal Xable As Boolean)
    Private _isBOM As Boolean = True  'as usage of a document / implosion of ...
    ''' <summary>
    ''' Set only around this pane's own RaiseEvent FilterChanged calls, so FilterChangedCallback can
    ''' tell an echo of its own filter from one set elsewhere.
    ''' </summary>
    Dim isFilterSetByMe As Boolean = False
    ''' <summary>
    ''' While True, TreeView1_AfterSelect returns at once, so selecting the all-documents node from
    ''' a callback or a reload raises no events.
    ''' </summary>
    Dim handlingCallBack As Boolean = False
    ''' <summary>
    ''' Counts nodes that currently hold a pending new name; crossing between 0 and 1 drives
    ''' XableKopie.
    ''' </summary>
    Dim NumberOfFilesToRename As Integer = 0
    ''' <summary>
    ''' Created on the first reservation requested from the naming dialog and reused afterwards.
    ''' </summary>
    Dim SQL_SaveInstance As SQL_Save

    Sub New()
        InitializeComponent()
        ' Both the button and the revisions box go through the toggle in UpdateTree(sender, e), so
        ' with a tree shown a change of the revisions box clears the tree rather than rebuilding
        ' it.
        AddHandler BtnErstellen.Click, AddressOf UpdateTree
        AddHandler cbWithRevisions.CheckedChanged, AddressOf UpdateTree
        ' Ordering is applied by the explicit Sort call after each fill in UpdateTree.
        TreeView1.TreeViewNodeSorter = New Usage.NewComparer
        TreeView1.Sorted = False
    End Sub

    ''' <summary>
    ''' Needs to be set before Load, which reads it to decide whether selection boxes and label
    ''' editing are offered; the fill methods also pass it to GetDirectMembers at every level.
    ''' </summary>
    Public WriteOnly Property IsBOM() As Boolean
        Set(ByVal value As Boolean)
            _isBOM = value
        End Set
    End Property

    Friend Sub RemoveUsageList()
        ' The button caption doubles as the state flag: Entfernen means a tree is shown, so only
        ' then is the removal branch of the toggle taken, never a build.
        If (BtnErstellen.Text.Equals(trans.Late(416, "Entfernen"))) Then
            UpdateTree(Nothing, Nothing)
        End If
    End Sub

    Private Sub UsageFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnErstellen.Text = trans.Late(236, "Erstellen")
        cbWithRevisions.Text = trans.Late(1034, "Revisionen anzeigen")
        withCheckBoxes.Text = trans.Late(1051, "Mit Auswahlboxen")
        CheckSubtree.Text = trans.Late(1067, "Untergeordnete Elemente ankreuzen")
        CheckUp.Text = trans.Late(1082, "Nach oben ankreuzen")
        TreeView1.ImageList = FastFinderCommons.Configuration.imgs.imgsFileTypes
        ' In the designer every selection control is shown regardless of configuration.
        If Me.DesignMode Then
            gbAuswahl.Visible = True
            TreeView1.LabelEdit = True
            withCheckBoxes.Checked = True
        Else
            If _isBOM Then
                ' All three follow the same configuration item, so label editing, which opens the
                ' rename dialog, is on exactly when selection boxes are.
                gbAuswahl.Visible = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Show_Selection_BoxesInUsage, Nothing)
                TreeView1.LabelEdit = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Show_Selection_BoxesInUsage, Nothing)
                withCheckBoxes.Checked = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Show_Selection_BoxesInUsage, Nothing)
            Else
                ' With IsBOM False, check boxes and renaming are switched off and the tree is
                ' shown expanded.
                gbAuswahl.Visible = False
                TreeView1.LabelEdit = False
                withCheckBoxes.Checked = False
                TreeView1.CheckBoxes = False
                TreeView1.LabelEdit = False
                TreeView1.ExpandAll()
            End If
        End If
        CheckSubtree.Checked = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageSubTree, Nothing)
        CheckUp.Checked = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageListUpwards, Nothing)

        ' Handlers are attached only after the check boxes were set from configuration above, so
        ' those assignments do not write straight back to the configuration.
        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect

        AddHandler withCheckBoxes.CheckedChanged, AddressOf WithCheckBoxes_CheckedChanged
        AddHandler CheckSubtree.CheckedChanged, AddressOf CheckSubtree_CheckedChanged
        AddHandler CheckUp.CheckedChanged, AddressOf CheckUp_CheckedChanged
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        AddHandler TreeView1.BeforeLabelEdit, AddressOf TreeView1_BeforeLabelEdit
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged
        SQL_SaveInstance = Nothing
        ' Created here; UpdateTree checks it for Nothing before clearing, as it may run before
        ' Load.
        _NodesToRename = New Dictionary(Of String, NodeData)
    End Sub

    ''' <summary>
    ''' Besides storing the root row for the next UpdateTree, immediately repaints the existing tree
    ''' so nodes showing this row are highlighted.
    ''' </summary>
    Friend WriteOnly Property CreateFromDataRow() As DataRow
        Set(ByVal value As DataRow)
            _CreateFromDataRow = value
            For Each Node As TreeNode In TreeView1.Nodes
                MarkNode(Node)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Walks only the children of the given node, so top-level nodes keep their colours; every
    ''' other node gets highlight colours if its row is the very same DataRow object, else the
    ''' colours saved in its NodeData.
    ''' </summary>
    Private Sub MarkNode(ByVal Node As TreeNode)
        For Each subNode As TreeNode In Node.Nodes
            If CType(subNode.Tag, NodeData).DoksRow Is _CreateFromDataRow Then
                subNode.BackColor = SystemColors.Highlight
                subNode.ForeColor = SystemColors.HighlightText
            Else
                subNode.BackColor = CType(subNode.Tag, NodeData).BackColor
                subNode.ForeColor = CType(subNode.Tag, NodeData).ForeColor
            End If
            MarkNode(subNode)
        Next
    End Sub

    Friend ReadOnly Property Filter() As FastFinderCommons.FilterTypes.Filter
        Get
            ' Nothing when nothing is chosen or when the all-documents node (no Tag) is chosen;
            ' otherwise the subtree filter built by FillNode or FillNodeWithRevisions.
            If TreeView1.SelectedNode Is Nothing Then
                Return Nothing
            Else
                If TreeView1.SelectedNode.Tag Is Nothing Then
                    Return Nothing
                Else
                    Return CType(TreeView1.SelectedNode.Tag, NodeData).filter
                End If
            End If
        End Get
    End Property

    Friend ReadOnly Property SelectedRow() As DataRow
        Get
            ' The all-documents node has no Tag and yields Nothing.
            If TreeView1.SelectedNode.Tag Is Nothing Then
                Return Nothing
            Else
                Return CType(TreeView1.SelectedNode.Tag, NodeData).DoksRow
            End If
        End Get
    End Property

    Friend ReadOnly Property CheckedNodes() As List(Of NodeData)
        Get
            ' Rebuilt on each read by walking every node depth first through GetCheckedNodes,
            ' which appends to the shared _checkedNodes.
            _checkedNodes = New List(Of NodeData)
            For Each Node As TreeNode In TreeView1.Nodes
                GetCheckedNodes(Node)
            Next
            Return _checkedNodes
        End Get
    End Property

    Friend ReadOnly Property TopNode() As DataRow
        Get
            ' Index 1 is the document root added after the all-documents node; with only that
            ' node, or an empty tree, there is no root row.
            If TreeView1.Nodes.Count > 1 Then
                Dim re = TreeView1.Nodes(1).Tag
                If re Is Nothing Then
                    FastFinderCommons.Configuration.Err("Alle Dokumente nicht oberster Knoten")
                    Return Nothing
                Else
                    Return CType(re, NodeData).DoksRow
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property


    Private Sub UpdateTree()

        ' Set first so the button reads as remove while building; reset below if no document root
        ' gets added.
        BtnErstellen.Text = trans.Late(416, "Entfernen")
        Me.Cursor = Cursors.WaitCursor
        NumberOfFilesToRename = 0
        RaiseEvent XableKopie(True)
        ' Keeps TreeView1_AfterSelect from raising FilterChanged while Clear and Add shift the
        ' selection.
        DuringUpdate = True
        TreeView1.BeginUpdate()
        Dim oldNode As NodeData = Nothing
        Dim NodeWasExpanded As Boolean = False
        If TreeView1.SelectedNode Is Nothing Then
        Else
            NodeWasExpanded = TreeView1.SelectedNode.IsExpanded
            If TreeView1.Nodes.Contains(TreeView1.SelectedNode) Then
                If TreeView1.SelectedNode.Tag Is Nothing Then
                Else
                    oldNode = Nothing
                End If
            Else
                oldNode = CType(TreeView1.SelectedNode.Tag, NodeData)
            End If
        End If
        TreeView1.Nodes.Clear()
        ' The header row lists the same four fields, in the same order, that NodeName appends to
        ' each document name.
        Dim FilterText As String = """" & trans.Late(257, "Alle Dokumente (keine Filterung)") & """ (" & Main.Config.UserFriendlyName(FastFinderCommons.DLM.FieldIDs.Dokumentstatus) & "/" & Main.Config.UserFriendlyName(FastFinderCommons.DLM.FieldIDs.Bennenung) & "/" & Main.Config.UserFriendlyName(FastFinderCommons.DLM.FieldIDs.Revision) & "/" & Main.Config.UserFriendlyName(FastFinderCommons.DLM.FieldIDs.FilesizeInBytes) & ")"
        ' The all-documents node carries no Tag, which Filter, SelectedRow and
        ' TreeView1_AfterSelect treat as no filter.
        TreeView1.Nodes.Add(FilterText).Tag = Nothing

        Dim CreateNode As TreeNode = Nothing
        If _CreateFromDataRow Is Nothing Then
        Else
            ' The node key is the document name, which MayAdd compares against ancestors.
            CreateNode = TreeView1.Nodes.Add(KeyName(_CreateFromDataRow), NodeName(_CreateFromDataRow))
            If cbWithRevisions.Checked Then
                FillNodeWithRevisions(CreateNode, _CreateFromDataRow)
            Else
                FillNode(CreateNode, _CreateFromDataRow)
            End If
        End If
        ' Reorders siblings at every level using NewComparer.
        TreeView1.Sort()
        TreeView1.EndUpdate()
        DuringUpdate = False
        ' Applied after EndUpdate, and only for IsBOM with selection boxes enabled in
        ' configuration.
        TreeView1.CheckBoxes = _isBOM AndAlso Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Show_Selection_BoxesInUsage, Nothing)
        ' These selections happen after DuringUpdate is cleared, so unless handlingCallBack is
        ' set, as in DataReloaded, they raise FilterChanged: Nothing for the all-documents node,
        ' or the root's whole subtree filter.
        If CreateNode Is Nothing Then
            TreeView1.SelectedNode = TreeView1.Nodes(0)
            BtnErstellen.Text = trans.Late(236, "Erstellen")
        Else
            TreeView1.SelectedNode = CreateNode
        End If
        Me.Cursor = Cursors.Default
        ' Pending renames refer to nodes that no longer exist after the rebuild.
        If Not _NodesToRename Is Nothing Then _NodesToRename.Clear()
    End Sub

    Private Function NodeName(ByVal row As DataRow) As String
        ' Example with the default texts: a row named bolt.par with status 1, Bennenung B,
        ' revision 2 and 1024 bytes gives "bolt.par (In Arbeit/B/2/1024)".
        Return KeyName(row) & " (" & TranslateStatus(CType(row.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentstatus)), Integer)) & "/" & row.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Bennenung)).ToString & "/" & row.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Revision)).ToString & "/" & row.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FilesizeInBytes)).ToString & ")"
    End Function

    Private Function TranslateStatus(ByVal Status As Integer) As String
        Dim retval As String
        Dim stimage As Image

        ' Statuses 0 to 5 get their own text; any other value, for example -1 or 6, reads as
        ' Unbekannt.
        Select Case Status
            Case 0
                retval = trans.Late(555, "Verfügbar")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(0)
            Case 1
                retval = trans.Late(556, "In Arbeit")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(1)
            Case 2
                retval = trans.Late(557, "Wird geprüft")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(2)
            Case 3
                retval = trans.Late(558, "Freigegeben")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(3)
            Case 4
                retval = trans.Late(559, "Festgeschrieben")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(4)
            Case 5
                retval = trans.Late(560, "Ungültig")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(5)
            Case Else
                retval = trans.Late(561, "Unbekannt")
                stimage = FastFinderCommons.Configuration.imgs.imgsSEStatus.Images(7)
        End Select
        Return retval
    End Function

    Private Function KeyName(ByVal row As DataRow) As String
        ' Document name column; serves as the TreeNode key, for cycle checks in MayAdd and as the
        ' key of _NodesToRename.
        Return row.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentname)).ToString

    End Function

    ''' <summary>
    ''' Per-node payload held in TreeNode.Tag: the subtree filter, the source row, a pending new
    ''' name and the colours MarkNode restores after highlighting.
    ''' </summary>
    Friend Class NodeData
        Friend filter As FastFinderCommons.FilterTypes.Filter
        Friend DoksRow As DataRow
        Friend newName As String
        Friend BackColor As System.Drawing.Color
        Friend ForeColor As System.Drawing.Color
        Friend Sub New(ByVal filter As FastFinderCommons.FilterTypes.Filter, ByVal row As DataRow, ByVal b As Drawing.Color, ByVal f As Drawing.Color)
            Me.filter = filter
            Me.DoksRow = row
            Me.newName = Nothing
            Me.BackColor = b
            Me.ForeColor = f
        End Sub
    End Class

    ''' <summary>
    ''' Depth-first fill that returns the full paths of this node and everything below it. Example:
    ''' A holding B and C, with B holding D, returns {D} for D, {B, D} for B and {A, B, D, C} for A,
    ''' so choosing A filters to all four paths. A member reached through two branches is added
    ''' under both, and its path appears twice in the ancestors' lists.
    ''' </summary>
    Private Function FillNode(ByVal Root As TreeNode, ByVal DoksRow As DataRow) As List(Of String)
        Dim keys As List(Of String)
        ' A missing file paints the node tomato before the colours are saved in NodeData.
        If IO.File.Exists(FastFinderCommons.DLM.RemoveMemberName(DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FullPath)).ToString)) Then
        Else
            Root.BackColor = Color.Tomato
            Root.ForeColor = SystemColors.HighlightText
        End If
        keys = New List(Of String) From {DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FullPath)).ToString}

        ' The IsBOM flag is passed unchanged to every level, so the whole tree follows one
        ' direction.
        For Each newRow In Main._ADO_DB.GetDirectMembers(DoksRow, _isBOM)
            Dim key As String = KeyName(newRow)
            ' Skips a member whose name equals this node or any ancestor, which stops cycles such
            ' as A containing B containing A.
            If MayAdd(key, Root) Then
                Dim newNode As TreeNode = Root.Nodes.Add(key, NodeName(newRow))
                keys.AddRange(FillNode(newNode, newRow))
            End If
        Next
        Dim filter As FastFinderCommons.FilterTypes.Filter
        filter = New FastFinderCommons.FilterTypes.FilterIn(FastFinderCommons.DLM.FieldIDs.FullPath, keys)
        ' The Tag is set only after the children are filled, so the filter includes every
        ' descendant path.
        Root.Tag = New NodeData(filter, DoksRow, Root.BackColor, Root.ForeColor)
        ' The image key is the lower-cased file type, looked up in the file type image list set in
        ' Load.
        Root.ImageKey = DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.oft)).ToString.ToLower
        Root.SelectedImageKey = Root.ImageKey
        Root.Expand()
        Return keys
    End Function

    Private Function FillNodeWithRevisions(ByVal Root As TreeNode, ByVal DoksRow As DataRow) As List(Of String)()
        ' Element 0 collects full paths and element 1 Bennenung values from the same subtree.
        Dim keys(1) As List(Of String)
        If IO.File.Exists(FastFinderCommons.DLM.RemoveMemberName(DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FullPath)).ToString)) Then
        Else
            Root.BackColor = Color.Tomato
            Root.ForeColor = SystemColors.HighlightText
        End If

        keys(0) = New List(Of String)
        keys(1) = New List(Of String)
        Dim bn = DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Bennenung)).ToString
        keys(0).Add(DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FullPath)).ToString)
        ' Bennenung values of zero or one character are left out, so they never widen the filter.
        If bn.Length > 1 Then
            keys(1).Add(bn)
        End If
        For Each newRow In Main._ADO_DB.GetDirectMembers(DoksRow, _isBOM)
            Dim key As String = KeyName(newRow)
            If MayAdd(key, Root) Then
                Dim newNode As TreeNode = Root.Nodes.Add(key, NodeName(newRow))
                Dim retKeys() As List(Of String)
                retKeys = FillNodeWithRevisions(newNode, newRow)
                keys(0).AddRange(retKeys(0))
                keys(1).AddRange(retKeys(1))
            Else
            End If
        Next
        Dim filter As FastFinderCommons.FilterTypes.Filter
        ' Without any usable Bennenung the filter equals the FillNode one; otherwise a row matches
        ' by full path OR by Bennenung, which also takes in other rows sharing a collected
        ' Bennenung.
        If keys(1).Count = 0 Then
            filter = New FastFinderCommons.FilterTypes.FilterIn(FastFinderCommons.DLM.FieldIDs.FullPath, keys(0))
        Else
            filter = New FastFinderCommons.FilterTypes.FilterCombinator(New FastFinderCommons.FilterTypes.FilterIn(FastFinderCommons.DLM.FieldIDs.FullPath, keys(0)), _
                                                                        New FastFinderCommons.FilterTypes.FilterIn(FastFinderCommons.DLM.FieldIDs.Bennenung, keys(1)), _
                                                                        FastFinderCommons.FilterTypes.CombinatorType.[OR])
        End If

        Root.Tag = New NodeData(filter, DoksRow, Root.BackColor, Root.ForeColor)
        Root.ImageKey = DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.oft)).ToString.ToLower
        Root.SelectedImageKey = Root.ImageKey
        Root.Expand()
        Return keys
    End Function

    ''' <summary>
    ''' Walks up through Parent to the top; a match at any level, the node itself included, returns
    ''' False. Example: under path A &gt; B, key A gives False and key C gives True.
    ''' </summary>
    Private Function MayAdd(ByVal key As String, ByVal parent As TreeNode) As Boolean
        If Not parent Is Nothing Then
            If parent.Name.Equals(key) Then
                Return False
            Else
                Return MayAdd(key, parent.Parent)
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' For an echo of this pane's own FilterChanged, only the filtered flag and colours follow
    ''' whether the all-documents node is chosen; for a filter set elsewhere, the pane falls back to
    ''' the all-documents node and normal colours.
    ''' </summary>
    Friend Sub FilterChangedCallback(ByVal NewFilter As FastFinderCommons.FilterTypes.Filter)
        If isFilterSetByMe Then
            If TreeView1.Nodes.Count > 0 Then
                If TreeView1.SelectedNode Is TreeView1.Nodes(0) Then
                    Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FilterIsSet, Nothing) = False
                    SetNormalColor()
                Else
                    Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FilterIsSet, Nothing) = True
                    SetFilteredColor()
                End If
            End If
        Else
            If TreeView1.Nodes.Count > 0 Then
                handlingCallBack = True
                ' handlingCallBack stops this selection from raising FilterChanged again and
                ' overriding the filter that was just set elsewhere.
                TreeView1.SelectedNode = TreeView1.Nodes(0)
                handlingCallBack = False
            End If
            SetNormalColor()
            Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FilterIsSet, Nothing) = False
        End If
    End Sub

    Private Sub ConfigChanged(ByVal Sender As FastFinderCommons.Configuration.ConfigClass, ByVal Which As FastFinderCommons.Configuration.ConfigItem)
        ' Only the two filtered-colour items matter; SetColor repaints in filtered colours only
        ' while FilterIsSet is True.
        Select Case Which
            Case FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredBACKGROUND, FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredTEXT
                SetColor()
        End Select
    End Sub

    Private Sub SetColor()
        If Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FilterIsSet, Nothing) = True Then
            SetFilteredColor()
        Else
            SetNormalColor()
        End If

    End Sub

    Private Sub SetNormalColor()
        Me.BackColor = SystemColors.Control
        TreeView1.BackColor = SystemColors.Control
        Me.ForeColor = SystemColors.ControlText
        TreeView1.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub SetFilteredColor()
        TreeView1.BackColor = Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredBACKGROUND, Nothing)
        TreeView1.ForeColor = Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredTEXT, Nothing)
        Me.BackColor = Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredBACKGROUND, Nothing)
        Me.ForeColor = Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColorOfFilteredTEXT, Nothing)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Selections made from callbacks or reloads are ignored entirely.
        If handlingCallBack Then Return
        ' Only top-level nodes change the filter; choosing a member below the root only reports
        ' its document.
        If TreeView1.SelectedNode.Parent Is Nothing Then
            If DuringUpdate Then
            Else
                isFilterSetByMe = True
                RaiseEvent FilterChanged(Me, Filter)
                isFilterSetByMe = False
            End If
        End If
        If Not TreeView1.SelectedNode.Tag Is Nothing Then
            RaiseEvent SetCurrentDocument(CType(TreeView1.SelectedNode.Tag, NodeData).DoksRow)
        End If
    End Sub

    Private Sub UpdateTree(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Removal branch: after Clear nothing is selected, so Filter is Nothing and listeners get
        ' a cleared filter; should FilterChangedCallback be called meanwhile, it finds no nodes
        ' and changes nothing, so flag and colours are reset below.
        If BtnErstellen.Text.Equals(trans.Late(416, "Entfernen")) Then
            BtnErstellen.Text = trans.Late(236, "Erstellen")
            TreeView1.Nodes.Clear()
            NumberOfFilesToRename = 0
            RaiseEvent XableKopie(True)
            If Not _NodesToRename Is Nothing Then _NodesToRename.Clear()
            isFilterSetByMe = True
            RaiseEvent FilterChanged(Me, Filter)
            isFilterSetByMe = False
            Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.FilterIsSet, Nothing) = False
            SetNormalColor()
        Else
            UpdateTree()
        End If
    End Sub

    Private Sub DoCheckDown(ByVal node As TreeNode, ByVal check As Boolean)
        ' Both switches are read from configuration on every call, so toggling the check boxes
        ' takes effect at the next check.
        If Not Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageSubTree, Nothing) Then Return
        If node Is Nothing Then Return
        For Each node1 As TreeNode In node.Nodes
            node1.Checked = check
            DoCheckDown(node1, check)
        Next
    End Sub

    Private Sub DoCheckUp(ByVal node As TreeNode, ByVal check As Boolean)
        If Not Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageListUpwards, Nothing) Then Return
        If node Is Nothing Then Return
        ' Only checking travels upwards, checking every ancestor up to the top; unchecking a node
        ' leaves its ancestors as they are.
        If check Then
            If node.Parent Is Nothing Then
            Else
                node.Parent.Checked = True
                DoCheckUp(node.Parent, True)
            End If
        End If
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Detached while cascading so the Checked assignments in DoCheckDown and DoCheckUp do not
        ' re-enter this handler for each node; reattached afterwards.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        DoCheckDown(e.Node, e.Node.Checked)
        DoCheckUp(e.Node, e.Node.Checked)
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
    End Sub

    Private Sub GetCheckedNodes(ByVal node As TreeNode)
        If node.Checked Then
            ' Adds the node's Tag, which is Nothing for the all-documents node.
            _checkedNodes.Add(CType(node.Tag, NodeData))
        End If
        For Each node1 As TreeNode In node.Nodes
            GetCheckedNodes(node1)
        Next
    End Sub

    Private Sub WithCheckBoxes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Label editing is switched together with check boxes because a label edit opens the
        ' rename dialog.
        Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Show_Selection_BoxesInUsage, Nothing) = withCheckBoxes.Checked
        TreeView1.CheckBoxes = withCheckBoxes.Checked
        TreeView1.ExpandAll()
        TreeView1.LabelEdit = withCheckBoxes.Checked
    End Sub

    Private Sub CheckSubtree_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageSubTree, Nothing) = CheckSubtree.Checked
    End Sub

    Private Sub CheckUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.UsageListUpwards, Nothing) = CheckUp.Checked
    End Sub

    Friend Sub DataReloaded()
        ' Re-roots the tree at the previously shown document. If that rebuild throws, the tree is
        ' rebuilt with only the all-documents node. Only where a document node was chosen (this
        ' pane's filter) does the rebuilt tree set its filter again; otherwise the active one stays
        ' and the all-documents node stays chosen.
        handlingCallBack = TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Tag Is Nothing
        ' TopNode is read from the current tree before it is rebuilt; the assignment also repaints
        ' highlights in that old tree.
        CreateFromDataRow = TopNode
        Try
            UpdateTree()
        Catch ex As Exception
            ' The failed rebuild left BeginUpdate open and DuringUpdate set, so both are undone
            ' before the fallback rebuild.
            TreeView1.EndUpdate()
            DuringUpdate = False
            CreateFromDataRow = Nothing
            UpdateTree()
        Finally
            If handlingCallBack Then TreeView1.SelectedNode = TreeView1.Nodes(0)
            handlingCallBack = False
        End Try
    End Sub

    ''' <summary>
    ''' Label editing serves only as a trigger: the in-place edit is always cancelled at the end,
    ''' and the name comes from the InputDN dialog instead.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        If e.Node.Tag Is Nothing Then Return
        e.Node.Checked = True
        Dim Name = CType(e.Node.Tag, NodeData).DoksRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentname)).ToString
        Dim NuewName = CType(e.Node.Tag, NodeData).newName
        ' A document can appear in several nodes; when this node has no pending name, one recorded
        ' for the same document name is offered as the default.
        If _NodesToRename.ContainsKey(Name) Then
            If NuewName Is Nothing Then
                NuewName = _NodesToRename(Name).newName
            End If
        End If
        If NuewName Is Nothing Then NuewName = Name
        Dim OldRow As DataRow = CType(e.Node.Tag, NodeData).DoksRow
        Dim DoksRow As New Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)
        ' Hands the dialog a text copy of every non-additional field of the first table, keyed by
        ' field ID.
        For Each field In FastFinderCommons.DLM.Tables(0).Fields
            If Not (TypeOf field Is FastFinderCommons.DLM.AdditionalField) Then DoksRow.Add(field.FieldID, OldRow.Item(FastFinderCommons.DLM.DFN(field.FieldID)).ToString)
        Next
        Dim dia As New FastFinderCommons.InputDN
        Dim NewBennenung = NuewName
        dia.Config = Main.Config
        dia.DLM = Main.GlobalDLM
        dia.DoksRow = DoksRow
        ' The dialog shows the name without extension; the original extension is appended again
        ' below.
        dia.FileName = IO.Path.GetFileNameWithoutExtension(NuewName)
        dia.ShowDialog()
        NewBennenung = dia.FileName
        Dim FromAssi = dia.IsFromAssi
        dia.Dispose()
        ' A Nothing file name leaves text, counter and colours untouched, though the node has been
        ' checked and is still recorded in _NodesToRename below.
        If Not NewBennenung Is Nothing Then
            ' Entering the unchanged base name counts as no rename.
            If NewBennenung.Equals(IO.Path.GetFileNameWithoutExtension(Name)) Then NewBennenung = ""
            If NewBennenung.Length > 0 Then
                'Rename
                If CType(e.Node.Tag, NodeData).newName Is Nothing Then
                    ' Counted only when the node had no pending name, so renaming the same node
                    ' twice adds one.
                    NumberOfFilesToRename += 1
                    If NumberOfFilesToRename = 1 Then RaiseEvent XableKopie(False)
                End If
                e.Node.Text = NodeName(CType(e.Node.Tag, NodeData).DoksRow) & " --> " & NewBennenung & IO.Path.GetExtension(Name)
                ' Swapped tree colours mark a node with a pending rename.
                e.Node.BackColor = TreeView1.ForeColor
                e.Node.ForeColor = TreeView1.BackColor
                CType(e.Node.Tag, NodeData).newName = NewBennenung
                If FromAssi Then
                    If SQL_SaveInstance Is Nothing Then SQL_SaveInstance = New SQL_Save(Nothing)
                    ' Example: FullPath parts\bolt.par with new name bolt2 gives parts\bolt2.par;
                    ' the directory comes from FullPath and the extension from the old document
                    ' name.
                    Dim fn = IO.Path.GetDirectoryName(DoksRow(FastFinderCommons.DLM.FieldIDs.FullPath)) & IO.Path.DirectorySeparatorChar & NewBennenung & IO.Path.GetExtension(Name)
                    SQL_SaveInstance.SaveReservationToDB(New FastFinderCommons.Configuration.MyFileClass(fn, Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.md5_ChksAlgorithm, Nothing), False))
                End If
            Else
                'no Rename
                If CType(e.Node.Tag, NodeData).newName IsNot Nothing Then
                    ' Only a node that had a pending name lowers the counter; reaching 0 reports
                    ' that none remain.
                    NumberOfFilesToRename -= 1
                    If NumberOfFilesToRename = 0 Then RaiseEvent XableKopie(True)
                End If
                e.Node.Text = NodeName(CType(e.Node.Tag, NodeData).DoksRow)
                ' Colours go back to the tree colours, or to tomato if the file is missing, as the
                ' fill methods paint them.
                If IO.File.Exists(FastFinderCommons.DLM.RemoveMemberName(OldRow.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.FullPath)).ToString)) Then
                    e.Node.BackColor = TreeView1.BackColor
                    e.Node.ForeColor = TreeView1.ForeColor
                Else
                    e.Node.BackColor = Color.Tomato
                    e.Node.ForeColor = SystemColors.HighlightText
                End If
                CType(e.Node.Tag, NodeData).newName = Nothing
            End If
            ' Saved so MarkNode restores these colours after a highlight.
            CType(e.Node.Tag, NodeData).ForeColor = e.Node.ForeColor
            CType(e.Node.Tag, NodeData).BackColor = e.Node.BackColor
        End If
        ' Keeps one entry per document name, always the NodeData of the node edited last.
        If _NodesToRename.ContainsKey(Name) Then
            _NodesToRename.Remove(Name)
            _NodesToRename.Add(Name, CType(e.Node.Tag, NodeData))
        Else
            _NodesToRename.Add(Name, CType(e.Node.Tag, NodeData))
        End If
        ' Cancelling stops the TreeView from applying a typed label over the text set above.
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Pending-rename records keyed by document name; cleared on every rebuild and removal.
    ''' </summary>
    Dim _NodesToRename As Dictionary(Of String, NodeData)
    ''' <summary>
    ''' Row the next UpdateTree roots the tree at; Nothing builds only the all-documents node.
    ''' </summary>
    Dim _CreateFromDataRow As DataRow
    ''' <summary>
    ''' Scratch list that GetCheckedNodes fills for CheckedNodes.
    ''' </summary>
    Dim _checkedNodes As List(Of NodeData)
    ''' <summary>
    ''' True from before Clear until EndUpdate in UpdateTree, and reset in DataReloaded's fallback.
    ''' </summary>
    Dim DuringUpdate As Boolean = False

#Region "sort nodes"
    ''' <summary>
    ''' Orders siblings by a sort string made of file-type rank, status text and document name.
    ''' </summary>
    Private Class NewComparer
        Implements IComparer
        Sub New()
        End Sub
        Friend Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim data1 As NodeData = CType(CType(x, System.Windows.Forms.TreeNode).Tag, NodeData)
            Dim data2 As NodeData = CType(CType(y, System.Windows.Forms.TreeNode).Tag, NodeData)
            ' Nodes without NodeData, such as the all-documents node, are compared by their
            ' ToString text.
            If data1 Is Nothing Or data2 Is Nothing Then
                Return String.Compare(x.ToString, y.ToString)
            Else
                Dim a As DataRow = data1.DoksRow
                Dim b As DataRow = data2.DoksRow
                Dim ExtOfa As String = ExtLookup(a.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.oft)).ToString)
                Dim ExtOfB As String = ExtLookup(b.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.oft)).ToString)
                ' Example: a .dft node in status 3 named zz gives 03zz and a .par node in status 1
                ' named bolt gives 11bolt, so the .dft node sorts first.
                Dim SortA As String = ExtOfa & a.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentstatus)).ToString & a.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentname)).ToString
                Dim SortB As String = ExtOfB & b.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentstatus)).ToString & b.Item(FastFinderCommons.DLM.DFN(FastFinderCommons.DLM.FieldIDs.Dokumentname)).ToString
                Return String.Compare(SortA, SortB)
            End If
        End Function
        Private Function ExtLookup(ByVal e As String) As String
            ' xls and xlsx share a rank, as do all unlisted types; ties fall through to status and
            ' name.
            Select Case e.ToLower()
                Case ".dft"
                    Return "0"
                Case ".par"
                    Return "1"
                Case ".psm"
                    Return "2"
                Case ".pwd"
                    Return "3"
                Case ".asm"
                    Return "4"
                Case ".xls"
                    Return "5"
                Case ".xlsx"
                    Return "5"
                Case Else
                    Return "6"
            End Select
        End Function
    End Class
#End Region
End Class
