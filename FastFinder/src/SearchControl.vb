' Builds search criteria as a stack of field controls in ItemsPanel, each created from a filter
' object, and joins them with And into one filter that the host receives through the
' FilterChanged, DoSearch and DoSearchNext events. Fields can come from four sources: the standard
' list built from the first DLM table, the user-defined fields of the table the host supplies
' through NeedCurrentTable, saved favourites or the saved default selection in Main.Config, and
' ChangeSearchControls. The Tag values of ButtonFilter and ButtonSearch hold the toggle state of
' those buttons, and SettingMyFilter lets FilterChangedCallback tell this control's own filter
' changes apart from outside ones. In live mode each field change restarts a 500 ms timer, and
' when it expires the control filters or searches.
Imports System.Drawing, System.Collections, System.ComponentModel, System.Windows.Forms, System.Data, System.Data.SqlClient
Imports FastFinderCommons, FastFinderCommons.DLM, FastFinderCommons.FilterTypes, FastFinderCommons.Configuration
Imports System.Diagnostics

Partial Public Class SearchControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The host fills Table through the ByRef argument; it stays Nothing when no table is current,
    ''' and every caller here checks for that.
    ''' </summary>
    Friend Event NeedCurrentTable(ByVal Sender As Object, ByRef Table As DataTable)
    ''' <summary>
    ''' A Filter of Nothing asks the host to remove filtering; a non-null filter is the And
    ''' combination of the current fields.
    ''' </summary>
    Friend Event FilterChanged(ByVal Sender As Object, ByVal Filter As FastFinderCommons.FilterTypes.Filter)
    Friend Event DoSearchNext(ByVal Sender As Object, ByVal Filter As FastFinderCommons.FilterTypes.Filter)
    ''' <summary>
    ''' IsLive is True only when the live timer starts the search, and False for a click on
    ''' ButtonSearch.
    ''' </summary>
    Friend Event DoSearch(ByVal Sender As Object, ByVal Filter As FastFinderCommons.FilterTypes.Filter, ByVal IsLive As Boolean)
    ''' <summary>
    ''' Stays True until _Load has wired its handlers, so FilterChangedCallback ignores calls made
    ''' before the buttons are set up.
    ''' </summary>
    Dim isLoading As Boolean = True
    Dim SettingMyFilter As Boolean = False ' wird auf True gesetzt, während dieses Control den FilterChanged-Event auslöst.

    ''' <summary>
    ''' The host is expected to call this during its handling of FilterChanged as well, which is why
    ''' ButtonFilter.Tag is read before the raising code flips it.
    ''' </summary>
    Friend Sub FilterChangedCallback(ByVal NewFilter As FastFinderCommons.FilterTypes.Filter) ' Wenn der Filter von aussen geändert wird
        If isLoading Then Exit Sub
        ' A change from outside always leaves the button in its unfiltered state, because this
        ' control's fields no longer describe the active filter.
        If SettingMyFilter = False Then
            ButtonFilter.Tag = False
            ButtonFilter.Text = "&" & Main.trans.late(247, "Filtern")
            setNormalColor()
            Main.Config.AsBoolean(ConfigItem.SearchIsFiltered) = False
        Else
            ' While this control raises the event, Tag still holds the value from before the
            ' click: True means filtering is being removed, so the normal look is shown; False
            ' means a filter is being applied.
            If CBool(ButtonFilter.Tag) Then
                ButtonFilter.Text = "&" & Main.trans.late(247, "Filtern")
                setNormalColor()
                Main.Config.AsBoolean(ConfigItem.SearchIsFiltered) = False
            Else
                ButtonFilter.Text = "&" & Main.trans.late(101, "Filter entfernen")
                setFilteredColor()
                Main.Config.AsBoolean(ConfigItem.SearchIsFiltered) = True
            End If
        End If
    End Sub

    Private Sub setNormalColor()
        BackColor = SystemColors.Control
        ForeColor = SystemColors.ControlText
    End Sub

    Private Sub setFilteredColor()
        BackColor = SystemColors.Info
        ForeColor = SystemColors.InfoText
    End Sub

    ''' <summary>
    ''' Radio states are set from config before their CheckedChanged handlers are attached, so this
    ''' initial selection does not write the same value back to config.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label4.Text = Main.trans.late(242, "Standard:")
        LabelUserFields.Text = Main.trans.late(243, "Benutzerdefiniert:")
        Label2.Text = Main.trans.late(244, "Suchkriterien hinzufügen:")
        Label5.Text = Main.trans.late(245, "Favoriten:")
        rbNichtLiveSuchenOderFiltern.Text = Main.trans.late(246, "Nein")
        rbLiveFilter.Text = Main.trans.late(247, "Filtern")
        rbLiveSearch.Text = Main.trans.late(248, "Suchen")
        Label1.Text = Main.trans.late(249, "Möchten Sie bereits während der Eingabe nach Elementen suchen oder filtern?")
        ClearLabel.Text = Main.trans.late(250, "Eingabefelder leeren")
        SaveLabel.Text = Main.trans.late(251, "Diese Auswahl speichern...")
        ButtonFilter.Text = "&" & Main.trans.late(247, "Filtern")
        ButtonSearch.Text = "&" & Main.trans.late(248, "Suchen")

        Dock = DockStyle.Fill
        ButtonSearch.Tag = False

        ' The stored values are 0 for no live action, 1 for live search and 2 for live filter,
        ' matching the writes in the three rb handlers.
        Select Case Main.Config.AsInteger(ConfigItem.SearchNoLiveSearch)
            Case 0 : If Not rbNichtLiveSuchenOderFiltern.Checked Then rbNichtLiveSuchenOderFiltern.Checked = True
            Case 1 : If Not rbLiveSearch.Checked Then rbLiveSearch.Checked = True
            Case 2 : If Not rbLiveFilter.Checked Then rbLiveFilter.Checked = True
        End Select

        InitFromConfig()
        InitFieldSelector()

        AddHandler cbUserFields.SelectedValueChanged, AddressOf FieldSelector_SelectedValueChanged
        AddHandler cbStandardFields.SelectedValueChanged, AddressOf FieldSelector_SelectedValueChanged
        AddHandler rbLiveFilter.CheckedChanged, AddressOf rbLiveFilter_CheckedChanged
        AddHandler rbLiveSearch.CheckedChanged, AddressOf rbLiveSearch_CheckedChanged
        AddHandler rbNichtLiveSuchenOderFiltern.CheckedChanged, AddressOf rbNoLive_CheckedChanged

        ' Lets later config edits, including those made by other code, rebuild the matching part
        ' of this control.
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged

        isLoading = False
        ' Tag has not been set yet, so CBool(Nothing) is False and the click applies the compiled
        ' filter instead of removing one.
        If Main.Config.AsBoolean(ConfigItem.SearchIsFiltered) Then ButtonFilter_Click(Nothing, Nothing) ' Initial die Filter setzen
    End Sub

    Private Sub ConfigChanged(ByVal Sender As ConfigClass, ByVal Which As ConfigItem)
        Select Case Which
            ' Only these three items affect what this control shows; other config changes are
            ' ignored.
            Case ConfigItem.SearchUserFields, ConfigItem.SearchFilter, ConfigItem.SearchFilterFavorites : InitFromConfig(Which)
        End Select
    End Sub

    ''' <summary>
    ''' Which = 0 rebuilds all three sections; any other value rebuilds only the section for that
    ''' item.
    ''' </summary>
    Private Sub InitFromConfig(Optional ByVal Which As ConfigItem = 0)
        ' Set while SaveStandardFilterDefinition writes SearchFilter, so the panel is not torn
        ' down and rebuilt from the very list just saved from it.
        If UpdatingConfig Then Exit Sub
        Select Case Which
            Case 0, ConfigItem.SearchUserFields
                If Main.Config.AsBoolean(ConfigItem.SearchUserFields) Then
                    If Not cbUserFields.Visible Then
                        cbUserFields.Visible = True : LabelUserFields.Visible = True
                        ' The panel grows or shrinks by the vertical offset between the two combo
                        ' boxes, e.g. tops of 20 and 47 change its height by 27; the Visible
                        ' checks keep this from being applied twice.
                        FieldsSelectionPanel.Height += cbUserFields.Top - cbStandardFields.Top
                    End If
                Else
                    If cbUserFields.Visible Then
                        cbUserFields.Visible = False : LabelUserFields.Visible = False
                        FieldsSelectionPanel.Height -= cbUserFields.Top - cbStandardFields.Top
                    End If
                End If
        End Select

        Select Case Which
            Case 0, ConfigItem.SearchFilter
                ' Layout is suspended so the panel is not laid out again after each field is
                ' added.
                ItemsPanel.SuspendLayout()
                Try
                    ClearItemsPanel()
                    For Each F As FastFinderCommons.FilterTypes.Filter In CType(Main.Config.AsObject(ConfigItem.SearchFilter), List(Of FastFinderCommons.FilterTypes.Filter))
                        ' Copies are added so that editing a field does not change the filter
                        ' objects held in config.
                        AddFilter(F.Copy)
                    Next
                Catch ex As Exception
                    Utils.ExceptionBox(Main.trans.late(96, "Fehler beim Übernehmen der gespeicherten Auswahl."), ex)
                Finally
                    ItemsPanel.ResumeLayout()
                End Try
        End Select

        Select Case Which
            Case 0, ConfigItem.SearchFilterFavorites
                Try ' Favoriten mit den gespeicherten Filtern aufbauen
                    FavoritSelector.Items.Clear()
                    For Each F As FilterFavorite In CType(Main.Config.AsObject(ConfigItem.SearchFilterFavorites), List(Of FilterFavorite))
                        ' Only favourites that are an And of filters this control can show are
                        ' listed, because selecting one lays out its child filters as separate
                        ' fields.
                        If IsSimpleFilter(F.Filter) Then
                            Dim FC As FilterCombinator = CType(F.Filter, FilterCombinator)
                            ' HACK: Neue Listen erstellen, nicht Referenzen klonen, sonst hat die alte Filterdarstellung Auswirkung auf die neue!
                            Dim Fi() As Filter = FC.Filters.Clone.ToArray(GetType(Filter))
                            FavoritSelector.Items.Add(New FavoritItem(F.Name, Fi))
                        End If
                    Next
                    ' Global favourites of other loaded users follow the current user's own
                    ' favourites in the list.
                    For Each F As FilterFavorite In GetPublicFilterFavoritesOfOtherUsers()
                        If IsSimpleFilter(F.Filter) Then
                            Dim FC As FilterCombinator = CType(F.Filter, FilterCombinator)
                            Dim Fi() As Filter = FC.Filters.Clone.ToArray(GetType(Filter))
                            FavoritSelector.Items.Add(New FavoritItem(F.Name, Fi))
                        End If
                    Next
                Catch ex As Exception
                    Utils.ExceptionBox(Main.trans.late(100, "Fehler beim Übernehmen der gespeicherten Favoriten."), ex)
                End Try
        End Select

        ' Turning Sorted off and back on makes the combo box sort its items again.
        cbStandardFields.Sorted = False : cbStandardFields.Sorted = True
    End Sub

    ''' <summary>
    ''' Skips the logged-in user, whose favourites are read separately, and keeps only favourites
    ''' marked Global.
    ''' </summary>
    Private Function GetPublicFilterFavoritesOfOtherUsers() As List(Of FilterFavorite)
        Dim L As New List(Of FilterFavorite)
        For Each Username As String In Main.Config.LoadedUsers
            If Username <> Main.Config.LoadedUserName Then
                For Each o In CType(Main.Config.AsObject(ConfigItem.SearchFilterFavorites, Username), IEnumerable)
                    Dim f As FilterFavorite = o
                    If f.Global Then L.Add(f)
                Next
            End If
        Next
        Return L
    End Function
    ''' <summary>
    ''' True only for an And combinator whose every child yields a field control; an empty And
    ''' counts as simple, and an Or or a lone field filter does not.
    ''' </summary>
    Private Function IsSimpleFilter(ByVal F As Filter) As Boolean
        If TypeOf (F) Is FilterCombinator Then
            Dim FC As FilterCombinator = CType(F, FilterCombinator)
            If FC.Combinator = CombinatorType.And Then
                For Each F2 As Filter In FC.Filters
                    If CreateSearchFieldControlByFilter(F2, True) Is Nothing Then Return False
                Next
                Return True
            End If
        End If
        Return False
    End Function

    Friend Sub DataReloaded()
        ' Forgetting the table name forces InitFieldSelector2 to rebuild the user-field list on
        ' the next drop-down, even when the reloaded table keeps its name.
        If Main.Config.AsBoolean(ConfigItem.SearchUserFields) Then CurrentSelectorTablename = Nothing
    End Sub
    ''' <summary>
    ''' Name of the table whose user-defined fields currently fill cbUserFields; Nothing means the
    ''' list must be rebuilt.
    ''' </summary>
    Dim CurrentSelectorTablename As String
    Private Sub InitFieldSelector2(ByVal Table As DataTable)
        ' A null table never matches, so the list is cleared, and later drop-downs keep trying
        ' until a table is available.
        If Table IsNot Nothing AndAlso Table.TableName = CurrentSelectorTablename Then Exit Sub
        Dim OldCursor As Cursor = Cursor : Cursor = Cursors.WaitCursor
        With cbUserFields
            .BeginUpdate()
            Try
                ' DisplayMember is cleared while items are added and set again in Finally, so the
                ' list is shown by FieldDescription even if filling fails.
                .Items.Clear() : .DisplayMember = Nothing
                If Not Table Is Nothing Then
                    For Each f As String In FilterUserDefinedStringField.Get_AllNames(Table)
                        ' Each user-defined field starts as an empty BeginsWith text filter that
                        ' serves as a template for new search fields.
                        .Items.Add(New FilterUserDefinedStringField(f, "", FilterStringField.CompareType.BeginsWith))
                    Next
                Else
                    Debug.WriteLine(Now & ": Keine momentane Tabelle in InitFieldSelector2.")
                End If
            Finally
                .DisplayMember = "FieldDescription" : .EndUpdate() : Cursor = OldCursor
                If Table IsNot Nothing Then CurrentSelectorTablename = Table.TableName Else CurrentSelectorTablename = Nothing
            End Try
        End With
    End Sub

    Private Sub InitFieldSelector()
        Dim OldCursor As Cursor = Cursor : Cursor = Cursors.WaitCursor
        cbStandardFields.BeginUpdate()
        With Main.Config
            Try
                cbStandardFields.Items.Clear() : cbStandardFields.DisplayMember = Nothing
                ' Column types become templates: NVarChar becomes a Contains text filter, but only
                ' when it has a user-friendly name; Float, Int and Bit become Equals-0 number
                ' filters; DateTime becomes a day-period date filter; any other type is left out.
                For Each f As FieldSpec In DLM.Tables(0).Fields
                    If f.SqlDBType = SqlDbType.NVarChar Then
                        If Main.Config.UserFriendlyName(f.FieldID).Length > 0 Then AddField(New FilterStringField(f.FieldID, "", FilterStringField.CompareType.Contains))
                    ElseIf f.SqlDBType = SqlDbType.Float Then
                        AddField(New FilterNumberField(f.FieldID, 0, FilterNumberField.CompareType.Equals))
                    ElseIf f.SqlDBType = SqlDbType.DateTime Then
                        AddField(New FilterDateField(f.FieldID, FilterDateField.PeriodType.Day))
                    ElseIf f.SqlDBType = SqlDbType.Int Then
                        AddField(New FilterNumberField(f.FieldID, 0, FilterNumberField.CompareType.Equals))
                    ElseIf f.SqlDBType = SqlDbType.Bit Then
                        AddField(New FilterNumberField(f.FieldID, 0, FilterNumberField.CompareType.Equals))
                    End If
                Next
            Finally
                cbStandardFields.DisplayMember = "FieldDescription"
                cbStandardFields.EndUpdate() : Cursor = OldCursor
            End Try
        End With
    End Sub

    Private Function AddField(ByVal it As FilterField) As Integer
        ' The shared Filter.Config is set to Main.Config before each item is added to the combo
        ' box.
        FilterTypes.Filter.Config = Main.Config
        Return cbStandardFields.Items.Add(it)
    End Function

    ''' <summary>
    ''' Exclude lets a field leave out its own criterion, so its completion list is narrowed only by
    ''' the other fields.
    ''' </summary>
    Private Function CompileFilter(Optional ByVal Exclude As SearchField = Nothing) As Filter
        ' Suchfelder durchgehen und Einschränkungen zusammenfügen
        Dim SubFilters As New ArrayList
        ' Fields added later sit at lower indexes because of BringToFront, so inserting at 0 gives
        ' the order in which they were added: adding A then B puts [B, A] in Controls and yields
        ' [A, B].
        For Each c As SearchField In ItemsPanel.Controls
            If Not Exclude Is Nothing AndAlso Exclude Is c Then Continue For
            Dim f As FilterTypes.Filter = c.CompileFilter
            If Not f Is Nothing Then SubFilters.Insert(0, f)
        Next
        ' Returns Nothing when no field produces a criterion, which StartSearch treats as nothing
        ' to search and the filter paths treat as no filter.
        If SubFilters.Count = 0 Then Return Nothing
        Return New FilterTypes.FilterCombinator(CType(SubFilters.ToArray(GetType(FilterTypes.Filter)), FilterTypes.Filter()), CombinatorType.And)
    End Function
    Friend ReadOnly Property Filter() As FilterTypes.Filter
        Get
            Return CompileFilter(Nothing)
        End Get
    End Property

#Region "SearchField-Creation"
    Private Sub StringField_CompletionRows(ByVal Sender As SearchStringField, ByRef Rows() As System.Data.DataRow, ByVal MaxCount As Integer, ByRef HaveMore As Boolean)
        Dim T As DataTable = Nothing : RaiseEvent NeedCurrentTable(Me, T)
        ' Rows starts empty, so a missing table or a failing RowFilter returns no completions.
        ReDim Rows(-1)
        If Not T Is Nothing Then
            Dim F As FilterTypes.Filter = CompileFilter(Sender)
            Dim DV As New DataView(T)
            If Not F Is Nothing Then
                Try
                    DV.RowFilter = F.RowFilter(T)
                Catch ex As Exception
                    Utils.ExceptionBox(String.Format(Main.trans.late(252, "Fehler beim Anwenden des RowFilter für die Suchfeld-Completions (Filter: '{0}')."), F.RowFilter(T)), ex)
                    Exit Sub
                End Try
            End If
            ' A MaxCount of zero or less returns every matching row; otherwise at most MaxCount
            ' rows are returned, e.g. 250 matches with MaxCount 100 give 100 rows and HaveMore
            ' True.
            If MaxCount <= 0 Then
                ReDim Rows(DV.Count - 1)
                For i As Integer = 0 To DV.Count - 1 : Rows(i) = DV(i).Row : Next
                HaveMore = False
            Else
                Dim Count As Integer = Math.Min(DV.Count, MaxCount)
                HaveMore = Count <> DV.Count
                Dim R(Count - 1) As DataRow
                For i As Integer = 0 To Count - 1 : R(i) = DV(i).Row : Next
                Rows = R
            End If
        Else
            Debug.WriteLine(Now & ": StringField_CompletionRows: Keine Tabelle ausgewählt.")
        End If
    End Sub
    ''' <summary>
    ''' Chooses the control from the filter's runtime type and field; a filter of any other kind
    ''' returns Nothing, which AddFilter ignores and IsSimpleFilter reports as not simple.
    ''' </summary>
    Friend Shared Function CreateSearchFieldControlByFilter(ByVal Filter As FastFinderCommons.FilterTypes.Filter, ByVal Removable As Boolean) As SearchField
        If TypeOf (Filter) Is FilterStringField Then
            With CType(Filter, FilterTypes.FilterStringField)
                ' Checked before the field switch, so a user-defined text filter always gets its
                ' own control whatever its field is.
                If TypeOf (CType(Filter, FilterTypes.FilterStringField)) Is FilterUserDefinedStringField Then Return New SearchUserDefinedStringField(Filter, Removable)
                Select Case .Field
                    ' Filters on these user and assignment fields get the username control instead
                    ' of a plain text box.
                    Case FieldIDs.LetzterBearbeiter, FieldIDs.Mandant, FieldIDs.StandardMitarbeiter, FieldIDs.Lieferadresse, FieldIDs.LieferadresseKategorie, FieldIDs.BearbeitungsZustand, FieldIDs.Zustaendigkeit, FieldIDs.Ersteller
                        Return New SearchUsernameField(CType(Filter, FilterTypes.FilterStringField), Removable)
                    Case Else
                        ' HACK: Das ist doch nicht der Weisheit letzter Schluss! (Nur noch wegen altem Favoriten von Krankheitsauszugsverteilung)
                        If TypeOf (CType(Filter, FilterStringField).Value) Is FilterStringField.CurrentUser Then Return New SearchUsernameField(CType(Filter, FilterTypes.FilterStringField), Removable)
                        Return New SearchStringField(CType(Filter, FilterTypes.FilterStringField), Removable)
                End Select
            End With
        ElseIf TypeOf (Filter) Is FilterNumberField Then
            Dim FN As FilterNumberField = CType(Filter, FilterNumberField)
            Select Case FN.Field
                ' Status and priority numbers get the dedicated status control; every other number
                ' gets a plain number field.
                Case FieldIDs.Status, FieldIDs.Prioritaet : Return New SearchStatusField(FN, Removable)
                Case Else : Return New SearchNumberField(FN, Removable)
            End Select
        ElseIf TypeOf (Filter) Is FilterDateField Then
            Return New SearchDateField(CType(Filter, FilterDateField), Removable)
        Else
            Return Nothing
        End If
    End Function
    Private Sub AddFilter(ByVal Filter As FastFinderCommons.FilterTypes.Filter)
        Dim C As SearchField = CreateSearchFieldControlByFilter(Filter, True)
        If C IsNot Nothing Then
            ' Only text fields ask for completion rows, which are taken from the host's current
            ' table.
            If TypeOf (C) Is SearchStringField Then AddHandler CType(C, SearchStringField).GetCompletionRows, AddressOf StringField_CompletionRows
            ' Docking to Top and then BringToFront puts the new field below the existing ones.
            C.Dock = System.Windows.Forms.DockStyle.Top : ItemsPanel.Controls.Add(C) : C.BringToFront()
            C.Focus()
            AddHandler C.FilterChanged, AddressOf FieldChanged
            AddHandler C.Remove, AddressOf RemoveField
            AddHandler C.Enter, AddressOf SearchControlEntered
        End If
    End Sub

    Private Sub cbStandardFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbStandardFields.Enter
        If ItemsPanel.Height > 0 Then cbStandardFields.DropDownHeight = ItemsPanel.Height
    End Sub

    ''' <summary>
    ''' Shared by both field combo boxes; a copy is added so the list item stays an unchanged
    ''' template.
    ''' </summary>
    Private Sub FieldSelector_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, ComboBox)
            If Not .SelectedItem Is Nothing Then
                AddFilter(CType(.SelectedItem, FilterField).Copy)
                ' Resetting the selection lets the same field be picked again; the event this
                ' raises has no SelectedItem and so does nothing.
                .SelectedIndex = -1
            End If
        End With
        ' Once fields are added by hand, the panel no longer matches any favourite, so none is
        ' shown as selected.
        FavoritSelector.SelectedIndex = -1
    End Sub

    Private Sub RemoveField(ByVal Sender As SearchField)
        ItemsPanel.Controls.Remove(Sender)
        If _lastSearchField Is Sender Then _lastSearchField = Nothing
        ' The field raises Remove itself, so disposing it is put off until its own handler has
        ' returned.
        BeginInvoke(New MethodInvoker(AddressOf Sender.Dispose))
        FavoritSelector.SelectedIndex = -1
    End Sub

    Private Sub ClearItemsPanel()
        ' The controls are copied first because Clear empties the collection that would otherwise
        ' be iterated.
        Dim Old(ItemsPanel.Controls.Count - 1) As Control
        ItemsPanel.Controls.CopyTo(Old, 0)
        ItemsPanel.Controls.Clear()
        For Each c As Control In Old
            ' Clearing the reference keeps setFocus from moving focus into a disposed field.
            If _lastSearchField Is c Then _lastSearchField = Nothing
            c.Dispose()
        Next
    End Sub

    ' ItemsPanel
    Private Sub PanelItems_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles ItemsPanel.ControlAdded
        ' Any change of fields marks the saved default selection as out of date;
        ' SaveStandardFilterDefinition marks it as current again.
        SaveLabel.LinkVisited = False
    End Sub
    Private Sub PanelItems_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles ItemsPanel.ControlRemoved
        SaveLabel.LinkVisited = False
    End Sub

#End Region

    ''' <summary>
    ''' Tag True means a filter is active, so a click removes it; otherwise the current fields are
    ''' applied, and an empty selection sends Nothing.
    ''' </summary>
    Private Sub ButtonFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFilter.Click
        SettingMyFilter = True
        If CBool(ButtonFilter.Tag) Then ' Filter entfernen:
            RaiseEvent FilterChanged(Me, Nothing)
            ButtonFilter.Tag = False
        Else
            RaiseEvent FilterChanged(Me, CompileFilter())
            ButtonFilter.Tag = True
        End If
        SettingMyFilter = False ' Wird nur hier auf True gesetzt, da dieses Control den Fitlerewechsel durch Druck auf den Knopf ansonsten nicht mitbekommen würde.
    End Sub

#Region "Suche"
    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        ' After a search, Tag is True, and a click continues with the next match for the same
        ' criteria instead of starting again.
        If CBool(ButtonSearch.Tag) Then
            RaiseEvent DoSearchNext(Me, CompileFilter)
        Else : StartSearch(False)
        End If
    End Sub

    Private Sub StartSearch(ByVal IsLive As Boolean)
        Dim Filter As FilterTypes.Filter = CompileFilter
        ' With no criteria no search is raised and the button keeps its normal search caption.
        If Not Filter Is Nothing Then
            RaiseEvent DoSearch(Me, Filter, IsLive)
            ButtonSearch.Text = "&" & Main.trans.late(97, "Weitersuchen")
            ButtonSearch.Tag = True
        End If
    End Sub
#End Region

    Private Sub ClearLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ClearLabel.LinkClicked
        For Each s As SearchField In ItemsPanel.Controls
            s.Clear()
        Next
    End Sub
    Private Sub SaveLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SaveLabel.LinkClicked
        ' Saves the whole selection as an And favourite, unlike SaveStandardFilterDefinition,
        ' which stores the default field list.
        Dim filters As List(Of Filter) = GetCurrentSelectionAsFilters()
        Dim nf As Filter = New FilterCombinator(filters, CombinatorType.And)
        SaveFilterFavorite(nf)
    End Sub

    Private Sub cbUserFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbUserFields.Enter
        If ItemsPanel.Height > 0 Then cbUserFields.DropDownHeight = ItemsPanel.Height
    End Sub

    Private Sub FieldSelector2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbUserFields.DropDown
        ' User-defined fields depend on the current table, so the list is filled only when the
        ' drop-down opens.
        Dim T As DataTable = Nothing : RaiseEvent NeedCurrentTable(Me, T) : InitFieldSelector2(T)
    End Sub

    Private Sub rbNoLive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbNichtLiveSuchenOderFiltern.Checked Then Main.Config.AsInteger(ConfigItem.SearchNoLiveSearch) = 0
    End Sub
    Private Sub rbLiveFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbLiveFilter.Checked Then Main.Config.AsInteger(ConfigItem.SearchNoLiveSearch) = 2
    End Sub
    Private Sub rbLiveSearch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbLiveSearch.Checked Then Main.Config.AsInteger(ConfigItem.SearchNoLiveSearch) = 1
    End Sub

    ''' <summary>
    ''' Unlike CompileFilter, keeps every field's filter, even an empty one, in the order the fields
    ''' were added, so a saved list is rebuilt in the same order.
    ''' </summary>
    Private Function GetCurrentSelectionAsFilters() As List(Of Filter)
        Dim filters As List(Of Filter) = New List(Of Filter)
        For Each sf As SearchField In ItemsPanel.Controls
            filters.Insert(0, sf.Filter.Copy)
        Next
        Return filters
    End Function

    Private UpdatingConfig As Boolean = False
    Friend Sub SaveStandardFilterDefinition()
        Try
            Dim filters As List(Of Filter) = GetCurrentSelectionAsFilters()
            UpdatingConfig = True
            ' Writing the config can raise ValueChanged, and the guard flag keeps the handler from
            ' rebuilding the panel during the write.
            Main.Config.AsObject(ConfigItem.SearchFilter) = filters
            UpdatingConfig = False
            SaveLabel.LinkVisited = True
        Catch ex As Exception
            ' Reset here as well, so a failed save does not block later config updates.
            UpdatingConfig = False
            Utils.ExceptionBox(Main.trans.late(253, "Fehler beim Speichern der Auswahl."), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first favourite with exactly this name, or Nothing when there is none.
    ''' </summary>
    Private Shared Function ContainsFilterName(ByVal list As List(Of FilterFavorite), ByVal name As String) As FilterFavorite
        For Each ff As FilterFavorite In list
            If ff.Name = name Then Return ff
        Next
        Return Nothing
    End Function
    Friend Shared Sub SaveFilterFavorite(ByVal filter As Filter)
        Dim Name As String = Utils.Eingabe(Main.trans, Main.trans.late(119, "Geben Sie einen Namen für den Filter ein:"), True, Main.trans.late(120, "Neuer Filterfavorit"), "")
        ' Nothing from the input dialog ends the save without a message.
        If Name Is Nothing Then Exit Sub
        If Name.Length = 0 OrElse Name = "-" Then
            MsgBox(Main.trans.late(121, "Der Name darf weder leer noch '-' sein.") & " " & Main.trans.late(263, "Der Filter wird nicht gespeichert."), MsgBoxStyle.Critical, Main.trans.late(122, "Eingabefehler"))
            Exit Sub
        End If
        Try
            Dim filters As List(Of FilterFavorite) = Main.Config.AsObject(ConfigItem.SearchFilterFavorites)
            ' wenn ein Filter mit dem gleichen Namen bereits existiert
            Dim cf As FilterFavorite = ContainsFilterName(filters, Name)
            ' The Filter member is tested rather than cf itself, so a result with no filter counts
            ' as no match.
            If IsNothing(cf.Filter) = False Then
                Dim q As MsgBoxResult = MsgBox(Main.trans.late(264, "Der Name ist bereits vorhanden.") & " " & Main.trans.late(1093, "Vorhandenen Filter ersetzen?"), MsgBoxStyle.YesNo, Main.trans.late(955, "Information"))
                If q = MsgBoxResult.Yes Then ' ersetzen.
                    filters.Remove(cf)
                Else ' abbrechen.
                    Exit Sub
                End If
            End If
            Dim nf As FilterFavorite
            ' New favourites are private to the current user and are put at the front of the list.
            nf.Name = Name : nf.Global = False : nf.Filter = filter
            filters.Insert(0, nf)
            Main.Config.AsObject(ConfigItem.SearchFilterFavorites) = filters
            MsgBox(String.Format(Main.trans.late(124, "Der Filter wurde unter dem Namen '{0}' gespeichert."), Name), MsgBoxStyle.Information, Main.trans.late(125, "Filter gespeichert"))
        Catch ex As Exception
            Utils.ExceptionBox(Main.trans.late(123, "Fehler beim Speichern des Filterfavoriten."), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Combo box entry for a favourite; ToString supplies the name shown in the list.
    ''' </summary>
    Private Class FavoritItem
        Friend Name As String
        Friend Filters() As Filter
        Public Sub New(ByVal Name As String, ByVal Filters() As Filter)
            Me.Name = Name : Me.Filters = Filters
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class


    Private Sub FavoritSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FavoritSelector.Enter
        If ItemsPanel.Height > 0 Then FavoritSelector.DropDownHeight = ItemsPanel.Height
    End Sub

    Private Sub FavoritSelector_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FavoritSelector.SelectedValueChanged
        With CType(sender, ComboBox)
            If Not .SelectedItem Is Nothing Then
                Dim Selected As FavoritItem = CType(.SelectedItem, FavoritItem)
                ' Selecting a favourite replaces all current fields; each filter is copied so
                ' later edits leave the favourite unchanged.
                ClearItemsPanel()
                For Each f As Filter In Selected.Filters
                    AddFilter(f.Copy)
                Next
            End If
        End With
    End Sub

    Friend Property containingFocus() As Boolean
        Get
            Return _containingFocus
        End Get
        Set(ByVal value As Boolean)
            _containingFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True returns focus to the last field edited or entered in live mode, with the caret
    ''' at the end of its text; date fields handle focus themselves.
    ''' </summary>
    Friend WriteOnly Property setFocus() As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                If _lastSearchField IsNot Nothing Then
                    If TypeOf (_lastSearchField) Is SearchDateField Then
                        Dim sdf As SearchDateField = CType(_lastSearchField, SearchDateField)
                        sdf.setFocus()
                    Else
                        If _lastSearchField.EingabeFeld IsNot Nothing Then
                            _lastSearchField.EingabeFeld.Focus()
                            _lastSearchField.EingabeFeld.Select(_lastSearchField.EingabeFeld.Text.Length, 0)
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    Dim _containingFocus As Boolean = False
    Dim _lastSearchField As SearchField = Nothing

    Private Sub LiveDelayTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiveDelayTimer.Tick
        ' Disabled first so each burst of edits produces a single filter or search.
        LiveDelayTimer.Enabled = False
        If rbLiveFilter.Checked Then
            Dim filter As Filter = CompileFilter()
            ' With no criteria Tag is set True before raising, so FilterChangedCallback takes the
            ' removal branch and the normal look is kept.
            If filter Is Nothing Then
                ButtonFilter.Tag = True
                SettingMyFilter = True
                RaiseEvent FilterChanged(Me, filter)
                SettingMyFilter = False
                ButtonFilter.Tag = False
                ButtonFilter.Text = "&" & Main.trans.late(247, "Filtern")
                setNormalColor()
            Else
                SettingMyFilter = True
                RaiseEvent FilterChanged(Me, filter)
                SettingMyFilter = False
                ' Tag True afterwards makes the next click on ButtonFilter remove the filter.
                ButtonFilter.Tag = True
                ButtonFilter.Text = "&" & Main.trans.late(101, "Filter entfernen")
            End If
        ElseIf rbLiveSearch.Checked Then
            StartSearch(True)
        End If
    End Sub

    Private Sub FieldChanged(ByVal Sender As SearchField)
        FavoritSelector.SelectedIndex = -1
        ' Any edit turns the search button back into a fresh search, since results for the new
        ' criteria start over.
        ButtonSearch.Tag = False
        ButtonSearch.Text = "&" & Main.trans.late(248, "Suchen")
        If Not rbNichtLiveSuchenOderFiltern.Checked Then
            ' Restarting the timer delays live action until typing pauses, e.g. keys 200 ms apart
            ' keep postponing it until 500 ms after the last key.
            LiveDelayTimer.Enabled = False : LiveDelayTimer.Interval = 500 : LiveDelayTimer.Enabled = True
            _containingFocus = True
            _lastSearchField = Sender
        End If
        ' Edits also turn the filter button back to apply mode, since any active filter no longer
        ' matches the fields.
        ButtonFilter.Tag = False : ButtonFilter.Text = "&" & Main.trans.late(247, "Filtern")
    End Sub

    Private Sub SearchControlEntered(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.rbNichtLiveSuchenOderFiltern.Checked Then
            _containingFocus = True
            _lastSearchField = CType(sender, SearchField)
        End If
        ' Sizes the field's drop-down to the panel height, as is done for the selector combo
        ' boxes.
        If ItemsPanel.Height > 0 Then
            Dim sf As SearchField = CType(sender, SearchField)
            Dim cbo As ComboBox = sf.EingabeFeld
            If cbo IsNot Nothing Then
                cbo.DropDownHeight = ItemsPanel.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' '=' replaces all fields with the given ones, '&lt;' puts the given ones before copies of the
    ''' existing ones, and '&gt;' adds them below the existing fields without clearing; '=' clears
    ''' the panel even when no field is found.
    ''' </summary>
    Friend Sub ChangeSearchControls(mode As Char, Value As Filter)
        'filters are only changed by double click in column of datagridview (FindeAuftrag_CellDoubleclick)
        'no inverse filters
        Dim sfv As New List(Of Filter)
        sfv = getFilters(Value, sfv)
        If Not sfv Is Nothing Then
            If mode = "="c Then  'delete filters and set the catched value (datagridview cell content)
                ClearItemsPanel()
                For Each f As Filter In sfv
                    AddFilter(f)
                Next
            ElseIf mode = "<"c Then 'old filters + caught filter
                Dim sf As List(Of Filter) = GetCurrentSelectionAsFilters()
                ClearItemsPanel()
                For Each f As Filter In sfv
                    AddFilter(f)
                Next
                For Each f2 As Filter In sf
                    AddFilter(f2)
                Next
            ElseIf mode = ">"c Then 'only caught filter
                For Each f As Filter In sfv
                    AddFilter(f)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Flattens nested And combinators into a list of field filters; any non-And combinator empties
    ''' the list collected so far, e.g. And(A, Or(B, C), D) gives [D].
    ''' </summary>
    Private Function getFilters(F As Filter, sf As List(Of Filter)) As List(Of Filter)
        If TypeOf (F) Is FilterCombinator Then
            Dim FC As FilterCombinator = CType(F, FilterCombinator)
            If FC.Combinator = CombinatorType.And Then
                For Each F2 As Filter In FC.Filters
                    If isSearchField(F2) Then
                        sf.Add(F2.Copy)
                    Else
                        sf = getFilters(F2, sf)
                    End If
                Next
            Else
                sf.Clear()
            End If
        Else
            If isSearchField(F) Then sf.Add(F.Copy)
        End If
        Return sf
    End Function

    Private Function isSearchField(F As Filter) As Boolean
        ' Plain text, number and date filters count as fields; combinators and other filters do
        ' not.
        If TypeOf F Is FilterStringField Or TypeOf F Is FilterNumberField Or TypeOf F Is FilterDateField Then
            Return True
        End If
        Return False
    End Function
End Class
