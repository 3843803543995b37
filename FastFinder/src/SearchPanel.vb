' Provides a search panel where the user builds an AND-combined filter from editor controls
' stacked in PanelItems. The panel raises DoSearch, DoSearchNext or DoFilter for its host to carry
' out. Editor controls come from Filter objects through CreateSearchFieldControlByFilter, fed by
' the two field selectors, the saved default fields in Main.Config and the favorites list;
' CompileFilter turns the controls back into one FilterCombinator. Main.Config is shared state:
' its ValueChanged event reloads parts of the panel via InitFromConfig, and UpdatingConfig stops
' that reload while the panel writes its own selection. The host must answer NeedCurrentTable for
' completions and user-defined fields, and LiveDelayTimer fires live search or filter after edits.
Option Explicit On

Imports System.Collections.Generic
Imports FastFinderCommons
Imports FastFinderCommons.Utils
Imports FastFinderCommons.FilterTypes
Imports FastFinderCommons.Configuration

Partial Public Class SearchPanel

#Region "Add Code Here"
#Region "NeedCurrentTable Event"
    ''' <summary>
    ''' Table name FieldSelector2 was last filled from; InitFieldSelector2 skips reloading for the
    ''' same name, and Nothing means the next non-empty table always reloads.
    ''' </summary>
    Private CurrentSelectorTablename As String
    ''' <summary>
    ''' The handler is expected to assign the ByRef Table; if nobody does, callers get Nothing and
    ''' skip their table-dependent work.
    ''' </summary>
    Public Event NeedCurrentTable(ByVal Sender As Object, ByRef Table As DataTable)
#End Region

    ''' <summary>
    ''' Order matters: flags are set before InitializeComponent, config is read only once the
    ''' controls exist, and the extra handlers are attached last.
    ''' </summary>
    Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        DuringInit = True
        ' Must start False, otherwise InitFromConfig below would exit without loading anything.
        UpdatingConfig = False
        InitializeComponent()
        ' ButtonSearch.Tag holds a Boolean read with CType: False means the next click starts a
        ' search, True means it continues with DoSearchNext.
        ButtonSearch.Tag = False

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitFromConfig()
        InitFieldSelector()

        DuringInit = False

        ' FieldSelector2 is wired to the same handler as FieldSelector, so picking a user-defined
        ' field adds it exactly like a built-in one.
        AddHandler FieldSelector2.SelectedValueChanged, AddressOf FieldSelector_SelectedValueChanged
        ' Also fires for changes this panel makes itself, such as the radio buttons writing
        ' LiveSearchFilterMode.
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged
    End Sub

    ''' <summary>
    ''' Routes each changed config item to the part of the panel it affects, so one change does not
    ''' rebuild everything.
    ''' </summary>
    Private Sub ConfigChanged(ByVal Sender As ConfigClass, ByVal Which As ConfigItem)
        Select Case Which
            Case ConfigItem.FilterFavorits
                InitFromConfig(Which)
            Case ConfigItem.SimpleSearchFields
                InitFromConfig(Which)
            Case ConfigItem.ShowSimpleFieldSearchform
                InitFromConfig(Which)
            Case ConfigItem.LiveSearchFilterMode
                ' 0 = no live mode, 1 = live search, 2 = live filter, matching the values written
                ' by the rb*_CheckedChanged handlers; other values leave the buttons as they are.
                Select Case Main.Config.AsInteger(Which)
                    Case 0
                        If rbNoLive.Checked = False Then rbNoLive.Checked = True
                    Case 1
                        If rbLiveSearch.Checked = False Then rbLiveSearch.Checked = True
                    Case 2
                        If rbLiveFilter.Checked = False Then rbLiveFilter.Checked = True
                End Select
            Case Else
                ' Switching Sorted off and on makes the ComboBox sort its current items again.
                FieldSelector.Sorted = False
                FieldSelector.Sorted = True
        End Select
    End Sub

    ''' <summary>
    ''' Three separate Select blocks let one Which value refresh only its part, while AllItems
    ''' passes all three. The early exit keeps the panel's own write of SimpleSearchFields from
    ''' rebuilding the controls the user is editing.
    ''' </summary>
    Private Sub InitFromConfig(Optional ByVal Which As ConfigItem = 0)
        If UpdatingConfig = True Then Exit Sub
        Select Case Which
            Case ConfigItem.AllItems, ConfigItem.ShowSimpleFieldSearchform
                If Main.Config.AsBoolean(ConfigItem.ShowSimpleFieldSearchform) Then
                    ' Heights change only on an actual visibility switch, so repeated calls do not
                    ' grow or shrink Panel5 again; the delta is the vertical gap between the two
                    ' selectors.
                    If FieldSelector2.Visible = False Then
                        FieldSelector2.Visible = True
                        Label3.Visible = True
                        Panel5.Height += (FieldSelector2.Top - FieldSelector.Top)
                    End If
                Else
                    If FieldSelector2.Visible Then
                        FieldSelector2.Visible = False
                        Label3.Visible = False
                        Panel5.Height -= (FieldSelector2.Top - FieldSelector.Top)
                    End If
                End If
                ' BaseHeight is Panel1's height without field controls; PanelItemsResize adds the
                ' field heights to it.
                BaseHeight = Panel3.Height + Panel4.Height + Panel5.Height + Panel1.DockPadding.Top + Panel1.DockPadding.Bottom
                PanelItemsResize()
        End Select
        Select Case Which
            Case ConfigItem.AllItems, ConfigItem.SimpleSearchFields
                PanelItems.SuspendLayout()
                Try
                    ' Each control receives cur.Copy rather than the instance held by the config
                    ' array.
                    PanelItems.Controls.Clear()
                    For Each cur As Filter In CType(Main.Config.AsObject(ConfigItem.SimpleSearchFields), Filter())
                        AddFilter(cur.Copy)
                    Next
                    ' Runs the Clear link's handler, which calls Clear on every field control just
                    ' added.
                    ClearLabel_LinkClicked(ClearLabel, Nothing)
                Catch ex As Exception
                    ExceptionBox("Fehler beim übernehmen der gespeicherten Auswahl.", ex)
                Finally
                    PanelItems.ResumeLayout()
                End Try
        End Select
        Select Case Which
            Case ConfigItem.AllItems, ConfigItem.FilterFavorits
                Try
                    FavoritSelector.Items.Clear()

                    ' Own favorites are listed first, then public ones of other users; only those
                    ' IsSimpleFilter accepts can be shown as stacked fields, the rest are left
                    ' out.
                    For Each cur As FilterFavorite In CType(Main.Config.AsObject(ConfigItem.FilterFavorits), FilterFavorite())
                        If IsSimpleFilter(cur.Filter) = True Then
                            Dim Comb As FilterCombinator = cur.Filter
                            Dim Filters() As Filter = Comb.Filters.Clone.ToArray(GetType(Filter))
                            FavoritSelector.Items.Add(New FavoritItem(cur.Name, Filters))
                        End If
                    Next
                    For Each cur As FilterFavorite In Main.Config.GetPublicFilterFavoritesOfOtherUsers
                        If IsSimpleFilter(cur.Filter) = True Then
                            Dim Comb As FilterCombinator = cur.Filter
                            Dim Filters() As Filter = Comb.Filters.Clone.ToArray(GetType(Filter))
                            FavoritSelector.Items.Add(New FavoritItem(cur.Name, Filters))
                        End If
                    Next

                Catch ex As Exception
                    ExceptionBox("Fehler beim übernehmen der gespeicherten Favoriten.", ex)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' True only for an And combinator whose every child has a matching field control. Example:
    ''' And(string field, date field) gives True, an Or combinator gives False, and an And with no
    ''' children gives True because the loop never runs.
    ''' </summary>
    Private Function IsSimpleFilter(ByVal F As Filter) As Boolean
        If GetType(FilterCombinator).IsInstanceOfType(F) Then
            Dim comb As FilterCombinator = CType(F, FilterCombinator)
            If comb.Combinator = FilterCombinator.CombinatorType.And Then
                For Each T As Filter In comb.Filters
                    If CreateSearchFieldControlByFilter(T, True) Is Nothing Then Return False
                Next
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills FieldSelector2 with the user-defined string fields of the given table, reloading only
    ''' when the table name differs from the cached one.
    ''' </summary>
    Private Sub InitFieldSelector2(ByVal Table As DataTable)

        If Not Table Is Nothing AndAlso Table.TableName = CurrentSelectorTablename Then Exit Sub

        Dim oldcur As Cursor = Cursor
        Cursor = Cursors.WaitCursor

        With FieldSelector2
            .BeginUpdate()
            Try
                .Items.Clear()
                ' DisplayMember is cleared while filling and restored in Finally, so the list
                ' shows FieldDescription even if filling fails.
                .DisplayMember = Nothing

                If Main.Config.AsBoolean(ConfigItem.ShowSimpleFieldSearchform) Then
                End If

                If Not Table Is Nothing Then
                    ' Each name becomes a template with an empty value and Equals comparison; the
                    ' selection handler adds a Copy of it.
                    Dim UserNames() As String = FilterUserDefinedStringField.Get_AllNames(Table)
                    For Each cur As String In UserNames
                        .Items.Add(New FilterUserDefinedStringField(cur, "", FilterStringField.CompareType.Equals))
                    Next
                Else
                    Debug.WriteLine("Keine momentane Tabelle in InitFieldSelector2.")
                End If
            Finally
                .DisplayMember = "FieldDescription"
                .EndUpdate()
                Cursor = oldcur
                If Not Table Is Nothing Then
                    ' Recorded in Finally, so the name is cached whether or not filling completed.
                    CurrentSelectorTablename = Table.TableName
                Else
                    CurrentSelectorTablename = Nothing
                End If
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Adds one template per enum value of the string, number and date field types: strings default
    ''' to Has with empty text, numbers to Equals 0, dates to a Day period.
    ''' </summary>
    Private Sub InitFieldSelector()
        Dim oldcur As Cursor = Cursor
        Cursor = Cursors.WaitCursor

        FieldSelector.BeginUpdate()
        With Main.Config
            Try
                FieldSelector.Items.Clear()
                FieldSelector.DisplayMember = Nothing
                For Each cur As FilterStringField.FieldType In [Enum].GetValues(GetType(FilterStringField.FieldType))
                    Select Case cur
                        Case Else
                            AddField(New FilterStringField(cur, "", FilterStringField.CompareType.Has))
                    End Select
                Next
                For Each cur As FilterNumberField.FieldType In [Enum].GetValues(GetType(FilterNumberField.FieldType))
                    AddField(New FilterNumberField(cur, 0, FilterNumberField.CompareType.Equals))
                Next
                For Each cur As FilterDateField.FieldType In [Enum].GetValues(GetType(FilterDateField.FieldType))
                    AddField(New FilterDateField(cur, FilterDateField.PeriodType.Day))
                Next
            Finally
                FieldSelector.DisplayMember = "FieldDescription"
                FieldSelector.EndUpdate()
                Cursor = oldcur
            End Try
        End With
    End Sub

    Private Function AddField(ByVal it As FilterField) As Integer
        ' Filter.Config is shared by all filters and is assigned before the item enters the list;
        ' returns the new item's index.
        FilterTypes.Filter.Config = Main.Config
        Return FieldSelector.Items.Add(it)
    End Function

    ''' <summary>
    ''' Exclude lets one field's completions ignore its own condition: with fields A, B and C and
    ''' Exclude = C, the result is A And B. Insert(0) reverses the Controls order. Fields whose
    ''' CompileFilter returns Nothing are skipped, and if none remain the result is Nothing instead
    ''' of an empty combinator.
    ''' </summary>
    Private Function CompileFilter(Optional ByVal Exclude As SearchField = Nothing) As Filter
        Dim Filters As New ArrayList
        ' Every child of PanelItems is cast to SearchField; AddFilter is the only place that adds
        ' to it here.
        For Each cur As SearchField In PanelItems.Controls
            If Exclude Is Nothing OrElse Exclude IsNot cur Then
                Dim F As Filter = cur.CompileFilter
                If F Is Nothing = False Then Filters.Insert(0, F)
            End If
        Next
        If Filters.Count = 0 Then
            Return Nothing
        Else
            Return New FilterCombinator(Filters.ToArray(GetType(Filter)), FilterCombinator.CombinatorType.And)
        End If
    End Function

    ''' <summary>
    ''' Recompiled on every read; Nothing when no field contributes a condition.
    ''' </summary>
    Public ReadOnly Property Filter() As Filter
        Get
            Return CompileFilter()
        End Get
    End Property

    ''' <summary>
    ''' Answers a string field's request for suggestion rows using the host's table filtered by all
    ''' other fields. Example: 250 matching rows with MaxCount 100 give 100 rows and HaveMore True;
    ''' MaxCount 0 or less gives all 250 and HaveMore False.
    ''' </summary>
    Private Sub StringField_CompletionRows(ByVal Sender As SearchStringField, ByRef Rows() As DataRow, ByVal MaxCount As Integer, ByRef HaveMore As Boolean)
        Dim tbl As DataTable = Nothing
        RaiseEvent NeedCurrentTable(Me, tbl)
        ' Starts as an empty array, so when there is no table or the RowFilter throws the caller
        ' gets zero rows and HaveMore is left untouched.
        Rows = New DataRow() {}

        If Not tbl Is Nothing Then
            Dim Filter As Filter = CompileFilter(Sender)
            Dim V As New DataView(tbl)
            If Not Filter Is Nothing Then
                Try
                    V.RowFilter = Filter.RowFilter(tbl)
                Catch ex As Exception
                    ExceptionBox(String.Format("Fehler beim Anwenden des RowFilter für die Suchfeld-Completions (Filter: ""{0}"").", Filter.RowFilter(tbl)), ex)
                    Exit Sub
                End Try
            End If

            If MaxCount <= 0 Then
                ' With V.Count = 0 this declares Res(-1), an empty array.
                Dim Res(V.Count - 1) As DataRow
                For c As Integer = 0 To V.Count - 1
                    Res(c) = V(c).Row
                Next
                HaveMore = False
                Rows = Res
            Else
                Dim result As Integer = Math.Min(V.Count, MaxCount)
                HaveMore = result <> V.Count

                ' Same as above: result = 0 yields an empty array.
                Dim Res() As DataRow = New DataRow(result - 1) {}
                For c As Integer = 0 To result - 1
                    Res(c) = V(c).Row
                Next
                Rows = Res
            End If
        Else
            Debug.WriteLine("StringField_CompletionRows: Keine Tabelle ausgewählt.")
        End If
    End Sub

    ''' <summary>
    ''' Maps a filter to its editor control. User-defined string fields are tested before the
    ''' general string case because they are FilterStringField instances as well. The listed
    ''' user-related string fields, and any string whose Value is a CurrentUser, get a username
    ''' editor; Status gets its own control. Any other filter type returns Nothing, which
    ''' IsSimpleFilter and AddFilter treat as unsupported.
    ''' </summary>
    Public Shared Function CreateSearchFieldControlByFilter(ByVal Filter As Filter, ByVal Removable As Boolean) As SearchField
        If GetType(FilterStringField).IsInstanceOfType(Filter) Then
            Dim f As FilterStringField = CType(Filter, FilterStringField)
            If GetType(FilterUserDefinedStringField).IsInstanceOfType(f) Then
                Return New SearchUserDefinedStringField(CType(f, FilterUserDefinedStringField), Removable)
            Else
                Select Case f.Field
                    Case FilterStringField.FieldType.Registrant, FilterStringField.FieldType.Checkers, FilterStringField.FieldType.Approver, _
                            FilterStringField.FieldType.ReservedBy, FilterStringField.FieldType.Redliner, FilterStringField.FieldType.IsReferencedBy, _
                            FilterStringField.FieldType.LongNumberModifiedBy, FilterStringField.FieldType.ObjectVersionCheckedOutBy
                        Return New SearchUsernameField(f, Removable)
                    Case Else
                        If GetType(FilterStringField.CurrentUser).IsInstanceOfType(f.Value) Then Return New SearchUsernameField(f, Removable)
                        Return New SearchStringField(f, Removable)
                End Select
            End If
        ElseIf GetType(FilterNumberField).IsInstanceOfType(Filter) Then
            Dim Filt As FilterNumberField = CType(Filter, FilterNumberField)
            Select Case Filt.field
                Case FilterNumberField.FieldType.Status
                    Return New SearchStatus(Filt, Removable)
                Case Else
                    Return New SearchNumberField(Filt, Removable)
            End Select
        ElseIf GetType(FilterDateField).IsInstanceOfType(Filter) Then
            Return New SearchDate(CType(Filter, FilterDateField), Removable)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Filters without a matching control are ignored without notice. Only SearchStringField
    ''' instances are hooked to completions, and each new field is docked top and moved to the
    ''' front.
    ''' </summary>
    Private Sub AddFilter(ByVal Filter As Filter)
        Dim Field As SearchField = CreateSearchFieldControlByFilter(Filter, True)
        If Not Field Is Nothing Then
            If GetType(SearchStringField).IsInstanceOfType(Field) Then AddHandler CType(Field, SearchStringField).GetCompletionRows, AddressOf Me.StringField_CompletionRows
            Field.Dock = DockStyle.Top
            PanelItems.Controls.Add(Field)
            Field.BringToFront()
            Field.Focus()
            AddHandler Field.FilterChanged, AddressOf Me.FieldChanged
            AddHandler Field.Remove, AddressOf Me.RemoveField
        End If
    End Sub

    ''' <summary>
    ''' Handles both selectors. Adding a Copy keeps the list entry reusable, and resetting
    ''' SelectedIndex to -1 lets the same field be picked again; the event this raises has no item
    ''' and is ignored by the Nothing check.
    ''' </summary>
    Private Sub FieldSelector_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FieldSelector.SelectedValueChanged
        With CType(sender, ComboBox)
            If Not .SelectedItem Is Nothing Then
                AddFilter(CType(.SelectedItem, FilterField).Copy)
                .SelectedIndex = -1
            End If
        End With
        ' Any manual change means the fields no longer match the chosen favorite; the resulting
        ' event with no item is ignored by FavoritSelector_SelectedValueChanged.
        FavoritSelector.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Called from the field's own Remove event, so Dispose is queued with BeginInvoke instead of
    ''' destroying the control while its event is still running.
    ''' </summary>
    Private Sub RemoveField(ByVal Sender As SearchField)
        PanelItems.Controls.Remove(Sender)
        BeginInvoke(New MethodInvoker(AddressOf Sender.Dispose))
        FavoritSelector.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Any edit puts both buttons back to their starting actions and, outside no-live mode, enables
    ''' the delay timer.
    ''' </summary>
    Private Sub FieldChanged(ByVal Sender As SearchField)
        FavoritSelector.SelectedIndex = -1
        ButtonSearch.Tag = False
        ButtonSearch.Text = "Suchen"
        If rbNoLive.Checked = False Then LiveDelayTimer.Enabled = True
        ButtonFilter.Tag = False
        ButtonFilter.Text = "Filtern"
    End Sub

    ''' <summary>
    ''' The timer turns itself off first, so it fires once per enable. Live filter raises DoFilter
    ''' with IsLive True and switches the filter button to remove mode; live search goes through
    ''' StartSearch so the search button switches to continue.
    ''' </summary>
    Private Sub LiveDelayTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiveDelayTimer.Tick
        LiveDelayTimer.Enabled = False

        If rbLiveFilter.Checked Then
            RaiseEvent DoFilter(Me, CompileFilter, True)
            ButtonFilter.Tag = True
            ButtonFilter.Text = "Filter entfernen"
        ElseIf rbLiveSearch.Checked Then
            StartSearch(True)
        End If
    End Sub

    ''' <summary>
    ''' SaveStandardFilterDefinition marks the link visited after saving; adding or removing a field
    ''' clears that mark, so the link shows whether the current set was saved.
    ''' </summary>
    Private Sub PanelItems_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles PanelItems.ControlAdded
        SaveLabel.LinkVisited = False
    End Sub

    Private Sub PanelItems_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles PanelItems.ControlRemoved
        SaveLabel.LinkVisited = False
    End Sub

    ''' <summary>
    ''' Field controls changing size or count require Panel1 to be resized.
    ''' </summary>
    Private Sub PanelItems_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles PanelItems.Layout
        PanelItemsResize()
    End Sub

    ''' <summary>
    ''' True only inside the constructor, so Resize events raised during InitializeComponent do not
    ''' call PanelItemsResize before BaseHeight is set.
    ''' </summary>
    Private DuringInit As Boolean
    Private BaseHeight As Integer
    Private Sub SearchPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If DuringInit = False Then PanelItemsResize()
    End Sub

    ''' <summary>
    ''' Panel1 height is the sum of field heights plus BaseHeight, capped at the panel height minus
    ''' 16. Example: three 24 px fields, BaseHeight 90 and Me.Height 300 give Min(162, 284) = 162.
    ''' </summary>
    Private Sub PanelItemsResize()
        Dim w As Integer

        Dim cur As Control

        w = 0
        For Each cur In PanelItems.Controls
            w += cur.Height
        Next
        Panel1.Height = Math.Min(w + BaseHeight, Me.Height - 16)
        Panel1.Width = Me.Width - 16
    End Sub

    ''' <summary>
    ''' Set around the panel's own config writes so ConfigChanged does not reload what was just
    ''' saved.
    ''' </summary>
    Private UpdatingConfig As Boolean
#Region "DoFilter-Event"
    ''' <summary>
    ''' A Nothing Filter asks the host to remove the filter; IsLive is True only when the timer
    ''' raised it.
    ''' </summary>
    Public Event DoFilter(ByVal Sender As Object, ByVal Filter As Filter, ByVal IsLive As Boolean)
#End Region

    ''' <summary>
    ''' ButtonFilter.Tag True means a filter is active, so the click removes it; otherwise the
    ''' current fields are applied.
    ''' </summary>
    Private Sub ButtonFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFilter.Click
        If CType(ButtonFilter.Tag, Boolean) = True Then
            RaiseEvent DoFilter(Me, Nothing, False)
            ButtonFilter.Tag = False
            ButtonFilter.Text = "&Filtern"
        Else
            RaiseEvent DoFilter(Me, CompileFilter, False)
            ButtonFilter.Tag = True
            ButtonFilter.Text = "&Filter entfernen"
        End If
    End Sub

#Region "DoSearch-Event"
#Region "DoSearchNext Event"
    Public Event DoSearch(ByVal Sender As Object, ByVal Filter As Filter, ByVal IsLive As Boolean)
#End Region
#End Region

#Region "Event DoSearchNext"
    ''' <summary>
    ''' Raised to continue the previous search with the freshly compiled filter.
    ''' </summary>
    Public Event DoSearchNext(ByVal Sender As Object, ByVal Filter As Filter)
#End Region

    ''' <summary>
    ''' Tag is True after StartSearch and goes back to False when a field changes.
    ''' </summary>
    Private Sub ButtonSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        If CType(ButtonSearch.Tag, Boolean) = True Then
            RaiseEvent DoSearchNext(Me, CompileFilter)
        Else
            StartSearch(False)
        End If
    End Sub


    Private Sub StartSearch(ByVal IsLive As Boolean)
        RaiseEvent DoSearch(Me, CompileFilter, IsLive)
        ButtonSearch.Text = "Weiter&suchen"
        ButtonSearch.Tag = True
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border; DrawRectangle covers width + 1 pixels, so w - 1 and h - 1 keep the
    ''' right and bottom edges inside the panel.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim P As Panel = CType(sender, Panel)
        Dim w As Integer = P.Width
        Dim h As Integer = P.Height

        e.Graphics.Clear(P.BackColor)
        Using BorderPen As New Pen(P.ForeColor)
            e.Graphics.DrawRectangle(BorderPen, 0, 0, w - 1, h - 1)
        End Using
    End Sub

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        ' Redraws the whole panel so the border moves with the new size rather than only newly
        ' exposed areas being painted.
        Panel1.Invalidate()
    End Sub

    Private Sub ClearLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ClearLabel.LinkClicked
        Dim Field As SearchField
        For Each Field In PanelItems.Controls
            Field.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Draws a light separator line three pixels above Panel5's bottom edge.
    ''' </summary>
    Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel5.Paint
        Dim P As Panel = CType(sender, Panel)
        e.Graphics.Clear(P.BackColor)
        Using LinePen As New Pen(ControlPaint.LightLight(P.ForeColor))
            e.Graphics.DrawLine(LinePen, 0, P.Height - 3, P.Width - 1, P.Height - 3)
        End Using
    End Sub

    Private Sub Panel5_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel5.Resize
        Panel5.Invalidate()
    End Sub

    Private Sub SaveLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SaveLabel.LinkClicked
        ' MousePosition is in screen coordinates; it is converted so the menu opens at the cursor.
        Dim Pos As Point = PointToClient(Control.MousePosition)

        SaveSelectionMenu.Show(Me, Pos)
    End Sub

    ''' <summary>
    ''' The user-defined field list is loaded only when dropped down, from whatever table the host
    ''' reports at that moment.
    ''' </summary>
    Private Sub FieldSelector2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FieldSelector2.DropDown
        Dim Tbl As DataTable = Nothing
        RaiseEvent NeedCurrentTable(Me, Tbl)
        InitFieldSelector2(Tbl)
    End Sub

#Region "rbLiveSearch, rbLiveFilter und rbNoLive sind RadioButtons, deren Checked-Status der Config entsprechen."

    Private Sub rbNoLive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNoLive.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked, so only the checked one writes
        ' the mode; the ConfigChanged that follows finds that button already checked.
        If rbNoLive.Checked Then Main.Config.AsInteger(ConfigItem.LiveSearchFilterMode) = 0
    End Sub

    Private Sub rbLiveFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLiveFilter.CheckedChanged
        If rbLiveFilter.Checked Then Main.Config.AsInteger(ConfigItem.LiveSearchFilterMode) = 2
    End Sub

    Private Sub rbLiveSearch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLiveSearch.CheckedChanged
        If rbLiveSearch.Checked Then Main.Config.AsInteger(ConfigItem.LiveSearchFilterMode) = 1
    End Sub

#End Region

    ''' <summary>
    ''' Copies every field's Filter, including fields CompileFilter would drop, in the same reversed
    ''' order CompileFilter uses.
    ''' </summary>
    Private Function GetCurrentSelectionAsFilters() As Filter()
        Dim FilterList As New ArrayList
        For Each F As SearchField In PanelItems.Controls
            FilterList.Insert(0, CType(F.Filter, Filter).Copy)
        Next
        Return CType(FilterList.ToArray(GetType(Filter)), Filter())
    End Function

    Private Sub MenuItemSaveStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemSaveStandard.Click
        SaveStandardFilterDefinition()
    End Sub

    ''' <summary>
    ''' UpdatingConfig keeps the ValueChanged raised by this write from rebuilding the fields; the
    ''' Catch resets it as well, so a failed save does not block later reloads.
    ''' </summary>
    Public Sub SaveStandardFilterDefinition()
        Try
            Dim Filters() As Filter = GetCurrentSelectionAsFilters()
            UpdatingConfig = True
            Main.Config.AsObject(ConfigItem.SimpleSearchFields) = Filters
            UpdatingConfig = False
            SaveLabel.LinkVisited = True
        Catch ex As Exception
            UpdatingConfig = False
            ExceptionBox("Fehler beim Speichern der Auswahl.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares names with the VB = operator against the given list only.
    ''' </summary>
    Private Shared Function ContainsFilterName(ByVal list As IEnumerable(Of FilterFavorite), ByVal name As String) As Boolean
        Dim d As FilterFavorite
        For Each d In list
            If d.Name = name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A Nothing name means the input was cancelled; empty and "-" are rejected, as is a name
    ''' already used by the user's own favorites. The new favorite goes first: 3 existing favorites
    ''' give NewFavs of length 4, with the old ones copied to indexes 1 to 3.
    ''' </summary>
    Public Shared Sub SaveFilterFavorite(ByVal filter As Filter)
        Dim filtername As String = InputStringBox("Geben Sie einen Namen für den Filter ein:", True, "Neuer Filterfavorit", "")
        If filtername Is Nothing Then Exit Sub
        If filtername = "" OrElse filtername = "-" Then
            MsgBox("Der Name darf weder leer noch '-' sein. Der Filter wird nicht gespeichert.", MsgBoxStyle.Critical, "Eingabefehler")
        Else
            Try
                Dim Favs() As FilterFavorite = DirectCast(Main.Config.AsObject(ConfigItem.FilterFavorits), FilterFavorite())
                If ContainsFilterName(Favs, filtername) Then
                    MsgBox("Ein Filter mit diesem Namen existiert bereits. Der Filter wird nicht gespeichert.", MsgBoxStyle.Critical, "Eingabefehler")
                    Exit Sub
                End If

                Dim NewFavs(Favs.Length) As FilterFavorite
                Favs.CopyTo(NewFavs, 1)
                Dim t As New FilterFavorite
                t.Name = filtername
                t.Global = False
                t.Filter = filter
                NewFavs(0) = t
                ' Writing the array raises ValueChanged, which reloads FavoritSelector through
                ' InitFromConfig.
                Main.Config.AsObject(ConfigItem.FilterFavorits) = NewFavs

                MsgBox(String.Format("Der Filter wurde unter dem Namen '{0}' gespeichert.", filtername), MsgBoxStyle.Information, "Filter gespeichert")

            Catch ex As Exception
                ExceptionBox("Fehler beim Speichern des Filterfavoriten.", ex)
            End Try
        End If
    End Sub

    Private Sub MenuItemSaveFavorit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemSaveFavorit.Click
        Dim Filters() As Filter = GetCurrentSelectionAsFilters()
        ' Saved as an And combinator, the shape IsSimpleFilter accepts, so the favorite shows up
        ' in FavoritSelector.
        Dim filter As New FilterCombinator(Filters, FilterCombinator.CombinatorType.And)
        SaveFilterFavorite(filter)
    End Sub

    ''' <summary>
    ''' List entry for a favorite: ToString supplies the shown text, and Filters holds the field
    ''' filters to restore.
    ''' </summary>
    Private Class FavoritItem
        Public Name As String
        Public Filters() As Filter

        Public Sub New(ByVal Name As String, ByVal Filters() As Filter)
            Me.Name = Name
            Me.Filters = Filters
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Replaces all fields with the favorite's filters. The old controls are copied out before
    ''' Clear removes them from PanelItems, then disposed; with no fields the array is empty. Each
    ''' filter is added as a Copy, so editing fields leaves the listed favorite unchanged.
    ''' </summary>
    Private Sub FavoritSelector_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FavoritSelector.SelectedValueChanged
        With CType(sender, ComboBox)
            If Not .SelectedItem Is Nothing Then
                Dim fav As FavoritItem = CType(.SelectedItem, FavoritItem)
                Dim OldFields(PanelItems.Controls.Count - 1) As Control
                PanelItems.Controls.CopyTo(OldFields, 0)
                PanelItems.Controls.Clear()
                For Each OldField As Control In OldFields
                    OldField.Dispose()
                Next
                For Each Filt As Filter In fav.Filters
                    AddFilter(Filt.Copy)
                Next
            End If
        End With
    End Sub


#End Region
End Class
