' Edits a filter expression as a tree in a modal dialog: each TreeView node carries its Filter
' object in Tag, AND/OR combinators and negations hold their operands as child nodes, and nodes
' whose Tag is Nothing are placeholders that ask for a new field filter when selected. Execute
' builds the tree from the incoming filter, shows the form, and on OK hands back the root node's
' Tag. The context-menu actions (negate, remove, remove with subtree, wrap in AND/OR) change the
' node tree and the parent filter's Filters list or Filter property together, so both stay in
' step. Selecting a node shows an editor control for its filter in PanelProps, and changes made
' there re-render the node. In favorite mode the Closing handler also checks the entered name.
Imports System.ComponentModel
Imports System.Linq
Imports FastFinderCommons
Imports FastFinderCommons.FilterTypes

Friend Class ComplexFilterForm
	''' <summary>
	''' Names the favorite may not take; set by RealExecute before the dialog opens and checked in
	''' the Closing handler.
	''' </summary>
	Private _forbiddenNames As List(Of String)

	Private CurrentStringField As FilterStringField
	Private CurrentNumberField As FilterNumberField
    Private CurrentDateField As FilterDateField
	''' <summary>
	''' True while the new-field dialog opened from BeforeSelect is showing, so selection events
	''' raised in that time do not open a second dialog.
	''' </summary>
	Private ReturnFromDialogHack As Boolean

	Friend Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		Me.CreateTVMenu()
		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
	End Sub
	
	Private Sub ComplexFilterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label1.Text = trans.late(268, "Benutzen Sie das Kontext-Menü (rechte Maustaste), sowie Drag&Drop.")
        Me.FavPublic.Text = trans.late(269, "Für andere Benutzer freigeben")
        Me.Label8.Text = trans.late(270, "Name:")
        Me.Button1.Text = trans.late(271, "Test")
        Me.ButtonCancel.Text = trans.late(192, "Abbrechen")
        Me.ButtonOK.Text = trans.late(193, "OK")

        Me.Text = trans.late(272, "Filter bearbeiten")
        ' Node image indexes set by NodeFromFilter (1, 2, 3, or -1 for none) refer to this list.
        TreeView1.ImageList = imgs.imgsFilter
    End Sub

	''' <summary>
	''' Filter is ByRef: on OK the caller's variable gets the edited filter, or Nothing if the tree
	''' ends up empty; on cancel it is not assigned.
	''' </summary>
	Friend Function Execute(ByRef Filter As Filter, ByVal forbiddenNames As List(Of String)) As Boolean
        If Filter Is Nothing Then
            Me.Text = trans.late(273, "Filter erstellen")
        Else
            Me.Text = trans.late(272, "Filter bearbeiten")
        End If
        Return RealExecute(Filter, forbiddenNames)
    End Function

    ''' <summary>
    ''' Favorite mode: FavPanel is visible only during this call, which is also what makes the
    ''' Closing handler validate the name. Fav.Filter is passed ByRef, so VB writes the value back
    ''' to that property after RealExecute returns.
    ''' </summary>
    Friend Function Execute(ByRef Fav As FastFinderCommons.Configuration.FilterFavorite, ByVal forbiddenNames As List(Of String)) As Boolean
        Me.FavPanel.Visible = True
        Try
            If Fav.Filter Is Nothing Then
                Me.Text = trans.late(274, "Filterfavorit erstellen")
            Else
                Me.Text = trans.late(275, "Filterfavorit bearbeiten")
            End If
            Me.FavName.Text = Fav.Name
            Me.FavPublic.Checked = Fav.Global

            Dim result As Boolean = RealExecute(Fav.Filter, forbiddenNames)
            ' Name and public flag are copied back only on OK, so a cancelled dialog leaves them
            ' as they were.
            If result Then
                Fav.Name = Me.FavName.Text
                Fav.Global = Me.FavPublic.Checked
            End If
            Return result
        Finally
            Me.FavPanel.Visible = False
        End Try
    End Function

    Private Function RealExecute(ByRef Filter As Filter, ByVal forbiddenNames As List(Of String)) As Boolean
        TreeView1.Nodes.Clear()
        Dim NewNode As TreeNode
        ' A missing filter starts as an empty AND combinator, shown as an "And..." node holding
        ' only its add placeholder.
        If Filter Is Nothing Then
            NewNode = NodeFromFilter(New FilterCombinator(New Filter() {}, CombinatorType.AND))
        Else
            ' The tree is built from Filter.Copy, and the caller's variable is only reassigned
            ' after OK.
            NewNode = NodeFromFilter(Filter.Copy)
        End If
        TreeView1.Nodes.Add(NewNode)
        TreeView1.SelectedNode = NewNode
        TreeView1.ExpandAll()

        Me._forbiddenNames = forbiddenNames

        If Me.ShowDialog <> Windows.Forms.DialogResult.OK Then Return False
        ' The root node's Tag is the whole edited expression; once everything is removed the root
        ' is a placeholder with Tag Nothing, so Filter becomes Nothing.
        If TreeView1.Nodes.Count > 0 Then
            Filter = TreeView1.Nodes(0).Tag
        Else
            Filter = Nothing
        End If
        Return True
    End Function

	''' <summary>
	''' Builds a node with its whole subtree and stores the filter itself in Tag, so later edits
	''' through node.Tag change the model objects. Kind is the image index: -1 (none) for
	''' placeholders, negations and unknown types, 1 for combinators, 2 for string and number
	''' fields, 3 for date fields.
	''' </summary>
	Private Function NodeFromFilter(ByVal Value As Filter) As TreeNode
		Dim Text As String = ""
		Dim Kind As Integer = -1
		Dim Subnodes As New ArrayList

		' Nothing gives the root placeholder; its Tag stays Nothing, which BeforeSelect takes as
		' the cue to ask for a new expression.
		If Value Is Nothing Then
			Text = trans.late(276, "[Ausdruck erstellen]")
			Kind = -1
		ElseIf GetType(FilterCombinator).IsInstanceOfType(Value) Then
			Dim c As FilterCombinator = CType(Value, FilterCombinator)

			Select Case c.Combinator
				Case CombinatorType.AND
                    Text = trans.late(277, "Und...")
				Case CombinatorType.OR
                    Text = trans.late(278, "Oder...")
			End Select

			Dim subfilter As Filter
			For Each subfilter In c.Filters
				Subnodes.Add(NodeFromFilter(subfilter))
			Next subfilter
            ' Each combinator gets a trailing placeholder after its operands, so operand node
            ' indexes match indexes in c.Filters; an AND with two operands has three child nodes,
            ' the third untagged.
            Subnodes.Add(New TreeNode(trans.late(279, "[Ausdruck hinzufügen]"), -1, -1))

			Kind = 1
		ElseIf GetType(FilterStringField).IsInstanceOfType(Value) OrElse GetType(FilterNumberField).IsInstanceOfType(Value) Then
			Kind = 2

			Text = Value.Description
		ElseIf GetType(FilterDateField).IsInstanceOfType(Value) Then
			Kind = 3

			Text = Value.Description
		ElseIf GetType(FilterNegation).IsInstanceOfType(Value) Then
			Text = trans.late(280, "Nicht...")

            ' A negation whose operand is Nothing gets no child; NegateNode relies on this by
            ' building the node before setting the operand.
            If Not DirectCast(Value, FilterNegation).Filter Is Nothing Then Subnodes.Add(NodeFromFilter(DirectCast(Value, FilterNegation).Filter))

        Else
            Text = trans.late(281, "Nicht Implementiert: ") & Value.GetType.Name
		End If

        Dim NewNode As New TreeNode(Text, Kind, Kind, Subnodes.ToArray(GetType(TreeNode)))
        NewNode.Tag = Value

        Return NewNode
	End Function

	''' <summary>
	''' Re-renders a node in place from its Tag by building a fresh node and moving over its text,
	''' image and children; the node object itself stays, so its selection and position are kept.
	''' </summary>
	Private Sub UpdateNode(ByVal Node As TreeNode)
        If Not Node.TreeView Is Nothing Then Node.TreeView.BeginUpdate()

        Dim wasExpanded As Boolean = Node.IsExpanded
		Dim newnode As TreeNode = NodeFromFilter(Node.Tag)

		Node.Text = newnode.Text
		Node.ImageIndex = newnode.ImageIndex
		Node.Nodes.Clear()
		Dim subnode As TreeNode
		For Each subnode In newnode.Nodes
			Node.Nodes.Add(subnode)
		Next subnode
        ' Clearing and re-adding children leaves the node collapsed, so the earlier expanded state
        ' is restored.
        If wasExpanded Then Node.Expand()

        If Not Node.TreeView Is Nothing Then Node.TreeView.EndUpdate()
    End Sub

	Private Sub UpdateCurrentNode()
		If Not Me.TreeView1.SelectedNode Is Nothing Then UpdateNode(Me.TreeView1.SelectedNode)
	End Sub

	''' <summary>
	''' Shows the given control among PanelProps' children and hides all the others.
	''' </summary>
	Private Sub SelectPanel(ByVal Panel As Control)
        For Each C As Control In Me.PanelProps.Controls
            C.Visible = C Is Panel
        Next
	End Sub

	Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        With Me.PanelProps
            ' If the panel already shows an editor for this same filter object, it is left in
            ' place rather than rebuilt.
            If .Controls.Count > 0 AndAlso GetType(SearchField).IsInstanceOfType(.Controls(0)) AndAlso DirectCast(.Controls(0), SearchField).Filter Is e.Node.Tag Then
                'Stehen lassen
            Else
                Try
                    .Controls.Clear()
                    If GetType(Filter).IsInstanceOfType(e.Node.Tag) Then
                        ' Placeholder nodes have no Filter in Tag and leave the panel empty. The
                        ' editor's FilterChanged re-renders the selected node so its text follows
                        ' the edit.
                        Dim S As SearchField = SearchControl.CreateSearchFieldControlByFilter(e.Node.Tag, False)
                        If Not S Is Nothing Then
                            AddHandler S.FilterChanged, AddressOf Field_FilterChanged
                            .Controls.Add(S)

                            ' Focus moves to the editor only on mouse selection, so keyboard
                            ' navigation keeps focus in the tree.
                            If e.Action = TreeViewAction.ByMouse Then S.Focus()
                        End If
                    End If
                Finally
                End Try
            End If
        End With
	End Sub

	Private Sub Field_FilterChanged(ByVal Sender As SearchField)
		UpdateCurrentNode()
	End Sub

	Private Sub TreeView1_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        ' Selecting a placeholder is cancelled and replaced by asking for a new field filter. The
        ' flag is cleared again before the tree changes, and the nodes selected afterwards carry a
        ' Tag, so they do not come back into this branch.
        If Not Me.ReturnFromDialogHack AndAlso e.Node.Tag Is Nothing Then
			e.Cancel = True
			Me.ReturnFromDialogHack = True
			Dim nff As New NewFieldFilterForm
            Dim newfilter As Filter = nff.Execute
			Me.ReturnFromDialogHack = False
            If Not newfilter Is Nothing Then
                ' A root placeholder means the tree was empty: the new filter becomes the root,
                ' and the placeholder is removed after the new node is selected.
                If e.Node.Parent Is Nothing Then
                    Dim newnode As TreeNode = NodeFromFilter(newfilter)

                    e.Node.TreeView.Nodes.Add(newnode)
                    e.Node.TreeView.SelectedNode = newnode

                    e.Node.TreeView.Nodes.Remove(e.Node)
                Else
                    ' Placeholders below the root are only created as the last child of a
                    ' combinator, so the parent is a FilterCombinator; Add appends to Filters and
                    ' the node goes in just before the placeholder, which is the same position.
                    Dim parentnode As FilterCombinator = CType(e.Node.Parent.Tag, FilterCombinator)
                    parentnode.Filters.Add(newfilter)
                    Dim newnode As TreeNode = NodeFromFilter(newfilter)
                    e.Node.Parent.Nodes.Insert(e.Node.Index, newnode)
                    e.Node.TreeView.SelectedNode = newnode
                End If
            Else
                If e.Node.Parent Is Nothing Then
                    ' Cancelled on the root placeholder: nothing stays selected, so clicking it
                    ' again raises BeforeSelect again.
                    e.Node.TreeView.SelectedNode = Nothing
                Else
                    'Stehenlassen
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' True if MaybeChild is MaybeParent or anywhere below it, found by depth-first recursion.
	''' </summary>
	Private Function IsChildOrSameNode(ByVal MaybeParent As TreeNode, ByVal MaybeChild As TreeNode) As Boolean
		If MaybeParent Is MaybeChild Then Return True
		Dim X As TreeNode
		For Each X In MaybeParent.Nodes
			If IsChildOrSameNode(X, MaybeChild) Then Return True
		Next X
		Return False
	End Function

	Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        ' Drag coordinates arrive in screen space and are converted to tree client coordinates
        ' before hit-testing.
        Dim nodeOver As TreeNode = TreeView1.GetNodeAt(TreeView1.PointToClient(New Point(e.X, e.Y)))
		e.Effect = DragDropEffects.Move
		Try
            Dim nodeDrag As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
			' A node cannot be dropped onto itself or into its own subtree; any failure here, such
			' as data without a TreeNode, also gives no effect.
			If IsChildOrSameNode(nodeDrag, nodeOver) Then
				e.Effect = DragDropEffects.None
			End If
		Catch ex As Exception
			e.Effect = DragDropEffects.None
		End Try
    End Sub

	Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
		Dim Over As TreeNode = TreeView1.GetNodeAt(TreeView1.PointToClient(New Point(e.X, e.Y)))

		e.Effect = DragDropEffects.Move
	End Sub

	Private Sub TreeView1_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles TreeView1.QueryContinueDrag
		' Esc cancels a drag started in MouseMove.
		If e.EscapePressed Then e.Action = DragAction.Cancel
	End Sub

	Private Sub TreeView1_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles TreeView1.GiveFeedback
		e.UseDefaultCursors = True
	End Sub

	Private Sub TreeView1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseMove
		' A drag starts with the left button held and always drags the selected node, not the node
		' under the pointer; placeholders are never dragged.
		If e.Button <> System.Windows.Forms.MouseButtons.Left Then Return
		Dim Sel As TreeNode = TreeView1.SelectedNode
        If Sel Is Nothing OrElse Sel.Tag Is Nothing Then Return
        ' DoDragDrop blocks until the drop or cancel and returns the final effect.
        Dim Effect As DragDropEffects = Me.TreeView1.DoDragDrop(Sel, DragDropEffects.Move)
        If Effect <> Windows.Forms.DragDropEffects.Move Then Return
	End Sub

	Private Sub TreeView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp

    End Sub

	''' <summary>
	''' Builds one styled context-menu item; ImageIndex picks from imgs.imgsFilterEditKontextMenu,
	''' and the default -1 leaves it without an image. Called with "-" for the separator items.
	''' </summary>
	Private Function CreateUltimateMenu(ByVal Text As String, ByVal Optional ImageIndex As Integer = -1) As UltimateMenus.KunalMenuItem

		Dim NewItem As New UltimateMenus.KunalMenuItem

		NewItem.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.UsingVerticalGradiant
		NewItem.BackColor = System.Drawing.SystemColors.ControlLightLight
		NewItem.ShowHiliteOverSideBar = True
		NewItem.HighLightForeColor = NewItem.ForeColor
		NewItem.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.BordersUsingHiliteColor
		NewItem.HiliteColor = System.Drawing.Color.Lavender

		NewItem.Text = Text
		If ImageIndex >= 0 Then NewItem.Image = imgs.imgsFilterEditKontextMenu.Images(ImageIndex)

		Return NewItem
	End Function

	''' <summary>
	''' WithEvents lets the Handles clauses below attach to the items CreateTVMenu builds.
	''' </summary>
	Private WithEvents MI_Add As MenuItem
	Private WithEvents MI_FullRemove As MenuItem
	Private WithEvents MI_Remove As MenuItem
	Private WithEvents MI_Negate As MenuItem
	Private WithEvents MI_AND As MenuItem
	Private WithEvents MI_OR As MenuItem

	Private Sub CreateTVMenu()
        MI_Add = CreateUltimateMenu(trans.late(282, "Unterausdruck hinzufügen"))
        MI_FullRemove = CreateUltimateMenu(trans.late(283, "Ausdruck mit Unterausdrücken entfernen"), 0)
        MI_Remove = CreateUltimateMenu(trans.late(284, "Ausdruck entfernen"), 1)
        MI_Negate = CreateUltimateMenu(trans.late(285, "Ausdruck negieren"))
        MI_AND = CreateUltimateMenu(trans.late(286, "Und-Verknüpfung erstellen"), 2)
        MI_OR = CreateUltimateMenu(trans.late(287, "Oder-Verknüpfung erstellen"), 3)

        With Me.TVMenu
            .MenuItems.Add(MI_Add)
            .MenuItems.Add(CreateUltimateMenu("-"))
            .MenuItems.Add(MI_Remove)
            .MenuItems.Add(MI_FullRemove)
            .MenuItems.Add(CreateUltimateMenu("-"))
            .MenuItems.Add(MI_Negate)
            .MenuItems.Add(CreateUltimateMenu("-"))
            .MenuItems.Add(MI_AND)
            .MenuItems.Add(MI_OR)
        End With
	End Sub

	''' <summary>
	''' Runs on every open: with no selection or a placeholder selected every item is disabled,
	''' separators included; otherwise all are enabled and adding a subexpression is allowed only on
	''' combinators.
	''' </summary>
	Private Sub TVMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles TVMenu.Popup
        Dim Current As TreeNode = Me.TreeView1.SelectedNode
        If Current Is Nothing OrElse Current.Tag Is Nothing Then
            For Each MI As MenuItem In Me.TVMenu.MenuItems
                MI.Enabled = False
            Next
        Else
            For Each MI As MenuItem In Me.TVMenu.MenuItems
                MI.Enabled = True
            Next

            If Not GetType(FilterCombinator).IsInstanceOfType(Current.Tag) Then
                Me.MI_Add.Enabled = False
            End If
        End If
	End Sub

	Private Sub MI_Negate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Negate.Click
		Try
            Dim Sel As TreeNode = Me.TreeView1.SelectedNode
            NegateNode(Sel)
        Catch ex As Exception
            Utils.ExceptionBox(trans.late(288, "Fehler beim Negieren des Ausdrucks."), ex)
        End Try
    End Sub

	''' <summary>
	''' Toggles negation: a FilterNegation node is unwrapped by RemoveNode; anything else is wrapped
	''' in a new FilterNegation that takes Sel's place in both the tree and the parent filter.
	''' </summary>
	Private Sub NegateNode(ByVal Sel As TreeNode)
		If Sel Is Nothing OrElse Sel.Tag Is Nothing Then Return

        If GetType(FilterNegation).IsInstanceOfType(Sel.Tag) Then
            RemoveNode(Sel)
        Else
            Me.TreeView1.BeginUpdate()
            Try
                ' The negation node is built while its operand is still Nothing, so it gets no
                ' children; the existing Sel node is moved under it further down.
                Dim negator As New FilterNegation(Nothing)
                Dim neg As TreeNode = NodeFromFilter(negator)
                negator.Filter = Sel.Tag

                Dim NL As TreeNodeCollection
                If Sel.Parent Is Nothing Then
                    NL = Sel.TreeView.Nodes
                Else
                    NL = Sel.Parent.Nodes
                End If
                ' Under a combinator the tree index equals the Filters index, since the
                ' placeholder comes after all operands; e.g. Sel at 1 puts the negation at
                ' Filters(1), shifting Sel's filter to 2 before it is removed.
                Dim si As Integer = NL.IndexOf(Sel)
                ' At the root no parent filter needs updating: the new node becomes root, and
                ' RealExecute reads the result from the root's Tag.
                If (Not Sel.Parent Is Nothing) AndAlso GetType(FilterCombinator).IsInstanceOfType(Sel.Parent.Tag) Then
                    Dim parentnode As FilterCombinator = CType(Sel.Parent.Tag, FilterCombinator)
                    parentnode.Filters.Insert(si, neg.Tag)
                    parentnode.Filters.Remove(Sel.Tag)
                ElseIf (Not Sel.Parent Is Nothing) AndAlso GetType(FilterNegation).IsInstanceOfType(Sel.Parent.Tag) Then
                    CType(Sel.Parent.Tag, FilterNegation).Filter = negator
                End If
                NL.Insert(si, neg)
                ' Clearing the selection before Sel leaves its collection keeps the TreeView from
                ' moving the selection onto another node, possibly a placeholder whose
                ' BeforeSelect would open the dialog.
                Me.TreeView1.SelectedNode = Nothing
                NL.Remove(Sel)
                neg.Nodes.Add(Sel)
                Me.TreeView1.SelectedNode = Sel
            Finally
                Me.TreeView1.EndUpdate()
            End Try
        End If
    End Sub

	Private Sub MI_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_Remove.Click
		Try
            Dim Sel As TreeNode = Me.TreeView1.SelectedNode
            RemoveNode(Sel)
        Catch ex As Exception
            Utils.ExceptionBox(trans.late(289, "Fehler beim Entfernen des Ausdrucks."), ex)
        End Try
    End Sub

	''' <summary>
	''' Removes a node but keeps its operands: real children move up to Sel's position in both tree
	''' and parent filter, and placeholders are dropped. Selection goes to the first moved child,
	''' else the parent, else a new root placeholder is added.
	''' </summary>
	Private Sub RemoveNode(ByVal Sel As TreeNode)
		If Sel Is Nothing OrElse Sel.Tag Is Nothing Then Return
		Me.TreeView1.BeginUpdate()

        Try
            Dim NL As TreeNodeCollection
            Dim SelIndex As Integer
            ' Placeholder nodes carry no filter; only the real children count below.
            Dim realChildren As List(Of TreeNode) = Sel.Nodes.Cast(Of TreeNode)().Where(Function(n) Not n.Tag Is Nothing).ToList()
            If Sel.Parent Is Nothing Then
                ' Several real children cannot all become the single root, so the node stays.
                If realChildren.Count > 1 Then Return
                NL = Sel.TreeView.Nodes
            Else
                NL = Sel.Parent.Nodes
                SelIndex = NL.IndexOf(Sel)
                If GetType(FilterCombinator).IsInstanceOfType(Sel.Parent.Tag) Then
                    Dim parentnode As FilterCombinator = CType(Sel.Parent.Tag, FilterCombinator)

                    'Add children of selection to parent node
                    Dim subnode As TreeNode
                    For Each subnode In Sel.Nodes
                        ' Each child filter is inserted at the same index, so operands A then B
                        ' end up as B, A; the tree loop below inserts the same way, keeping
                        ' Filters and child nodes in matching order.
                        If Not subnode.Tag Is Nothing Then parentnode.Filters.Insert(SelIndex, subnode.Tag)
                    Next
                    parentnode.Filters.Remove(Sel.Tag)
                ElseIf GetType(FilterNegation).IsInstanceOfType(Sel.Parent.Tag) Then
                    ' Without a real child, the NOT has no operand left and is removed together with
                    ' the node.
                    Select Case realChildren.Count
                        Case 0
                            FullRemoveNode(Sel)
                            Return
                        Case 1
                            ' The single real child becomes the negation's operand in place of
                            ' Sel's filter.
                            CType(Sel.Parent.Tag, FilterNegation).Filter = realChildren(0).Tag
                    End Select
                End If
            End If
            Dim selposition As Integer = NL.IndexOf(Sel)

            Dim firstchild As TreeNode = Nothing
            Dim child As TreeNode
            ' Loops over a snapshot because children are removed from Sel.Nodes inside the loop; a
            ' node belongs to only one collection, so it is removed before being inserted.
            For Each child In Sel.Nodes.Cast(Of TreeNode)().ToList()
                Sel.Nodes.Remove(child)
                If Not child.Tag Is Nothing Then
                    NL.Insert(selposition, child)
                    If firstchild Is Nothing Then firstchild = child
                End If
            Next
            If firstchild Is Nothing Then firstchild = Sel.Parent 'wenn es keine Kinder gibt, dann nimm die Eltern

            Me.TreeView1.SelectedNode = Nothing
            'Remove the selected node
            NL.Remove(Sel)
            ' No child and no parent means the root went with nothing to promote; a fresh
            ' placeholder becomes the root, so the dialog then returns Nothing.
            If firstchild Is Nothing Then
                firstchild = NodeFromFilter(Nothing)
                Me.TreeView1.Nodes.Add(firstchild)
            Else
                Me.TreeView1.SelectedNode = firstchild
            End If
        Finally
            Me.TreeView1.EndUpdate()
        End Try
	End Sub

	Private Sub MI_FullRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_FullRemove.Click
		Try
            Dim Sel As TreeNode = Me.TreeView1.SelectedNode
            FullRemoveNode(Sel)
        Catch ex As Exception
            Utils.ExceptionBox(trans.late(289, "Fehler beim Entfernen des Ausdrucks."), ex)
        End Try
    End Sub

	''' <summary>
	''' Removes a node with its whole subtree. Under a combinator only that operand is dropped;
	''' under a negation the negation would lose its only operand, so the parent is removed instead,
	''' recursing up through nested negations.
	''' </summary>
	Private Sub FullRemoveNode(ByVal Sel As TreeNode)
		If Sel Is Nothing OrElse Sel.Tag Is Nothing Then Return

        Me.TreeView1.BeginUpdate()
        Try
            Dim NL As TreeNodeCollection
            If Sel.Parent Is Nothing Then
                NL = Sel.TreeView.Nodes
            Else
                NL = Sel.Parent.Nodes
                If GetType(FilterCombinator).IsInstanceOfType(Sel.Parent.Tag) Then
                    Dim parentnode As FilterCombinator = CType(Sel.Parent.Tag, FilterCombinator)
                    parentnode.Filters.Remove(Sel.Tag)
                ElseIf GetType(FilterNegation).IsInstanceOfType(Sel.Parent.Tag) Then
                    Me.TreeView1.SelectedNode = Sel.Parent
                    FullRemoveNode(Sel.Parent)
                    Return
                End If
            End If
            Dim OldParent As TreeNode = Sel.Parent
            Me.TreeView1.SelectedNode = Nothing
            'Remove the selected node
            NL.Remove(Sel)
            ' Removing the root leaves a new placeholder root, so selecting it asks for a new
            ' expression.
            If OldParent Is Nothing Then
                OldParent = NodeFromFilter(Nothing)
                Me.TreeView1.Nodes.Add(OldParent)
            Else
                Me.TreeView1.SelectedNode = OldParent
            End If
        Finally
            Me.TreeView1.EndUpdate()
        End Try
	End Sub

	Private Sub MI_AND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_AND.Click
		Try
            Dim Sel As TreeNode = Me.TreeView1.SelectedNode
            CombineNode(Sel, CombinatorType.AND)
        Catch ex As Exception
            Utils.ExceptionBox(trans.late(290, "Fehler beim Erstellen der Und-Verknüpfung."), ex)
        End Try
    End Sub

	Private Sub MI_OR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_OR.Click
		Try
            Dim Sel As TreeNode = Me.TreeView1.SelectedNode
            CombineNode(Sel, CombinatorType.OR)
        Catch ex As Exception
            Utils.ExceptionBox(trans.late(291, "Fehler beim Erstellen der Oder-Verknüpfung."), ex)
        End Try
    End Sub

	''' <summary>
	''' Wraps Sel in a new AND or OR combinator that takes its place in the tree and in the parent
	''' filter, with Sel as its first operand.
	''' </summary>
	Private Sub CombineNode(ByVal Sel As TreeNode, ByVal Type As CombinatorType)
        If Sel Is Nothing OrElse Sel.Tag Is Nothing Then Return

        Me.TreeView1.BeginUpdate()
        Try
            Dim firstfilter As New FilterCombinator(New Filter() {}, Type)
            ' The node is built before Sel's filter is added, so it gets only its trailing
            ' placeholder; the existing Sel node is inserted at index 0, ahead of that
            ' placeholder.
            Dim newnode As TreeNode = NodeFromFilter(firstfilter)
            firstfilter.Filters.Add(Sel.Tag)

            Dim subnodes As TreeNodeCollection
            If Sel.Parent Is Nothing Then
                subnodes = Sel.TreeView.Nodes
            Else
                subnodes = Sel.Parent.Nodes
                If GetType(FilterCombinator).IsInstanceOfType(Sel.Parent.Tag) Then
                    Dim parentnode As FilterCombinator = CType(Sel.Parent.Tag, FilterCombinator)

                    ' The combinator replaces Sel's filter at the same index, so operand order is
                    ' kept.
                    Dim filterIndex As Integer = parentnode.Filters.IndexOf(Sel.Tag)
                    parentnode.Filters.Remove(Sel.Tag)
                    parentnode.Filters.Insert(filterIndex, firstfilter)
                ElseIf GetType(FilterNegation).IsInstanceOfType(Sel.Parent.Tag) Then
                    Dim parentnode As FilterNegation = CType(Sel.Parent.Tag, FilterNegation)
                    parentnode.Filter = firstfilter
                End If
            End If

            ' At the root the new combinator node becomes the root.
            Dim nodeIndex As Integer = subnodes.IndexOf(Sel)

            Me.TreeView1.SelectedNode = Nothing

            subnodes.Remove(Sel)
            subnodes.Insert(nodeIndex, newnode)
            newnode.Nodes.Insert(0, Sel)

            Me.TreeView1.SelectedNode = Sel
        Finally
            Me.TreeView1.EndUpdate()
        End Try
    End Sub

	Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
		' Right-click selects the node under the pointer so the context menu acts on it;
		' placeholders are skipped so a right click never opens the new-expression dialog.
		' Clicking empty space clears the selection, which disables every menu item.
		If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

		Dim OldNode As TreeNode = Me.TreeView1.GetNodeAt(e.X, e.Y)
		If Not OldNode Is Nothing AndAlso OldNode.Tag Is Nothing Then Exit Sub

        Me.TreeView1.SelectedNode = OldNode
    End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		If Me.TreeView1.SelectedNode Is Nothing Then Return
		' Shows the selected filter's Description as a quick check of the expression.
		MsgBox(CType(Me.TreeView1.SelectedNode.Tag, Filter).Description)
	End Sub

	Private Sub ComplexFilterForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		' Only in favorite mode and only when closing with OK; e.Cancel keeps the dialog open. The
		' trimmed name is rejected if empty or "-".
		If Me.FavPanel.Visible AndAlso Me.DialogResult = Windows.Forms.DialogResult.OK Then
			Dim enteredName As String = Me.FavName.Text.Trim
			If enteredName.Length = 0 OrElse enteredName = "-" Then
                MsgBox(trans.late(121, "Der Name darf weder leer noch '-' sein.") & " " & trans.late(292, "Bitte tragen Sie einen gültigen Wert ein."), MsgBoxStyle.Critical)
				e.Cancel = True
				Me.FavName.Focus()
			End If

            ' Compared exactly, case included, against the forbidden names; this check runs even
            ' after the first one failed, so one close attempt can show two messages.
            If Me._forbiddenNames.Contains(enteredName) Then
                MsgBox(trans.late(264, "Der Name ist bereits vorhanden.") & " " & trans.late(293, "Bitte vergeben sie einen anderen Namen."), MsgBoxStyle.Exclamation)
                e.Cancel = True
                Me.FavName.Focus()
            End If
		End If
	End Sub

	Private Sub PanelProps_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles PanelProps.Layout
        For Each C As Control In Me.PanelProps.Controls
            ' Each editor added to PanelProps is docked to the top, so it spans the panel's width.
            C.Dock = DockStyle.Top
        Next
    End Sub
End Class
