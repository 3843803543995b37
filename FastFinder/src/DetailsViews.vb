Imports FastFinderCommons
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The headings of the detail panes that show something for the current document; selecting a
''' heading brings its pane to the front.
''' </summary>
Friend Class DetailsHeadTreeView
    Inherits TreeView

    Friend Sub New()
        ImageList = Main.imgs.imgsMainMenuSmall
        HideSelection = False
    End Sub

    ''' <summary>Adds a heading for Target (the pane or a control in it).</summary>
    Friend Sub add(ByVal Text As String, ByVal ImageIndex As Integer, ByVal Target As Control)
        Nodes.Add(New TreeNode(Text, ImageIndex, ImageIndex) With {.Tag = Target})
    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        Dim c As Control = TryCast(e.Node.Tag, Control)
        While c IsNot Nothing AndAlso Not TypeOf c Is DockContent
            c = c.Parent
        End While
        If c IsNot Nothing Then CType(c, DockContent).Activate()
    End Sub
End Class

''' <summary>
''' A list of names and values about the current document; the subclasses fill it in Display.
''' A double click on an entry that carries a document row raises SetCurrentDocument.
''' </summary>
Public Class DetailsListView
    Inherits UserControl

    Friend Event SetCurrentDocument(ByVal row As DataRow)
    Protected WithEvents List As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HeaderStyle = ColumnHeaderStyle.None}

    Public Sub New()
        List.Columns.Add("", 150)
        List.Columns.Add("", 250)
        Controls.Add(List)
    End Sub

    Public Property ImageList As ImageList
        Get
            Return List.SmallImageList
        End Get
        Set(ByVal value As ImageList)
            List.SmallImageList = value
        End Set
    End Property

    Friend Sub Clear()
        List.Items.Clear()
    End Sub

    ''' <summary>A line; a heading (Value Nothing) is bold and spans the list.</summary>
    Protected Function AddLine(ByVal Name As String, ByVal Value As Object, Optional ByVal Row As DataRow = Nothing) As ListViewItem
        Dim it As ListViewItem = List.Items.Add(Name)
        If Value Is Nothing Then it.Font = New Font(List.Font, FontStyle.Bold) Else it.SubItems.Add(Value.ToString)
        it.Tag = Row
        Return it
    End Function

    Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles List.DoubleClick
        If List.SelectedItems.Count > 0 AndAlso TypeOf List.SelectedItems(0).Tag Is DataRow Then RaiseEvent SetCurrentDocument(CType(List.SelectedItems(0).Tag, DataRow))
    End Sub
End Class

''' <summary>
''' The shown columns of the current document, with the file's size and time; with ShowOutdated a
''' file saved after its database entry is marked as not up to date.
''' </summary>
Public Class FileInfosView
    Inherits DetailsListView

    Public Property ShowOutdated As Boolean

    Friend Sub Display(ByVal Row As DataRow, ByVal tv As DetailsHeadTreeView)
        Clear()
        If Row Is Nothing Then Return
        tv.add(Main.trans.late(51, "Dateiinformationen"), 0, Parent)
        Dim FileName As String = DLM.RemoveMemberName(Row(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString)
        Dim fi As New IO.FileInfo(FileName)
        If Not fi.Exists Then
            AddLine(Main.trans.late(144, "Datei existiert nicht"), FileName).ForeColor = Color.Red
        ElseIf ShowOutdated AndAlso fi.LastWriteTime > DLM.getDate(Row(DLM.DFN(DLM.FieldIDs.Changed)), Date.MaxValue) Then
            AddLine(Main.trans.late(52, "Nicht aktuell in der Datenbank"), fi.LastWriteTime).ForeColor = Color.Red
        End If
        If fi.Exists Then AddLine(Main.Config.UserFriendlyName(DLM.FieldIDs.FilesizeInBytes), fi.Length)
        For Each c As Configuration.ColumnConfig In CType(Main.Config.AsObject(Configuration.ConfigItem.DocColumns), Configuration.ColumnConfig())
            If c.Visible AndAlso Row.Table.Columns.Contains(DLM.DFN(c.DBFieldID)) Then AddLine(c.UserFriendlyName, Row(DLM.DFN(c.DBFieldID)))
        Next
    End Sub
End Class

''' <summary>The categories (levels A..E) and the main values of the current document.</summary>
Public Class KatsPropView
    Inherits DetailsListView

    Friend Sub Display(ByVal Row As DataRow, ByVal tv As DetailsHeadTreeView)
        Clear()
        If Row Is Nothing Then Return
        tv.add(Main.trans.late(5, "Kategorien"), 1, Parent)
        For i As Integer = DLM.FieldIDs.kat1 To DLM.FieldIDs.volltext
            Dim v As String = DLM.getDBFieldsDisplay(Row, CType(i, DLM.FieldIDs), Main.Config)
            If v.Length > 0 Then AddLine(Main.Config.UserFriendlyName(CType(i, DLM.FieldIDs)), v)
        Next
        For Each hw As DLM.Hauptwert In [Enum].GetValues(GetType(DLM.Hauptwert))
            Dim v As String = DLM.getDBFieldsDisplay(Row, CType(DLM.FieldIDs.HWA + hw, DLM.FieldIDs), Main.Config)
            Dim a As String = DLM.getDBFieldsDisplay(Row, CType(DLM.FieldIDs.AliasA + hw, DLM.FieldIDs), Main.Config)
            If v.Length > 0 Then AddLine(If(a.Length > 0, a, Main.Config.UserFriendlyName(CType(DLM.FieldIDs.HWA + hw, DLM.FieldIDs))), v)
        Next
    End Sub
End Class

''' <summary>The documents the current document uses and those that use it.</summary>
Public Class UsedPropsView
    Inherits DetailsListView

    Friend Sub Display(ByVal Row As DataRow, ByVal tv As DetailsHeadTreeView)
        Clear()
        If Row Is Nothing Then Return
        tv.add(Main.trans.late(53, "Verwendung"), 2, Parent)
        For Each isBOM As Boolean In {True, False}
            AddLine(If(isBOM, Main.trans.late(54, "Verwendet:"), Main.trans.late(55, "Verwendet in:")), Nothing)
            For Each r As DataRow In Main._ADO_DB.GetDirectMembers(Row, isBOM)
                AddLine(r(DLM.DFN(DLM.FieldIDs.Dateiname)).ToString, r(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)), r)
            Next
        Next
    End Sub
End Class

''' <summary>Picks the field of a new filter expression (ComplexFilterForm).</summary>
Friend Class NewFieldFilterForm
    Inherits Form

    Private ReadOnly Fields As New ListBox With {.Dock = DockStyle.Fill, .DisplayMember = "FieldDescription", .Sorted = True}

    Friend Sub New()
        Text = Main.trans.late(57, "Feld auswählen")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(300, 400)
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32, .FlowDirection = FlowDirection.RightToLeft}
        Dim Cancel As New Button With {.Text = Main.trans.late(192, "Abbrechen"), .DialogResult = DialogResult.Cancel}
        Dim OK As New Button With {.Text = Main.trans.late(193, "OK"), .DialogResult = DialogResult.OK}
        Buttons.Controls.AddRange({Cancel, OK})
        Controls.Add(Fields)
        Controls.Add(Buttons)
        AcceptButton = OK : CancelButton = Cancel
        AddHandler Fields.DoubleClick, Sub() If Fields.SelectedItem IsNot Nothing Then DialogResult = DialogResult.OK
        ' The fields of the search panel: text, number and date columns of the documents table.
        For Each f As DLM.FieldSpec In DLM.Tables(0).Fields
            If Main.Config.UserFriendlyName(f.FieldID).Length = 0 Then Continue For
            Select Case f.SqlDBType
                Case SqlDbType.NVarChar : Fields.Items.Add(New FilterTypes.FilterStringField(f.FieldID, "", FilterTypes.FilterStringField.CompareType.Contains))
                Case SqlDbType.Int, SqlDbType.Float, SqlDbType.Bit : Fields.Items.Add(New FilterTypes.FilterNumberField(f.FieldID, 0, FilterTypes.FilterNumberField.CompareType.Equals))
                Case SqlDbType.DateTime : Fields.Items.Add(New FilterTypes.FilterDateField(f.FieldID, FilterTypes.FilterDateField.PeriodType.Day))
            End Select
        Next
    End Sub

    ''' <summary>A new expression on the chosen field, or Nothing when cancelled.</summary>
    Friend Function Execute() As FilterTypes.Filter
        If ShowDialog() <> DialogResult.OK OrElse Fields.SelectedItem Is Nothing Then Return Nothing
        Return CType(Fields.SelectedItem, FilterTypes.Filter).Copy
    End Function
End Class
