' Shows a dialog where the user adds, edits, renames inline or deletes filter favorites. Execute
' fills a ListView with one item per favorite, keeping the FilterFavorite in the item's Tag, and
' then shows the form modally. After the form closes, Execute rebuilds the caller's list from
' those Tags in display order, but only if a change was recorded. New and Edit both go through one
' shared ComplexFilterForm and pass it the names currently in the list. ChangedSomething is reset
' on each Execute call and set by every accepted modification.
Imports FastFinderCommons.Configuration
Friend Class FilterFavoritesForm
  ''' <summary>
  ''' Decides whether Execute writes the list back and returns True.
  ''' </summary>
  Private ChangedSomething As Boolean

#Region " Initialisierung "

  Friend Sub New()
    InitializeComponent()
    FormBorderStyle = FormBorderStyle.FixedDialog
    ' The public column is taken out of the view, so SubItems(1) shows the description.
    ListView1.Columns.Remove(ColumnPublic)
  End Sub

  Private Sub FilterFavoritesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ColumnName.Text = trans.late(175, "Name")
    ColumnPublic.Text = trans.late(265, "Öffentlich")
    ColumnDescr.Text = trans.late(266, "Beschreibung")
    ButtonEdit.Text = trans.late(38, "Bearbeiten")
    ButtonDel.Text = trans.late(31, "Löschen")
    ButtonNew.Text = trans.late(267, "Neu...")
    ButtonCancel.Text = trans.late(180, "Schließen")
    Text = trans.late(44, "Filterfavoriten")

  End Sub

  ''' <summary>
  ''' Favorites is ByRef. On a change it is replaced by a new list built from the items in their
  ''' current order and True is returned. Otherwise the reference stays as passed and False is
  ''' returned.
  ''' </summary>
  Friend Function Execute(ByRef Favorites As List(Of FastFinderCommons.Configuration.FilterFavorite)) As Boolean
    With ListView1
      .BeginUpdate()
      .Items.Clear()
      For Each Favorite In Favorites
        .Items.Add(CreateItem(Favorite))
      Next
      If Favorites.Count > 0 Then
        ' Width -1 sizes a column to its content and -2 to its header. This is applied only when
        ' there are items to measure.
        ColumnName.Width = -1
        ColumnPublic.Width = -2
        ColumnDescr.Width = -1
      End If
      .EndUpdate()
    End With
    ChangedSomething = False
    ShowDialog()
    If ChangedSomething Then
      With ListView1
        Favorites = New List(Of FilterFavorite)
        For a = 0 To .Items.Count - 1
          Favorites.Add(CType(.Items(a).Tag, FilterFavorite))
        Next
      End With
      Return True
    End If
    Return False
  End Function


  Private Function CreateItem(ByVal F As FilterFavorite) As ListViewItem
    Dim LI As New ListViewItem
    ' Creates SubItems(1), which UpdateItem fills with the description.
    LI.SubItems.Add("")
    LI.Tag = F
    UpdateItem(LI)
    Return LI
  End Function

  Private Sub UpdateItem(ByVal Item As ListViewItem)
    Dim FF As FilterFavorite = CType(Item.Tag, FilterFavorite)
    With Item
      .Text = FF.Name
      ' A favorite without a filter shows an empty description.
      If FF.Filter Is Nothing Then
        .SubItems(1).Text = ""
      Else
        .SubItems(1).Text = FF.Filter.Description
      End If
    End With
  End Sub

  ''' <summary>
  ''' One instance is reused for every New and Edit call.
  ''' </summary>
  Private WithEvents FilterForm As New ComplexFilterForm

  Private Function GetAllUsedNames() As List(Of String)
    Dim AllUsedNames As New List(Of String)
    For Each LI As ListViewItem In ListView1.Items
      Dim FF As FilterFavorite = CType(LI.Tag, FilterFavorite)
      AllUsedNames.Add(FF.Name)
    Next
    Return AllUsedNames
  End Function
#End Region

#Region " Buttons zum Modifizieren "

  Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
    Dim FF As New FilterFavorite
    ' A new favorite starts with no filter and not global. The filter form fills it in.
    FF.Filter = Nothing
    FF.Global = False

    ' The item is added only if the filter form returns True.
    If FilterForm.Execute(FF, GetAllUsedNames) Then
      ListView1.Items.Add(CreateItem(FF))
      ChangedSomething = True
    End If
  End Sub

  Private Sub ButtonDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDel.Click
    If ListView1.SelectedItems.Count > 0 Then
      Dim LI As ListViewItem = ListView1.SelectedItems(0)
      Dim FF As FilterFavorite = CType(LI.Tag, FilterFavorite)

      ' DefaultButton2 makes No the default answer.
      If MsgBox(String.Format(trans.late(261, "Favorit '{0}' unwiederruflich löschen?"), FF.Name), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Wirklich löschen?") = MsgBoxResult.Yes Then
        LI.Remove()
        ChangedSomething = True
      End If
    End If
  End Sub

  Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
    If ListView1.SelectedItems.Count > 0 Then
      Dim LI As ListViewItem = ListView1.SelectedItems(0)
      Dim FF As FilterFavorite = CType(LI.Tag, FilterFavorite)

      Dim AllUsedNames As List(Of String) = GetAllUsedNames()
      ' The list passed holds the other favorites' names. Only the first match of the edited name
      ' is removed.
      AllUsedNames.Remove(FF.Name)
      If FilterForm.Execute(FF, AllUsedNames) Then
        LI.Tag = FF
        ChangedSomething = True
      End If
      ' Runs even when editing is cancelled, so the item text is refreshed from its Tag.
      UpdateItem(LI)
    End If
  End Sub
#End Region

#Region " Handling der Listenelemente "
  Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    Dim Enable As Boolean = ListView1.SelectedItems.Count > 0
    ButtonDel.Enabled = Enable
    ButtonEdit.Enabled = Enable
  End Sub

  Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
    ' ButtonEdit_Click ignores its arguments and checks the selection itself.
    ButtonEdit_Click(Nothing, Nothing)
  End Sub

  Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView1.AfterLabelEdit
    ' Label is Nothing when the user ends the edit without a new value. Nothing is changed then.
    If e.Label Is Nothing Then Exit Sub
    ' For example, "  " and "-" are both rejected.
    If e.Label.Trim.Length = 0 OrElse e.Label = "-" Then
      MsgBox(trans.late(121, "Der Name darf weder leer sein, noch '-' sein."), MsgBoxStyle.Exclamation, trans.late(122, "Eingabefehler"))
      e.CancelEdit = True
    Else
      Dim LI As ListViewItem = ListView1.Items(e.Item)
      Dim Found As Boolean = False
      For Each X As ListViewItem In ListView1.Items
        ' The comparison is exact and case-sensitive and skips the edited item itself, so "abc"
        ' may sit next to "ABC".
        If Not X Is LI AndAlso X.Text = e.Label Then
          Found = True
          Exit For
        End If
      Next
      If Found Then
        MsgBox(trans.late(264, "Der Name ist bereits vorhanden."), MsgBoxStyle.Exclamation, trans.late(122, "Eingabefehler"))
        e.CancelEdit = True
      Else
        Dim FF As FilterFavorite = CType(LI.Tag, FilterFavorite)
        FF.Name = e.Label
        LI.Tag = FF
        e.CancelEdit = False
        ChangedSomething = True
      End If
    End If
  End Sub

  Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
    If e.KeyCode = Keys.Delete Then
      ' Delete acts only while a selection has enabled the button. Handled keeps the key from
      ' further processing.
      If ButtonDel.Enabled Then
        e.Handled = True
        ButtonDel_Click(Nothing, Nothing)
      End If
    End If
  End Sub
#End Region

End Class
