' Shows the categories of the current document table as a tree and raises FilterChanged with the
' filter stored in the selected node's Tag. CreateTreeView builds one node per distinct category
' path, and the "include subcategories" checkbox decides whether a node also requires the next
' category level to be empty. FilterChangedReady and OtherFilterActive work together with
' FilterChangedCallback to tell this control's own filter changes apart from changes made by
' another filter. While another filter is active, the tree is reduced to its root and is rebuilt
' only when it gets focus.
Imports FastFinderCommons
Imports FastFinderCommons.DLM
Imports FastFinderCommons.Configuration
Friend Class KategorieFilter
    Inherits UserControl


    Friend Event FilterChanged(ByVal Sender As Object, ByVal Filter As FilterTypes.Filter)

    ''' <summary>
    ''' True until this control raises FilterChanged; the next FilterChangedCallback call then
    ''' counts as this control's own change and resets it.
    ''' </summary>
    Dim FilterChangedReady As Boolean = True
    ''' <summary>
    ''' Starts True, so the first CurrentTable assignment only clears the tree and the full build
    ''' waits for TreeView1_GotFocus.
    ''' </summary>
    Dim OtherFilterActive As Boolean = True
    Dim OldSelection As String = Nothing

    Dim Root As TreeNode

    ''' <summary>
    ''' Maps a path key such as "A" or "A" &amp; DirectorySeparatorChar &amp; "B" to its node, so
    ''' rows that share a category path reuse one node.
    ''' </summary>
    Dim myNodeList As Dictionary(Of String, TreeNode)

    Dim _table As DataTable

    Friend Sub New()
        InitializeComponent()
    End Sub

    Private Sub KategorieFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CBAll.Text = trans.late(259, "Dateien in Unterkategorien einschließen")
        TreeView1.ImageList = imgs.imgsTreeViewFolders

        myNodeList = New Dictionary(Of String, TreeNode)

        CBAll.Checked = Config.AsBoolean(ConfigItem.CatFilter_UnterKats, Nothing)

        AddHandler CBAll.CheckedChanged, AddressOf CBAll_CheckedChanged
        AddHandler TreeView1.GotFocus, AddressOf TreeView1_GotFocus

    End Sub

    ''' <summary>
    ''' When another filter is active, only the root is created, which avoids building the tree for
    ''' a table that is not being filtered here.
    ''' </summary>
    Friend WriteOnly Property CurrentTable() As FFViewer.DokGruppenTypes
        Set(ByVal value As FFViewer.DokGruppenTypes)

            _table = _ADO_DB(value)

            If OtherFilterActive = True Then
                ClearTreeView()
            Else
                CreateTreeView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The AfterSelect handler is detached so that clearing the nodes and adding the root do not
    ''' raise FilterChanged. When the checkbox is checked, the root has a Nothing filter, meaning no
    ''' restriction. When it is unchecked, the root filter is kat1 = "", so only rows without a
    ''' category match.
    ''' </summary>
    Private Sub ClearTreeView()

        RemoveHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect

        TreeView1.Nodes.Clear()

        Root = TreeView1.Nodes.Add(trans.late(5, "Kategorien"))

        If CBAll.Checked = True Then
            Root.Tag = Nothing
        Else
            Root.Tag = New FilterTypes.FilterStringField(FieldIDs.kat1, "", FilterTypes.FilterStringField.CompareType.equal)
        End If


        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
    End Sub

    Private Sub CreateTreeView()

        If CBAll.Checked <> Config.AsBoolean(ConfigItem.CatFilter_UnterKats, Nothing) Then
            CBAll.Checked = Config.AsBoolean(ConfigItem.CatFilter_UnterKats, Nothing)
        End If

        ' The selection has to be captured before ClearTreeView, because that call discards the
        ' selected node.
        RememberOldSelection()

        Dim expanded As Boolean = False
        If TreeView1.SelectedNode IsNot Nothing Then expanded = TreeView1.SelectedNode.IsExpanded

        TreeView1.BeginUpdate()

        ClearTreeView()

        RemoveHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect

        myNodeList.Clear()

        ' Rows with an empty kat1 display value get no node. They are reachable only through the
        ' root filter.
        For Each i As DataRow In _table.Rows
            If i.RowState = DataRowState.Deleted Then Continue For

            Dim AcKat As String = DLM.getDBFieldsDisplay(i, FieldIDs.kat1, Config)


            Dim currentNode As TreeNode = Nothing

            ' On failure TryFindDirEntry leaves the ByRef node untouched, so the explicit reset
            ' keeps a node from an earlier row from being reused.
            If TryFindDirEntry(AcKat, currentNode) = False Then
                currentNode = Nothing
            End If

            Dim CurrentFilter As FilterTypes.Filter
            CurrentFilter = New FilterTypes.FilterStringField(FieldIDs.kat1, AcKat, FilterTypes.FilterStringField.CompareType.equal)

            If AcKat.Length > 0 Then
                If currentNode Is Nothing Then
                    currentNode = Root.Nodes.Add(AcKat, AcKat)
                    If CBAll.Checked = True Then
                        currentNode.Tag = CurrentFilter
                    Else
                        ' With the checkbox unchecked, the node matches only rows directly in the
                        ' category. Example: node "A" gets kat1 = "A" AND kat2 = "", which
                        ' excludes a row with kat1 "A" and kat2 "B".
                        currentNode.Tag = New FilterTypes.FilterCombinator(CurrentFilter, New FilterTypes.FilterStringField(FieldIDs.kat2, "", FilterTypes.FilterStringField.CompareType.equal), FilterTypes.CombinatorType._AND)
                    End If

                    myNodeList(AcKat) = currentNode
                End If

                Dim MainDir As String = AcKat
                Dim AcField As FieldIDs
                ' Walks the deeper levels and stops at the first empty column. Each level ANDs one
                ' more equality onto CurrentFilter, so the node "A\B" filters on kat1 = "A" AND
                ' kat2 = "B".
                For f As DLM.Kategorie = DLM.Kategorie.main_kat To DLM.Kategorie.kat4
                    Dim AcKat2 As String = i(DLM.KategorieColumn(f)).ToString()
                    If AcKat2.Length = 0 Then Exit For

                    Select Case f
                        Case DLM.Kategorie.main_kat : AcField = FieldIDs.kat2
                        Case DLM.Kategorie.kat2 : AcField = FieldIDs.kat3
                        Case DLM.Kategorie.kat3 : AcField = FieldIDs.kat4
                        Case DLM.Kategorie.kat4 : AcField = FieldIDs.volltext
                    End Select
                    Dim NewFilter As New FilterTypes.FilterStringField(AcField, AcKat2, FilterTypes.FilterStringField.CompareType.equal)
                    CurrentFilter = New FilterTypes.FilterCombinator(CurrentFilter, NewFilter, FilterTypes.CombinatorType._AND)

                    MainDir = MainDir & System.IO.Path.DirectorySeparatorChar & AcKat2

                    ' When the node is found, currentNode moves to it through ByRef. Otherwise
                    ' currentNode is still the parent, which receives the new subnode.
                    If TryFindDirEntry(MainDir, currentNode) = False Then

                        Dim subnode As TreeNode = currentNode.Nodes.Add(AcKat2, AcKat2)

                        ' There is no deeper level to exclude, so the deepest node always carries
                        ' the plain accumulated filter.
                        If f = DLM.Kategorie.kat4 Then
                            subnode.Tag = CurrentFilter
                            
                        Else
                            If CBAll.Checked = True Then
                                subnode.Tag = CurrentFilter
                            Else

                                ' AcField + 1 depends on the FieldIDs values for the levels being
                                ' consecutive. For node "A\B", AcField is kat2, so the filter adds
                                ' kat3 = "".
                                Dim NexField As New FilterTypes.FilterStringField(AcField + 1, "", FilterTypes.FilterStringField.CompareType.equal)

                                subnode.Tag = New FilterTypes.FilterCombinator(CurrentFilter, NexField, FilterTypes.CombinatorType._AND)
                            End If
                        End If

                        myNodeList(MainDir) = subnode
                        currentNode = subnode
                    End If
                Next
            End If

        Next

        TreeView1.EndUpdate()

        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect

        ' This runs after the handler is reattached, so restoring the selection raises
        ' FilterChanged for the restored node.
        RebuildOldSelection()
    End Sub

    ''' <summary>
    ''' Builds a "\"-joined text path from the root, for example "Kategorien\A\B". When the root
    ''' itself is selected, the earlier remembered path is kept.
    ''' </summary>
    Private Sub RememberOldSelection()

        Dim previousSelection As String = OldSelection

        If TreeView1.SelectedNode IsNot Nothing Then
            OldSelection = TreeView1.SelectedNode.Text
            Dim ancestor As TreeNode = TreeView1.SelectedNode.Parent
            Do While ancestor IsNot Nothing
                OldSelection = ancestor.Text & "\" & OldSelection
                ancestor = ancestor.Parent
            Loop
        End If

        If OldSelection = Root.Text Then OldSelection = previousSelection
    End Sub

    ''' <summary>
    ''' Skips parts(0), the root text, and descends by node key, since nodes are added with their
    ''' text as key. If a part no longer exists, it stops there and selects the deepest match,
    ''' falling back to the root.
    ''' </summary>
    Private Sub RebuildOldSelection()
        If OldSelection IsNot Nothing Then

            Dim ParentNode As TreeNode = Root
            Dim newParent As TreeNode

            Dim parts() As String = OldSelection.Split("\"c)

            For i As Integer = 1 To parts.Length - 1
                If parts(i).Length > 0 Then

                    newParent = ParentNode.Nodes(parts(i))

                    If newParent IsNot Nothing Then
                        ParentNode = newParent
                    Else
                        Exit For
                    End If
                End If
            Next

            TreeView1.SelectedNode = ParentNode
            ParentNode.Expand()


        End If
    End Sub

    Private Function TryFindDirEntry(ByVal dir As String, ByRef node As TreeNode) As Boolean

        If myNodeList.ContainsKey(dir) Then
            node = myNodeList(dir)
            Return True
        End If


        Return False
    End Function

    Friend ReadOnly Property Filter() As FilterTypes.Filter
        Get
            ' Returns Nothing both when nothing is selected and for a checked-mode root, whose Tag
            ' is Nothing.
            If TreeView1.SelectedNode Is Nothing Then Return Nothing
            Return TreeView1.SelectedNode.Tag
        End Get
    End Property

    ''' <summary>
    ''' A call while FilterChangedReady is True comes from another filter. In that case the tree is
    ''' reset to the root without raising an event, and OtherFilterActive is set. Otherwise the call
    ''' echoes this control's own change, and the colours show whether that change restricts
    ''' anything.
    ''' </summary>
    Friend Sub FilterChangedCallback(ByVal NewFilter As FilterTypes.Filter)

        If FilterChangedReady = True Then
            RemoveHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
            OtherFilterActive = True
            If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = Root
            setNormalColor()
            AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
        Else
            FilterChangedReady = True
            OtherFilterActive = False

            If TreeView1.SelectedNode Is Root Then
                If Filter Is Nothing Then
                    setNormalColor()
                Else
                    setFilteredColor()
                End If
            Else
                setFilteredColor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normal colours mean this control currently applies no filter.
    ''' </summary>
    Private Sub setNormalColor()
        TreeView1.BackColor = SystemColors.Control
        Panel2.BackColor = SystemColors.Control
        CBAll.BackColor = SystemColors.Control
        TreeView1.ForeColor = SystemColors.ControlText
        Panel2.ForeColor = SystemColors.ControlText
        CBAll.ForeColor = SystemColors.ControlText
    End Sub
    ''' <summary>
    ''' Info colours mark that this control's selection is the active filter.
    ''' </summary>
    Private Sub setFilteredColor()
        TreeView1.BackColor = SystemColors.Info
        Panel2.BackColor = SystemColors.Info
        CBAll.BackColor = SystemColors.Info
        TreeView1.ForeColor = SystemColors.InfoText
        Panel2.ForeColor = SystemColors.InfoText
        CBAll.ForeColor = SystemColors.InfoText
    End Sub

    ''' <summary>
    ''' A Nothing filter is raised only when this control owns the filtering, so selecting the root
    ''' does not clear another control's active filter.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If Filter Is Nothing Then
            If OtherFilterActive = False Then
                FilterChangedReady = False
                RaiseEvent FilterChanged(Me, Filter)
            End If
        Else
            FilterChangedReady = False
            RaiseEvent FilterChanged(Me, Filter)
        End If
    End Sub

  
    ''' <summary>
    ''' Stores the new choice in the configuration and rebuilds the tree, because every node Tag
    ''' depends on the checkbox state.
    ''' </summary>
    Private Sub CBAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Config.AsBoolean(ConfigItem.CatFilter_UnterKats, Nothing) = CBAll.Checked
        CreateTreeView()
    End Sub

    ''' <summary>
    ''' Lazy rebuild: when a root exists but has no children, the tree was only cleared while
    ''' another filter was active.
    ''' </summary>
    Private Sub TreeView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Root IsNot Nothing Then
            If Root.Nodes.Count = 0 Then
                CreateTreeView()
            End If
        End If
    End Sub
End Class
