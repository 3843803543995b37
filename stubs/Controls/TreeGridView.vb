' Stand-in for the TreeGridView control (namespace TreeGridView): a DataGridView whose rows are the
' nodes of a tree. The first column shows each node indented by its level, with an expand/collapse
' box when it has children, a check box when CheckBoxes is set and its image from ImageList.
' Clicking the box expands or collapses the node, clicking the check box checks or unchecks it.
' Only the members the programs call are here.
Namespace TreeGridView

    Public Class TreeGridView
        Inherits DataGridView

        Friend Const Indent As Integer = 16
        Private ReadOnly _root As TreeGridNode
        Private _imageList As ImageList
        Private _checkBoxes As Boolean
        Private _sorter As IComparer(Of TreeGridNode)

        ''' <summary>
        ''' Raised whenever a node's Checked changes, by a click or from code.
        ''' </summary>
        Public Event AfterCheck As DataGridViewCellEventHandler

        Public Sub New()
            _root = New TreeGridNode With {.Grid = Me, .IsExpanded = True}
            AllowUserToAddRows = False
        End Sub

        ''' <summary>
        ''' The top-level nodes. They hang under a hidden root of level 0, so each of them has a
        ''' Parent, at level 0, and is itself at level 1.
        ''' </summary>
        Public ReadOnly Property Nodes As TreeGridNodeCollection
            Get
                Return _root.Nodes
            End Get
        End Property

        Public ReadOnly Property CurrentNode As TreeGridNode
            Get
                Return TryCast(CurrentRow, TreeGridNode)
            End Get
        End Property

        Public Property ImageList As ImageList
            Get
                Return _imageList
            End Get
            Set(value As ImageList)
                _imageList = value
                UpdateIndents()
            End Set
        End Property

        Public Property CheckBoxes As Boolean
            Get
                Return _checkBoxes
            End Get
            Set(value As Boolean)
                _checkBoxes = value
                UpdateIndents()
            End Set
        End Property

        ''' <summary>
        ''' Setting a comparer sorts the children of every node with it and puts the rows in the
        ''' new order.
        ''' </summary>
        Public Property TreeViewNodeSorter As IComparer(Of TreeGridNode)
            Get
                Return _sorter
            End Get
            Set(value As IComparer(Of TreeGridNode))
                _sorter = value
                If value Is Nothing Then Return
                _root.Nodes.Sort(value)
                Dim order As New List(Of TreeGridNode)
                _root.CollectDescendants(order)
                For i As Integer = 0 To order.Count - 1
                    If Rows(i) IsNot order(i) Then
                        Rows.Remove(order(i))
                        Rows.Insert(i, order(i))
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Left padding of the first cell: the level's indent, the expand box, the check box and
        ''' the image, so the cell's own content starts after them.
        ''' </summary>
        Friend Sub UpdateIndent(n As TreeGridNode)
            If ColumnCount = 0 OrElse n.Index < 0 Then Return
            Dim left As Integer = (n.Level - 1) * Indent + Indent + If(_checkBoxes, Indent, 0) + If(_imageList IsNot Nothing, _imageList.ImageSize.Width + 2, 0)
            Dim p As Padding = n.Cells(0).Style.Padding
            If p.Left <> left Then n.Cells(0).Style.Padding = New Padding(left, p.Top, p.Right, p.Bottom)
            FitFirstColumn(n)
        End Sub

        ''' <summary>
        ''' Keeps the first column wide enough for the padding and the content of the node's cell,
        ''' also where the column's automatic width leaves the padding out.
        ''' </summary>
        Private Sub FitFirstColumn(n As TreeGridNode)
            Dim v As Object = n.Cells(0).Value
            Dim w As Integer = If(TypeOf v Is Image, DirectCast(v, Image).Width, TextRenderer.MeasureText(If(v, "").ToString(), Font).Width)
            w += n.Cells(0).Style.Padding.Left + 8
            If Columns(0).MinimumWidth < w Then Columns(0).MinimumWidth = w
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 AndAlso TypeOf Rows(e.RowIndex) Is TreeGridNode Then FitFirstColumn(DirectCast(Rows(e.RowIndex), TreeGridNode))
        End Sub

        Private Sub UpdateIndents()
            For Each r As DataGridViewRow In Rows
                If TypeOf r Is TreeGridNode Then UpdateIndent(DirectCast(r, TreeGridNode))
            Next
            Invalidate()
        End Sub

        Friend Sub RaiseAfterCheck(n As TreeGridNode)
            If n.Index >= 0 Then RaiseEvent AfterCheck(Me, New DataGridViewCellEventArgs(0, n.Index))
        End Sub

        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            ' Sorting rows by a column would tear children away from their parents.
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
            MyBase.OnColumnAdded(e)
            If e.Column.Index = 0 Then UpdateIndents()
        End Sub

        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.ColumnIndex <> 0 OrElse e.RowIndex < 0 Then Return
            Dim n As TreeGridNode = TryCast(Rows(e.RowIndex), TreeGridNode)
            If n Is Nothing Then Return
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim g As Graphics = e.Graphics
            Dim x As Integer = e.CellBounds.X + (n.Level - 1) * Indent
            Dim cy As Integer = e.CellBounds.Y + e.CellBounds.Height \ 2
            If n.Nodes.Count > 0 Then
                Dim box As New Rectangle(x + 3, cy - 4, 8, 8)
                g.FillRectangle(Brushes.White, box)
                g.DrawRectangle(Pens.Gray, box)
                g.DrawLine(Pens.Black, box.X + 2, cy, box.Right - 2, cy)
                If Not n.IsExpanded Then g.DrawLine(Pens.Black, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2)
            End If
            x += Indent
            If _checkBoxes Then
                ControlPaint.DrawCheckBox(g, New Rectangle(x + 1, cy - 6, 13, 13), If(n.Checked, ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
                x += Indent
            End If
            If _imageList IsNot Nothing AndAlso n.ImageIndex >= 0 AndAlso n.ImageIndex < _imageList.Images.Count Then
                g.DrawImage(_imageList.Images(n.ImageIndex), x, cy - _imageList.ImageSize.Height \ 2)
            End If
            e.Handled = True
        End Sub

        ''' <summary>
        ''' A click in the expand box toggles the node open or shut, a click in the check box
        ''' toggles Checked. The clicked row is the current one by then.
        ''' </summary>
        Protected Overrides Sub OnCellMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            If e.ColumnIndex <> 0 OrElse e.RowIndex < 0 OrElse e.Button <> MouseButtons.Left Then Return
            Dim n As TreeGridNode = TryCast(Rows(e.RowIndex), TreeGridNode)
            If n Is Nothing Then Return
            Dim x As Integer = e.X - (n.Level - 1) * Indent
            If x >= 0 AndAlso x < Indent AndAlso n.Nodes.Count > 0 Then
                If n.IsExpanded Then n.Collapse() Else n.Expand()
            ElseIf _checkBoxes AndAlso x >= Indent AndAlso x < 2 * Indent Then
                n.Checked = Not n.Checked
            End If
        End Sub
    End Class

    Public Class TreeGridNode
        Inherits DataGridViewRow

        Friend Grid As TreeGridView
        Private _parent As TreeGridNode
        Private _checked As Boolean
        Private _imageIndex As Integer = -1
        Private _nodes As TreeGridNodeCollection

        Public Property Name As String
        Public Property IsExpanded As Boolean

        Public ReadOnly Property Nodes As TreeGridNodeCollection
            Get
                If _nodes Is Nothing Then _nodes = New TreeGridNodeCollection(Me)
                Return _nodes
            End Get
        End Property

        ''' <summary>
        ''' Nothing only for the hidden root, whose level is 0.
        ''' </summary>
        Public ReadOnly Property Parent As TreeGridNode
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property Level As Integer
            Get
                Return If(_parent Is Nothing, 0, _parent.Level + 1)
            End Get
        End Property

        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(value As Integer)
                _imageIndex = value
                If Grid IsNot Nothing AndAlso Index >= 0 Then Grid.InvalidateRow(Index)
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If _checked = value Then Return
                _checked = value
                If Grid IsNot Nothing AndAlso Index >= 0 Then
                    Grid.InvalidateRow(Index)
                    Grid.RaiseAfterCheck(Me)
                End If
            End Set
        End Property

        Public Sub Expand()
            IsExpanded = True
            ShowChildren(True)
            Grid?.InvalidateRow(Index)
        End Sub

        Public Sub Collapse()
            ' The current row must stay visible, so a hidden descendant hands it to this node.
            If Grid IsNot Nothing AndAlso Index >= 0 AndAlso Grid.CurrentNode IsNot Nothing AndAlso Grid.CurrentNode.IsDescendantOf(Me) Then
                Grid.CurrentCell = Cells(0)
            End If
            IsExpanded = False
            ShowChildren(False)
            Grid?.InvalidateRow(Index)
        End Sub

        ''' <summary>
        ''' Shows the children, and below each expanded child its own children, or hides all
        ''' descendants.
        ''' </summary>
        Private Sub ShowChildren(show As Boolean)
            For Each c As TreeGridNode In Nodes
                c.Visible = show
                c.ShowChildren(show AndAlso c.IsExpanded)
            Next
        End Sub

        Friend Function IsDescendantOf(n As TreeGridNode) As Boolean
            Dim p As TreeGridNode = _parent
            While p IsNot Nothing
                If p Is n Then Return True
                p = p._parent
            End While
            Return False
        End Function

        Friend ReadOnly Property IsShown As Boolean
            Get
                Return _parent Is Nothing OrElse (_parent.IsExpanded AndAlso _parent.IsShown)
            End Get
        End Property

        ''' <summary>
        ''' The node itself and all its descendants in tree order, as the rows stand.
        ''' </summary>
        Friend Sub CollectDescendants(list As List(Of TreeGridNode))
            For Each c As TreeGridNode In Nodes
                list.Add(c)
                c.CollectDescendants(list)
            Next
        End Sub

        Friend Function LastDescendant() As TreeGridNode
            Return If(Nodes.Count = 0, Me, Nodes(Nodes.Count - 1).LastDescendant())
        End Function

        Friend Sub SetParent(p As TreeGridNode)
            _parent = p
            Grid = p.Grid
        End Sub

        Public Overrides Function Clone() As Object
            Dim c As TreeGridNode = DirectCast(MyBase.Clone(), TreeGridNode)
            c.Grid = Grid : c._parent = _parent : c._nodes = _nodes : c._checked = _checked
            c._imageIndex = _imageIndex : c.Name = Name : c.IsExpanded = IsExpanded
            Return c
        End Function
    End Class

    Public Class TreeGridNodeCollection
        Implements IEnumerable(Of TreeGridNode)

        Private ReadOnly _owner As TreeGridNode
        Private ReadOnly _list As New List(Of TreeGridNode)

        Friend Sub New(owner As TreeGridNode)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As TreeGridNode
            Get
                Return _list(index)
            End Get
        End Property

        ''' <summary>
        ''' Adds a child named text, as the last one, in the row after the owner's last descendant;
        ''' the first cell shows the text until it is given another value. The row stays hidden
        ''' while the owner is collapsed.
        ''' </summary>
        Public Function Add(text As String) As TreeGridNode
            Dim n As New TreeGridNode With {.Name = text}
            Dim g As TreeGridView = _owner.Grid
            Dim rowIndex As Integer = If(_owner.Level = 0, g.Rows.Count, _owner.LastDescendant().Index + 1)
            n.SetParent(_owner)
            _list.Add(n)
            n.CreateCells(g)
            If n.Cells.Count > 0 Then n.Cells(0).Value = text
            n.Visible = n.IsShown
            g.Rows.Insert(rowIndex, n)
            g.UpdateIndent(n)
            If _owner.Index >= 0 Then g.InvalidateRow(_owner.Index)
            Return n
        End Function

        Friend Sub Sort(comparer As IComparer(Of TreeGridNode))
            _list.Sort(comparer)
            For Each n As TreeGridNode In _list
                n.Nodes.Sort(comparer)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of TreeGridNode) Implements IEnumerable(Of TreeGridNode).GetEnumerator
            Return _list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

End Namespace
