' Builds a folder tree from the configured watch folders and the rows of the current document
' table, and tags each node with a filter over the path fields. Selecting a node raises
' FilterChanged with that node's filter. The tree is rebuilt through the private GenerateTreeView
' event in three cases: when the control is entered after the document group changed, when
' CurrentTable is set while no other filter is active, and when the subdirectory checkbox changes.
' FilterChangedCallback receives every filter change, including this control's own, which it
' recognises through SettingMyFilter. It then colours the controls to show whether this tree's
' filter is the one in force.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports FastFinderCommons.DLM
Imports FFViewer

Partial Friend Class FolderFilter

    Friend Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raised only from TreeView1_AfterSelect, with Me as sender and the selected node's tag as the
    ''' filter.
    ''' </summary>
    Friend Event FilterChanged(ByVal Sender As Object, ByVal Filter As Filter)
    ''' <summary>
    ''' Its handler is attached in Load, so raising it before Load has run rebuilds nothing.
    ''' </summary>
    Private Event GenerateTreeView()

    Dim WatchFolders As Generic.List(Of String)

    ''' <summary>
    ''' The document group the tree was last built for; Enter compares it with DokGruppe to decide
    ''' whether to rebuild.
    ''' </summary>
    Private GeneratedFor As DokGruppenTypes
    Private _table As DataTable
    Private DokGruppe As DokGruppenTypes

    ''' <summary>
    ''' True only while this control raises its own FilterChanged, so the callback can tell its own
    ''' changes from others.
    ''' </summary>
    Private SettingMyFilter As Boolean = False
    ''' <summary>
    ''' Starts as True, so setting CurrentTable does not rebuild until FilterChangedCallback has
    ''' cleared the flag.
    ''' </summary>
    Private OtherFilterActive As Boolean = True

    ''' <summary>
    ''' Wired to Enter; it rebuilds only when CurrentTable switched groups while the rebuild was
    ''' being skipped.
    ''' </summary>
    Private Sub FolderFilter_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        If GeneratedFor <> DokGruppe Then
            RaiseEvent GenerateTreeView()
        End If
    End Sub

    Private Sub FolderFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CBAll.Text = trans.late(260, "Dateien in Unterverzeichnissen einschließen")
        CBAll.Checked = Config.AsBoolean(ConfigItem.FilterSubDirs)
        TreeView1.ImageList = imgs.imgsTreeViewFolders

        WatchFolders = New Generic.List(Of String)
        ' Each piece of the semicolon list, even an empty one, becomes a top-level folder node.
        For Each folder As String In Config.AsString(ConfigItem.WatchFolders).Split(";"c)
            WatchFolders.Add(folder)
        Next
        ' The handlers are attached after the first build, so the selection and checkbox changes
        ' made during that build raise no events.
        makeTreeView()
        AddHandler GenerateTreeView, AddressOf makeTreeView
        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
        AddHandler CBAll.CheckedChanged, AddressOf CBAll_CheckedChanged
    End Sub

    Friend WriteOnly Property CurrentTable() As DokGruppenTypes
        Set(ByVal value As DokGruppenTypes)
            DokGruppe = value
            _table = Main._ADO_DB(value)
            ' The skipped rebuild is caught up later by the Enter handler, because GeneratedFor
            ' still differs from DokGruppe.
            If OtherFilterActive Then Return
            RaiseEvent GenerateTreeView()
        End Set
    End Property


    Private Sub makeTreeView()
        If _table Is Nothing Then Return
        ' Once Load has attached the handler, changing Checked here fires CheckedChanged, which
        ' rebuilds the tree. The nested call finds both values equal and does not repeat this.
        If CBAll.Checked <> Config.AsBoolean(ConfigItem.FilterSubDirs) Then CBAll.Checked = Config.AsBoolean(ConfigItem.FilterSubDirs)

        Dim SelectedDir As String = Nothing
        Dim SelectedWasExpanded As Boolean = False
        ' Rebuilds the selected node's path below the root so it can be found again. For example,
        ' node "b" under "a" under watch folder "C:\docs" gives "C:\docs\a\b".
        If TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode IsNot TreeView1.Nodes(0) Then
            SelectedWasExpanded = TreeView1.SelectedNode.IsExpanded
            Dim node As TreeNode = TreeView1.SelectedNode
            SelectedDir = node.Text
            While node.Parent IsNot TreeView1.Nodes(0)
                node = node.Parent
                SelectedDir = node.Text & IO.Path.DirectorySeparatorChar & SelectedDir
            End While
        End If

        Dim newSelectedNode As TreeNode = Nothing

        ' Mono keeps a cleared node as SelectedNode, so the selection is dropped first.
        TreeView1.SelectedNode = Nothing
        TreeView1.Nodes.Clear()
        ' The root carries no filter, so selecting it yields Nothing as the filter.
        With TreeView1.Nodes.Add("""" & trans.late(257, "Alle Dokumente (keine Filterung)") & """")
            .Tag = Nothing
        End With
        TreeView1.BeginUpdate()

        For Each folder As String In WatchFolders

            ' TopNode is the root just added, since it is the only node at this point.
            Dim thisfolderNode As TreeNode = TreeView1.TopNode.Nodes.Add(folder)
            If folder.Equals(SelectedDir) Then newSelectedNode = thisfolderNode
            Dim thisfolder As New FilterStringField(FieldIDs.DokPfad, folder, FilterStringField.CompareType.BeginsWith)
            ' When checked, the folder node matches everything under the folder. Otherwise it also
            ' requires an empty Unterpfad, meaning files directly in the folder only.
            If CBAll.Checked Then
                thisfolderNode.Tag = thisfolder
            Else
                thisfolderNode.Tag = New FilterCombinator(thisfolder, New FilterStringField(FieldIDs.Unterpfad, "", FilterStringField.CompareType.Equal), CombinatorType.[And])
            End If

            ' Maps each relative path to its node within this watch folder; lookups go through
            ' dirIsInNodes and ignore case.
            Dim DirsInNodes As New Hashtable
            For Each drow As DataRow In _table.Rows
                ' Deleted rows are skipped, and the folder prefix is compared without regard to
                ' case.
                If Not drow.RowState = DataRowState.Deleted AndAlso drow(DFN(FieldIDs.DokPfad)).ToString.ToLower.StartsWith(folder.ToLower) Then
                    Dim FolderOnly As String = drow(DFN(FieldIDs.Unterpfad)).ToString
                    Dim subdirNode As TreeNode = Nothing
                    ' dirIsInNodes sets subdirNode only on a match, so the node is cleared here
                    ' when nothing matches.
                    If Not dirIsInNodes(DirsInNodes, FolderOnly, subdirNode) Then subdirNode = Nothing
                    ' Built for every row, even when the node already exists, because the deeper
                    ' levels below extend this filter.
                    Dim currentsubdirFilter As Filter = New FilterCombinator(thisfolder, New FilterStringField(FieldIDs.Unterpfad, FolderOnly, FilterStringField.CompareType.Equal), CombinatorType.[And])
                    If FolderOnly.Length > 0 Then
                        If subdirNode Is Nothing Then
                            subdirNode = thisfolderNode.Nodes.Add(FolderOnly)
                            If (folder & IO.Path.DirectorySeparatorChar & FolderOnly).Equals(SelectedDir) Then newSelectedNode = subdirNode
                            If CBAll.Checked Then
                                subdirNode.Tag = currentsubdirFilter
                            Else
                                subdirNode.Tag = New FilterCombinator(currentsubdirFilter, New FilterStringField(FieldIDs.Ebene2, "", FilterStringField.CompareType.Equal), CombinatorType.[And])
                            End If
                            DirsInNodes(FolderOnly) = subdirNode
                        End If

                        ' Walks Ebene2 to Ebene5 and stops at the first empty level. Each level
                        ' adds an equality on its field to the inherited filter.
                        Dim allTogether As String = FolderOnly
                        For i As Ebene = Ebene.L1 To Ebene.L4
                            Dim NextSubDir As String = drow(EbeneColumn(i)).ToString
                            If NextSubDir.Length = 0 Then Exit For
                            Dim fieldID As FieldIDs
                            Select Case i
                                Case Ebene.L1 : fieldID = FieldIDs.Ebene2
                                Case Ebene.L2 : fieldID = FieldIDs.Ebene3
                                Case Ebene.L3 : fieldID = FieldIDs.Ebene4
                                Case Ebene.L4 : fieldID = FieldIDs.Ebene5
                            End Select
                            Dim currentDirfilter As New FilterStringField(fieldID, NextSubDir, FilterStringField.CompareType.Equal)
                            currentsubdirFilter = New FilterCombinator(currentsubdirFilter, currentDirfilter, CombinatorType.[And])
                            allTogether &= IO.Path.DirectorySeparatorChar & NextSubDir
                            ' When the path is found, subdirNode moves to the existing node, so
                            ' the next level attaches beneath it.
                            If Not dirIsInNodes(DirsInNodes, allTogether, subdirNode) Then
                                Dim newNode As TreeNode = subdirNode.Nodes.Add(NextSubDir)
                                If (folder & IO.Path.DirectorySeparatorChar & allTogether).Equals(SelectedDir) Then newSelectedNode = newNode
                                ' The deepest level has no following field, so it gets no
                                ' empty-next-level condition.
                                If i = Ebene.L4 Then
                                    newNode.Tag = currentsubdirFilter
                                Else
                                    If CBAll.Checked Then
                                        newNode.Tag = currentsubdirFilter
                                    Else
                                        ' Takes the field one value above fieldID as the next
                                        ' level. For example, with Unterpfad "a", Ebene2 "b" and
                                        ' the checkbox off, node "b" gets Unterpfad="a" And
                                        ' Ebene2="b" And next-field="".
                                        Dim nextsubdirFilter As New FilterStringField(CType(CType(fieldID, Integer) + 1, FieldIDs), "", FilterStringField.CompareType.Equal)
                                        newNode.Tag = New FilterCombinator(currentsubdirFilter, nextsubdirFilter, CombinatorType.[And])
                                    End If
                                End If
                                DirsInNodes(allTogether) = newNode
                                subdirNode = newNode
                            End If
                        Next

                    End If
                End If
            Next


        Next
        ' Everything is expanded first, then only the reselected node gets its earlier expanded
        ' state back.
        TreeView1.Nodes(0).ExpandAll()
        If newSelectedNode IsNot Nothing Then
            ' A programmatic selection raises AfterSelect, so the rebuilt node's new tag goes out
            ' through FilterChanged.
            TreeView1.SelectedNode = newSelectedNode
            If SelectedWasExpanded Then
                TreeView1.SelectedNode.Expand()
            Else
                TreeView1.SelectedNode.Collapse()
            End If
        End If
        TreeView1.EndUpdate()
        ' Recorded so that Enter skips the rebuild until the group changes again.
        GeneratedFor = DokGruppe
    End Sub

    ''' <summary>
    ''' Searches the keys one by one with a case-insensitive compare, which the Hashtable's own
    ''' lookup would not do.
    ''' </summary>
    Private Function dirIsInNodes(ByVal Nodes As Hashtable, ByVal dir As String, ByRef node As TreeNode) As Boolean
        For Each key As String In Nodes.Keys
            If String.Compare(key, dir, True) = 0 Then
                node = DirectCast(Nodes(key), TreeNode)
                Return True
            End If
        Next
        Return False
    End Function

    Friend ReadOnly Property Filter() As Filter
        Get
            ' Returns Nothing when no node is selected and when the root is selected, since the
            ' root's tag is Nothing.
            If TreeView1.SelectedNode Is Nothing Then Return Nothing
            Return DirectCast(TreeView1.SelectedNode.Tag, Filter)
        End Get
    End Property

    Friend Sub FilterChangedCallback(ByVal Sender As Object, ByVal NewFilter As Filter)
        ' And binds tighter than Or, so this branch covers this control's own change and a cleared
        ' filter sent with no sender.
        If Me Is Sender Or Sender Is Nothing And NewFilter Is Nothing Then
            OtherFilterActive = False
        ElseIf Not SettingMyFilter Then
            OtherFilterActive = True
        Else
            OtherFilterActive = False
        End If
        ' The filtered colour appears only when this control's own filter is in force and a
        ' non-root node is selected.
        If OtherFilterActive Then
            setNormalColor()
        ElseIf TreeView1.SelectedNode Is Nothing Then
            setNormalColor()
        ElseIf TreeView1.SelectedNode.Equals(TreeView1.Nodes(0)) Then
            setNormalColor()
        Else
            setFilteredColor()
        End If
    End Sub

    Private Sub setNormalColor()
        TreeView1.BackColor = System.Drawing.SystemColors.Control
        Panel2.BackColor = System.Drawing.SystemColors.Control
        CBAll.BackColor = System.Drawing.SystemColors.Control
        TreeView1.ForeColor = System.Drawing.SystemColors.ControlText
        Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        CBAll.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

    Private Sub setFilteredColor()
        TreeView1.BackColor = System.Drawing.SystemColors.Info
        Panel2.BackColor = System.Drawing.SystemColors.Info
        CBAll.BackColor = System.Drawing.SystemColors.Info
        TreeView1.ForeColor = System.Drawing.SystemColors.InfoText
        Panel2.ForeColor = System.Drawing.SystemColors.InfoText
        CBAll.ForeColor = System.Drawing.SystemColors.InfoText
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Set around the raise so that callbacks reached during it see the change as this
        ' control's own.
        SettingMyFilter = True
        RaiseEvent FilterChanged(Me, Filter)
        SettingMyFilter = False
    End Sub

    Private Sub CBAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stores the setting before rebuilding, so the check in makeTreeView finds both values
        ' equal.
        Config.AsBoolean(ConfigItem.FilterSubDirs) = CBAll.Checked
        RaiseEvent GenerateTreeView()
    End Sub

End Class
