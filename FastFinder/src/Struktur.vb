' Shows a document structure as a checkable tree grid, built from one top data row by recursively
' asking the database for each row's direct members. Setting TopDataRow drives everything: it adds
' the visible configured columns, fills the nodes through UpdateTree and AddNode, expands the
' first level, installs the sorter and only then hooks check handling. Check changes spread down
' to children and up to parents when the matching configuration switches are on. isBOM must be set
' before TopDataRow, since it is read while the tree is being built.
Imports FastFinderCommons

Public Class Struktur
    ''' <summary>
    ''' Passed to GetDirectMembers for every level of the tree; defaults to True.
    ''' </summary>
    Dim _isBOM As Boolean = True
    Public WriteOnly Property isBOM() As Boolean
        Set(ByVal value As Boolean)
            _isBOM = value
        End Set
    End Property
    Public Sub New()

        InitializeComponent()
        TreeView1.CellBorderStyle = DataGridViewCellBorderStyle.None
        TreeView1.RowHeadersVisible = False
        TreeView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        TreeView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        TreeView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Alternating rows take the form's own background colour.
        TreeView1.AlternatingRowsDefaultCellStyle.BackColor = Me.BackColor

    End Sub
    Dim _TopDataRow As DataRow
    Friend WriteOnly Property TopDataRow() As DataRow
        Set(ByVal value As DataRow)
            _TopDataRow = value
            ' Columns must exist before AddNode runs, because AddNode finds each cell's column by
            ' the field name.
            TreeView1.ImageList = Configuration.imgs.ImageLists(DLM.FieldIDs.nullnull)
            For Each c As Configuration.ColumnConfig In CType(Main.Config.AsObject(Configuration.ConfigItem.COLUMNS, Nothing), Configuration.ColumnConfig())
                If c.Visible Then TreeView1.Columns.Add(Configuration.ColumnStyleFromConfig(c))
            Next
            TreeView1.CheckBoxes = True
            TreeView1.EditMode = DataGridViewEditMode.EditOnKeystroke
            UpdateTree(AddNode(TreeView1.Nodes, _TopDataRow), _TopDataRow)
            For Each t As TreeGridView.TreeGridNode In TreeView1.Nodes
                t.Expand()
            Next
            TreeView1.TreeViewNodeSorter = New TreeSorter
            ' The handler is attached last, so checking nodes while building does not trigger
            ' propagation.
            AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        End Set
    End Property

    Private Class TreeSorter
        Inherits Comparer(Of TreeGridView.TreeGridNode)

        ''' <summary>
        ''' Orders nodes by a key of extension rank, version text and filename; for example an .ASM
        ''' row with version 3 named a gives "03a" and a .par row with version 1 named b gives
        ''' "21b", so the assembly sorts first.
        ''' </summary>
        Overrides Function Compare(ByVal x As TreeGridView.TreeGridNode, ByVal y As TreeGridView.TreeGridNode) As Integer
            Dim o1 = CType(x.Tag, DataRow)
            Dim o2 = CType(y.Tag, DataRow)
            Dim s1 = ExtLookup(o1(DLM.DFN(DLM.FieldIDs.FFExtension)).ToString) & _
                    o1(DLM.DFN(DLM.FieldIDs.FFVersion)).ToString & _
                    o1(DLM.DFN(DLM.FieldIDs.FFFilename)).ToString
            Dim s2 = ExtLookup(o2(DLM.DFN(DLM.FieldIDs.FFExtension)).ToString) & _
                    o2(DLM.DFN(DLM.FieldIDs.FFVersion)).ToString & _
                    o2(DLM.DFN(DLM.FieldIDs.FFFilename)).ToString
            Return String.Compare(s1, s2)
        End Function

        ''' <summary>
        ''' Maps known extensions, ignoring case, to a single-digit rank; every other extension gets
        ''' 6 and sorts after them.
        ''' </summary>
        Private Function ExtLookup(ByVal e As String) As String
            Select Case e.ToLower
                Case ".asm" : Return "0"
                Case ".dft" : Return "1"
                Case ".par" : Return "2"
                Case ".psm" : Return "3"
                Case ".pwd" : Return "4"
                Case ".xls", ".xlsx" : Return "5"
                Case Else
                    Return "6"
            End Select
        End Function
    End Class
    Public Class DescendingComparer
        Inherits Comparer(Of String)

        Public Overrides Function Compare(ByVal x As String, ByVal y As String) As Integer
            ' Swapping the operands reverses the normal string order.
            Return y.CompareTo(x)
        End Function
    End Class

    Private Sub UpdateTree(ByVal parent As TreeGridView.TreeGridNode, ByVal DoksRow As DataRow)
        ' Recursion is depth-first: each member's node is created and filled before the next
        ' sibling is read.
        For Each dr In Main._ADO_DB.GetDirectMembers(DoksRow, _isBOM)
            Dim k As String = dr(DLM.DFN(DLM.FieldIDs.FFFilename))
            ' A filename already present among the ancestors is skipped with its whole subtree,
            ' which keeps a self-containing structure from recursing without end.
            If mayAdd(k, parent) Then
                UpdateTree(AddNode(parent.Nodes, dr), dr)
            End If
        Next
    End Sub
    Private Function AddNode(ByVal parent As TreeGridView.TreeGridNodeCollection, ByVal dr As DataRow) As TreeGridView.TreeGridNode
        Dim t As TreeGridView.TreeGridNode = parent.Add(dr(DLM.DFN(DLM.FieldIDs.FFFilename)).ToString)
        ' IndexOfKey gives -1 when the extension has no image in the list.
        t.ImageIndex = TreeView1.ImageList.Images.IndexOfKey(dr(DLM.DFN(DLM.FieldIDs.FFExtension)).ToString)
        t.Tag = dr
        For Each config As Configuration.ColumnConfig In CType(Main.Config.AsObject(Configuration.ConfigItem.COLUMNS, Nothing), Configuration.ColumnConfig())
            If config.Visible Then
                Dim v = dr.Item(DLM.DFN(config.DBFieldID))
                Dim g = TreeView1.Columns.Item(DLM.DFN(config.DBFieldID))
                If g.GetType Is GetType(DataGridViewMyImageColumn) Then
                    Dim dgvic = CType(g, DataGridViewMyImageColumn)
                    Dim s As String = v.ToString
                    If dgvic.FieldID = DLM.FieldIDs.FFVersion Then
                        ' Versions that start with a minus sign are shown as 0.
                        If s.StartsWith("-") Then s = "0"
                    End If

                    t.Cells(g.Index).Value = dgvic.getFormattedValue(s)
                ElseIf g.GetType Is GetType(DataGridViewMyTextBoxColumn) Then
                    Dim dgvic = CType(g, DataGridViewMyTextBoxColumn)
                    t.Cells(g.Index).Value = dgvic.getFormattedValue(v.ToString)
                Else
                    t.Cells(g.Index).Value = v

                End If

            End If

        Next
        Return t
    End Function
    Private Function mayAdd(ByVal key As String, ByVal parent As TreeGridView.TreeGridNode) As Boolean
        ' The walk ends with True once the parent's own parent is at level 0, so that node's name
        ' is not compared.
        If parent.Parent.Level = 0 Then Return True
        If parent.Name.Equals(key) Then Return False
        Return mayAdd(key, parent.Parent)

    End Function

    Private Sub TreeView1_AfterCheck(sender As Object, e As DataGridViewCellEventArgs)
        ' Setting Checked on other nodes below would raise AfterCheck again; detaching first stops
        ' that re-entry.
        RemoveHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
        doCheckDown(TreeView1.CurrentNode, TreeView1.CurrentNode.Checked)
        doCheckUp(TreeView1.CurrentNode, TreeView1.CurrentNode.Checked)
        AddHandler TreeView1.AfterCheck, AddressOf TreeView1_AfterCheck
    End Sub
    Private Sub doCheckUp(ByVal node As TreeGridView.TreeGridNode, ByVal check As Boolean)
        If Main.Config.AsBoolean(Configuration.ConfigItem.CHECKUP, Nothing) Then
            If node IsNot Nothing Then
                ' Only checking spreads upward; unchecking a node leaves its parents as they are.
                If check Then
                    If node.Parent IsNot Nothing Then
                        node.Parent.Checked = True
                        doCheckUp(node.Parent, True)
                    End If
                End If

            End If

        End If
    End Sub

    Private Sub doCheckDown(ByVal node As TreeGridView.TreeGridNode, ByVal check As Boolean)
        If Main.Config.AsBoolean(Configuration.ConfigItem.CHECKDOWN, Nothing) Then
            If node IsNot Nothing Then
                For Each child As TreeGridView.TreeGridNode In node.Nodes
                    ' Downward spread copies both checked and unchecked states to every
                    ' descendant.
                    child.Checked = check
                    doCheckDown(child, check)
                Next

            End If

        End If
    End Sub
End Class
