' Shows document lists in a tab control, with one read-only grid and one DataView per document
' type, and swaps between DBPanel and NoDBPanel depending on whether a NeedLocalData handler
' supplies LocalData. Selecting a tab runs FillDoc, which binds the grid to the table's
' DefaultView, applies CurrentFilter and restarts SelectionTimer, whose tick raises
' SelectedRowChanged. A search filter walks the visible pages, starting at the selected one, to
' find and select matching rows, while CurrentFilter narrows only the selected page's view; the
' two exclude each other. Special page names, page visibility and grid columns come from
' Main.Config, and column width changes are written back to it.
Imports FastFinderCommons
Imports FastFinderCommons.Utils

Public Class Hauptansicht

    ''' <summary>
    ''' ByRef so a handler can hand back the data; every caller starts with Nothing and treats
    ''' Nothing after raising the event as no data available.
    ''' </summary>
    Friend Event NeedLocalData(ByVal Sender As Object, ByRef LocalData As LocalData)
    Friend Event CurrentFilterChanged(ByVal Sender As Object)
    Friend Event RowDoubleClicked(ByVal Sender As Object, ByVal Row As System.Data.DataRow)
    Friend Event SelectedRowChanged(ByVal sender As Object)
    Friend Event DisplayStatusMessage(ByVal Sender As Object, ByVal Message As String)

    ''' <summary>
    ''' The three dictionaries are keyed by document type and filled together by CreatePage; the
    ''' rest of the class looks entries up by key without checking, so all six must exist.
    ''' </summary>
    Private DataViews As New Dictionary(Of Configuration.DocType, System.Data.DataView)(6)
    Private Tabs As New Dictionary(Of Configuration.DocType, TabPage)(6)
    Private Grids As New Dictionary(Of Configuration.DocType, DataGridView)(6)

    Friend Sub New()
        MyBase.New()

        ' Pages and grids must exist before the loop below adds them to tabDocs, which
        ' InitializeComponent creates.
        CreatePage(Configuration.DocType.Parts)
        CreatePage(Configuration.DocType.Assemblies)
        CreatePage(Configuration.DocType.Drawings)
        CreatePage(Configuration.DocType.SpecialDoc1)
        CreatePage(Configuration.DocType.SpecialDoc2)
        CreatePage(Configuration.DocType.SpecialDoc3)

        'Dieser Aufruf ist für den Windows Form Designer erforderlich.
        InitializeComponent()

        DBPanel.SendToBack()

        ' All six pages are added in this fixed order. InitFromConfig then removes special pages
        ' configured as hidden, and a page shown again later is appended at the end, so tab order
        ' can differ from this list.
        For Each Doc As Configuration.DocType In New Configuration.DocType() {Configuration.DocType.Parts, Configuration.DocType.Assemblies, Configuration.DocType.Drawings, Configuration.DocType.SpecialDoc1, Configuration.DocType.SpecialDoc2, Configuration.DocType.SpecialDoc3}
            tabDocs.TabPages.Add(Tabs(Doc))
        Next

        InitFromConfig()
        ' Keeps page names, page visibility and columns in step with later configuration edits.
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged

        ' HaveLocalData(False) acts only if DBPanel is currently visible. The tab handler is
        ' attached only at run time, so FillDoc does not run in design mode.
        If Not Me.DesignMode Then
            HaveLocalData(False)
            AddHandler tabDocs.SelectedIndexChanged, AddressOf tabDocs_SelectedIndexChanged
        End If
    End Sub

    Private Sub InitFromConfig()
        ' Only the three special pages are configurable; the fixed pages keep the text set in
        ' CreatePage.
        For Each Doc As Configuration.DocType In New Configuration.DocType() {Configuration.DocType.SpecialDoc1, Configuration.DocType.SpecialDoc2, Configuration.DocType.SpecialDoc3}
            Dim Show As Boolean
            Dim Name As String = ""

            Select Case Doc
                Case Configuration.DocType.SpecialDoc1
                    Show = Main.Config.AsBoolean(Configuration.ConfigItem.Special1DocVisible)
                    Name = Main.Config.AsString(Configuration.ConfigItem.Special1DocName)
                Case Configuration.DocType.SpecialDoc2
                    Show = Main.Config.AsBoolean(Configuration.ConfigItem.Special2DocVisible)
                    Name = Main.Config.AsString(Configuration.ConfigItem.Special2DocName)
                Case Configuration.DocType.SpecialDoc3
                    Show = Main.Config.AsBoolean(Configuration.ConfigItem.Special3DocVisible)
                    Name = Main.Config.AsString(Configuration.ConfigItem.Special3DocName)
            End Select

            Dim Page As TabPage = Tabs(Doc)
            Page.Text = Name
            ' The branch runs only when the page's presence differs from the wanted state, so
            ' repeated calls never add a page twice or remove an absent one.
            If tabDocs.TabPages.Contains(Page) <> Show Then
                If Show Then
                    tabDocs.TabPages.Add(Page)
                Else
                    tabDocs.TabPages.Remove(Page)
                End If
            End If
        Next
    End Sub

    Private Sub ConfigChanged(ByVal Sender As Configuration.ConfigClass, ByVal Item As Configuration.ConfigItem)
        Select Case Item
            Case Configuration.ConfigItem.Special1DocVisible, Configuration.ConfigItem.Special2DocVisible, Configuration.ConfigItem.Special3DocVisible, _
                 Configuration.ConfigItem.Special1DocName, Configuration.ConfigItem.Special2DocName, Configuration.ConfigItem.Special3DocName
                InitFromConfig()
            Case Configuration.ConfigItem.DocViewColumns
                ' Skipped while DataGrid_HeaderWidthChanged stores widths; otherwise every column
                ' resize would rebuild the columns of all grids.
                If Not _UpdatingDocColumns Then ReinitColumns()
        End Select
    End Sub

    ''' <summary>
    ''' Panels are flipped only on an actual change. When data appears, the page remembered in
    ''' SessionLastDoc is selected if it is shown, and Parts otherwise. When data was already shown,
    ''' only the selection timer is restarted so listeners re-read the selected row.
    ''' </summary>
    Private Sub HaveLocalData(ByVal Have As Boolean)
        If Not Have Then
            If DBPanel.Visible Then
                DBPanel.Visible = False
                NoDBPanel.Dock = DockStyle.Fill
                NoDBPanel.Visible = True
                RaiseEvent SelectedRowChanged(Me)
            End If
        Else
            If NoDBPanel.Visible Then
                NoDBPanel.Visible = False
                DBPanel.Visible = True

                ' A stored value of -1, or a page that is currently hidden, falls back to Parts.
                If Main.Config.AsInteger(Configuration.ConfigItem.SessionLastDoc) = -1 OrElse Not IsDocExisting(Main.Config.AsInteger(Configuration.ConfigItem.SessionLastDoc)) Then
                    SelectDoc(Configuration.DocType.Parts)
                Else
                    SelectDoc(Main.Config.AsInteger(Configuration.ConfigItem.SessionLastDoc))
                End If

            Else
                DataGrid_CurrentCellChanged(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub SetCurrentRowIndex(ByVal Grid As DataGridView, ByVal I As Integer)
        Grid.CurrentCell = Grid.Rows(I).Cells(0)
    End Sub

    Private Sub MarkiereZeile(ByVal Grid As DataGridView, ByVal I As Integer)
        Grid.Rows(I).Selected = True
    End Sub

    Private Sub EntMarkiereZeile(ByVal Grid As DataGridView, ByVal I As Integer)
        Grid.Rows(I).Selected = False
    End Sub

    ''' <summary>
    ''' Returns -1 when the grid has no current row, for example when it is empty or unbound.
    ''' </summary>
    Private Function CurrentRowIndex(ByVal Grid As DataGridView) As Integer
        If Grid.CurrentRow Is Nothing Then
            Return -1
        Else
            Return Grid.CurrentRow.Index
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string when no row is current. This relies on grid row indices matching
    ''' DataView indices, which holds because each grid is bound to its own DataViews entry.
    ''' </summary>
    Friend Function GetCurrentDocument() As String
        Dim I As Integer = CurrentRowIndex(Grids(SelectedDoc))
        GetCurrentDocument = ""

        If I < 0 Then Exit Function

        Dim View As DataView = DataViews(SelectedDoc)
        ' The "filename" column value is converted implicitly to String.
        GetCurrentDocument = View(I).Row("filename")
    End Function

    ''' <summary>
    ''' Scans the selected page's view linearly and makes the first row with an equal file name
    ''' current. An empty name does nothing, and any exception is swallowed, leaving the selection
    ''' unchanged.
    ''' </summary>
    Friend Sub SetCurrentDocument(ByVal filename As String)
        Try
            If filename <> "" Then
                Dim DV As DataView = DataViews(SelectedDoc)
                For I As Integer = 0 To DV.Count - 1
                    If DV(I).Row("filename") = filename Then
                        SetCurrentRowIndex(Grids(SelectedDoc), I)
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the file name overload, but compares the "DokId" column as a Guid; a value that
    ''' cannot be cast ends the scan silently.
    ''' </summary>
    Friend Sub SetCurrentDocument(ByVal ID As Guid)
        Try
            Dim DV As DataView = DataViews(SelectedDoc)
            For I As Integer = 0 To DV.Count - 1
                Dim DokumentId As Guid = DV(I).Row("DokId")

                If DokumentId.Equals(ID) Then
                    SetCurrentRowIndex(Grids(SelectedDoc), I)
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only toggles the panels. If data was already shown, the grid is not refilled and only the
    ''' selection notification is repeated.
    ''' </summary>
    Friend Sub Reload()
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)
        HaveLocalData(Not LocalData Is Nothing)
    End Sub

    Friend Function IsDocExisting(ByVal Doc As Configuration.DocType) As Boolean
        Return tabDocs.TabPages.Contains(Tabs(Doc))
    End Function

    ''' <summary>
    ''' Maps the selected TabPage back to its key by reference. When no tab is selected or none
    ''' matches, it returns 6, which is outside the six page keys; tabDocs_SelectedIndexChanged1
    ''' checks for this value.
    ''' </summary>
    Friend Property SelectedDoc() As Configuration.DocType
        Get
            Try
                For Each Item As Configuration.DocType In Tabs.Keys
                    If Tabs(Item) Is tabDocs.SelectedTab Then
                        Return Item
                    End If
                Next
            Catch E As Exception
                Return 6
            End Try
            Return 6
        End Get

        Set(ByVal Value As Configuration.DocType)
            ' Special pages are selected only when the configuration marks them visible, and the
            ' fixed pages always are. Any other value is ignored.
            Select Case Value
                Case Configuration.DocType.Parts, Configuration.DocType.Assemblies, Configuration.DocType.Drawings
                    SelectDoc(Value)

                Case Configuration.DocType.SpecialDoc1
                    If Main.Config.AsBoolean(Configuration.ConfigItem.Special1DocVisible) Then SelectDoc(Value)

                Case Configuration.DocType.SpecialDoc2
                    If Main.Config.AsBoolean(Configuration.ConfigItem.Special2DocVisible) Then SelectDoc(Value)

                Case Configuration.DocType.SpecialDoc3
                    If Main.Config.AsBoolean(Configuration.ConfigItem.Special3DocVisible) Then SelectDoc(Value)
            End Select
        End Set
    End Property

    Friend Event SelectedDocChanged(ByVal value As Configuration.DocType)

    Private fCurrentFilter As FilterTypes.Filter
    Friend Property CurrentFilter() As FilterTypes.Filter
        Get
            CurrentFilter = fCurrentFilter
        End Get

        Set(ByVal Value As FilterTypes.Filter)
            ' Comparison is by reference, so assigning the same filter object again does nothing.
            ' Any search filter is cleared before the view is re-filtered.
            If Not fCurrentFilter Is Value Then
                SearchFilter = Nothing
                fCurrentFilter = Value
                ApplyCurrentFilter()
                RaiseEvent CurrentFilterChanged(Me)
            End If
        End Set
    End Property

    Private Sub SetBackgroundColor(ByVal grid As System.Windows.Forms.DataGridView, _
                                   ByVal color As System.Drawing.Color)
        grid.BackgroundColor = color
    End Sub

    ''' <summary>
    ''' Works only on the selected page's view. The grid background becomes the filter indicator:
    ''' GridCellFormatting copies it into every cell, so the whole grid turns yellow while a filter
    ''' is active.
    ''' </summary>
    Private Sub ApplyCurrentFilter()
        Dim View As DataView = DataViews(SelectedDoc)

        If CurrentFilter Is Nothing Then
            Splitter1.Visible = False
            FilterPanel.Visible = False

            View.RowFilter = ""
            SetBackgroundColor(Grids(SelectedDoc), _
                               SystemColors.Window)

            RaiseEvent DisplayStatusMessage(Me, "" & View.Count & " Objekt(e)")
        Else
            Try
                ' The filter builds its row filter expression from the view's table; an invalid
                ' expression throws here.
                View.RowFilter = CurrentFilter.RowFilter(View.Table)
            Catch ex As System.Exception
                ExceptionBox("Fehler beim Anwenden des Filters.", ex)
                ' Goes through the property, so the setter re-runs this method with Nothing and
                ' the view ends up unfiltered before Exit Sub.
                CurrentFilter = Nothing
                Exit Sub
            End Try

            SetBackgroundColor(Grids(SelectedDoc), _
                               Drawing.Color.LightYellow)
            LabelFilterDescr.Text = "Beschreibung: " & CurrentFilter.Description
            Splitter1.Visible = True
            FilterPanel.Visible = True

            ' Table is Nothing for the placeholder view from CreatePage before FillDoc has bound
            ' real data.
            If Not View.Table Is Nothing Then
                RaiseEvent DisplayStatusMessage(Me, "" & View.Count & " von " & View.Table.Rows.Count & " Objekt(e) sichtbar")
            Else
                RaiseEvent DisplayStatusMessage(Me, "Keine Objekte vorhanden")
            End If
        End If

        ' Raised directly, not through the timer, because filtering may have removed or moved the
        ' current row.
        RaiseEvent SelectedRowChanged(Me)
    End Sub

    ''' <summary>
    ''' Setting a new value starts a search from the first visible page, then focuses Button3, whose
    ''' click continues the search.
    ''' </summary>
    Friend Property SearchFilter() As FilterTypes.Filter
        Get
            Return fCurrentSearchFilter
        End Get

        Set(ByVal Value As FilterTypes.Filter)
            If Not Value Is fCurrentSearchFilter Then
                SetSearchFilter(Value, True)
                Button3.Focus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the SearchFilter setter, focus is left where it is, so typing can continue while the
    ''' search updates.
    ''' </summary>
    Friend Sub SetLiveSearchFilter(ByVal Value As FilterTypes.Filter)
        If Not Value Is fCurrentSearchFilter Then
            SearchDataView = Nothing
            SetSearchFilter(Value, True)
        End If
    End Sub

    ''' <summary>
    ''' Clearing CurrentFilter first keeps search and filter mutually exclusive. A non-Nothing value
    ''' searches at once with First = True, so message boxes may appear before the panel and its
    ''' label are updated.
    ''' </summary>
    Private Sub SetSearchFilter(ByVal Value As FilterTypes.Filter, ByVal Interactive As Boolean)
        CurrentFilter = Nothing
        fCurrentSearchFilter = Value

        If Not Value Is Nothing Then
            SearchNext(True, Interactive)
            LabelSearchDescr.Text = Value.Description
            SearchPanel.Visible = True

        Else
            SearchPanel.Visible = False
        End If
    End Sub

    Private fCurrentSearchFilter As FilterTypes.Filter
    Private SearchDataView As System.Data.DataView

    ''' <summary>
    ''' Builds a second DataView over the same table, filtered by the search filter. SearchNext
    ''' finds hits by comparing DataRow references between the page view and this view, so both must
    ''' share one DataTable. Without local data, SearchDataView keeps its previous value.
    ''' </summary>
    Private Sub PrepareSearchForDoc(ByVal Doc As Configuration.DocType)
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        If Not LocalData Is Nothing Then
            Dim Table As DataTable = LocalData(Doc)
            SearchDataView = New DataView(Table)
            SearchDataView.RowFilter = Me.fCurrentSearchFilter.RowFilter(Table)
        End If
    End Sub

    ''' <summary>
    ''' Visits the visible pages cyclically from the selected one. For each page it rebuilds the
    ''' search view and selects the page when needed, scans the page's rows in display order, and
    ''' looks each row up in SearchDataView by linear scan. The first qualifying hit is made current
    ''' and selected, and the method returns. When Interactive is set, a page without a hit asks
    ''' once whether to continue.
    ''' </summary>
    Friend Sub SearchNext(ByVal First As Boolean, Optional ByVal Interactive As Boolean = True)
        Dim Shown As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        Try
            For Each Doc As Configuration.DocType In VisibleDocs()
                Dim DV As DataView = DataViews(Doc)

                Dim Fresh As Boolean = False
                ' Fresh marks a page whose search view was just built, so any hit on it is
                ' accepted.
                If First OrElse SearchDataView Is Nothing OrElse Not SearchDataView.Table Is DV.Table Then
                    PrepareSearchForDoc(Doc)
                    SelectDoc(Doc)
                    ' Reloaded because SelectDoc can run FillDoc, which replaces DataViews(Doc)
                    ' with the table's DefaultView.
                    DV = DataViews(Doc)
                    Fresh = True
                End If

                Dim FirstVisibleIndex As Integer = 0
                ' When continuing on the selected page, scanning starts at the current row; that
                ' row itself is rejected by the I > CurrentRowIndex test below.
                If Not First And Doc = SelectedDoc Then
                    FirstVisibleIndex = Math.Max(0, CurrentRowIndex(Grids(Doc)))
                End If

                For I As Integer = FirstVisibleIndex To DV.Count - 1
                    Dim Row As DataRow = DV(I).Row
                    Dim J As Integer = 0
                    Dim Found As Boolean = False

                    While J < SearchDataView.Count
                        If SearchDataView(J).Row Is Row Then
                            Found = True
                            Exit While
                        Else
                            J += 1
                        End If
                    End While

                    If Found Then
                        ' And binds tighter than Or here. On a first search or a freshly loaded page
                        ' any hit is taken; otherwise only a hit below the current row of the selected page.
                        If First Or Fresh Or Doc = SelectedDoc And I > CurrentRowIndex(Grids(Doc)) Then
                            ' Uses the property rather than SelectDoc, so the page is only
                            ' switched when it is not already selected.
                            If Not SelectedDoc = Doc Then SelectedDoc = Doc

                            Dim OldIndex As Integer = CurrentRowIndex(Grids(Doc))
                            ' The old row is explicitly unselected before the hit becomes current
                            ' and selected, so only the hit stays highlighted.
                            If OldIndex >= 0 Then EntMarkiereZeile(Grids(Doc), OldIndex)

                            SetCurrentRowIndex(Grids(Doc), I)
                            MarkiereZeile(Grids(Doc), I)

                            Exit Sub
                        Else
                            ' A rejected hit turns the search into a first search. For example,
                            ' with the current row at 4 and matches at 4 and 7, row 4 is rejected,
                            ' and row 7 is then accepted through First.
                            First = True
                        End If
                    End If
                Next

                ' Asked after each page without a hit, but at most once per call, because Shown
                ' stays True after Yes. No ends the search without the final message.
                If Interactive And Not Shown Then
                    Select Case MsgBox("Keine weiteren Objekte gefunden. Soll die Suche auf den nächsten Seiten fortgesetzt werden?", MsgBoxStyle.YesNo, "Suche")
                        Case MsgBoxResult.No
                            Exit Sub
                        Case MsgBoxResult.Yes
                            Shown = True
                    End Select
                End If
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' First is still False only when the search continued from a previous hit and found
        ' nothing further.
        If First Then
            MsgBox("Keine Objekte gefunden", MsgBoxStyle.Information, "Suche")
        Else
            MsgBox("Keine weiteren Objekte gefunden", MsgBoxStyle.Information, "Suche")
        End If
    End Sub

    ''' <summary>
    ''' Orders shown pages cyclically from the selected one, using keys 0 to 5. For example, with
    ''' page 2 selected and page 4 hidden, the result is 2, 3, 5, 0, 1. When SelectedDoc returns 6,
    ''' the first loop is empty and the second covers 0 to 5.
    ''' </summary>
    Private Function VisibleDocs() As Configuration.DocType()
        Dim Temp As New ArrayList
        For Doc As Configuration.DocType = SelectedDoc To 5
            If tabDocs.TabPages.Contains(Tabs(Doc)) Then Temp.Add(Doc)
        Next
        For Doc As Configuration.DocType = 0 To SelectedDoc - 1
            If tabDocs.TabPages.Contains(Tabs(Doc)) Then Temp.Add(Doc)
        Next

        ' ArrayList.ToArray(Type) returns an Array, which is converted implicitly to the declared
        ' return type.
        Return Temp.ToArray(GetType(Configuration.DocType))
    End Function

    ''' <summary>
    ''' Runs a non-interactive "contains" search on the given field, then reports whether the row
    ''' selected afterwards belongs to the search result. It returns False when no row is selected
    ''' or no search view was built. A final "not found" message box can still appear.
    ''' </summary>
    Friend Function FindAndSelect(ByVal Text As String, ByVal which As FastFinderCommons.FilterTypes.FilterStringField.FieldType) As Boolean
        SetSearchFilter(New FastFinderCommons.FilterTypes.FilterStringField(which, _
                                                                            Text, _
                                                                            FastFinderCommons.FilterTypes.FilterStringField.CompareType.Contains), _
                       False)
        Dim Row As DataRow = SelectedRow
        If Row Is Nothing OrElse SearchDataView Is Nothing Then Return False
        For Each V As DataRowView In SearchDataView
            If V.Row Is Row Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Configured columns that are hidden are skipped entirely. Programmatic sort mode leaves
    ''' header clicks to DataGrid_CheckSort, which sets the view's Sort and the sort glyph itself.
    ''' </summary>
    Private Sub InitColumns(ByVal Grid As DataGridView)
        Grid.Columns.Clear()
        For Each C As Configuration.ColumnConfig In Main.Config.AsObject(Configuration.ConfigItem.DocViewColumns)
            If C.Visible Then
                Dim Col As DataGridViewColumn = ColumnStyleFromConfig(C)
                Col.SortMode = DataGridViewColumnSortMode.Programmatic
                Grid.Columns.Add(Col)
            End If
        Next
    End Sub

    Private Sub ReinitColumns()
        For Each Grid As DataGridView In Grids.Values
            InitColumns(Grid)
        Next
    End Sub

    ''' <summary>
    ''' Builds a column for each configured type: String gives a plain text column, Float gives text
    ''' formatted with three decimals and right-aligned, and Bool gives a check box column. Any
    ''' other type returns Nothing.
    ''' </summary>
    Private Function ColumnStyleFromConfig(ByVal C As Configuration.ColumnConfig) As DataGridViewColumn
        If C.Type = Configuration.ColumnTypeConfig.String Then
            Dim NewColumn As New Windows.Forms.DataGridViewTextBoxColumn()
            NewColumn.DataPropertyName = C.MappingName
            NewColumn.Width = C.Width
            NewColumn.Visible = C.Visible
            NewColumn.HeaderText = C.HeaderText
            Return NewColumn
        ElseIf C.Type = Configuration.ColumnTypeConfig.Float Then
            Dim NewColumn As New Windows.Forms.DataGridViewTextBoxColumn()
            ' Copying the style gives the column its own instance before Format and Alignment are
            ' changed.
            NewColumn.DefaultCellStyle = New DataGridViewCellStyle(NewColumn.DefaultCellStyle)
            NewColumn.DefaultCellStyle.Format = "0.000"
            NewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            NewColumn.DataPropertyName = C.MappingName
            NewColumn.Width = C.Width
            NewColumn.Visible = C.Visible
            NewColumn.HeaderText = C.HeaderText
            Return NewColumn

        ElseIf C.Type = Configuration.ColumnTypeConfig.Bool Then
            Dim NewColumn As New Windows.Forms.DataGridViewCheckBoxColumn()
            NewColumn.DataPropertyName = C.MappingName
            NewColumn.Width = C.Width
            NewColumn.Visible = C.Visible
            NewColumn.HeaderText = C.HeaderText
            Return NewColumn

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the rows selected in the selected page's grid.
    ''' </summary>
    Friend Function SelectedRows() As System.Windows.Forms.DataGridViewSelectedRowCollection
        Return Me.Grids(SelectedDoc).SelectedRows
    End Function

    ''' <summary>
    ''' Builds the grid and page for one document type and wires up the grid events. The DataView
    ''' stored here is an unbound placeholder until FillDoc replaces it with the table's
    ''' DefaultView. Only the three fixed pages get image indices.
    ''' </summary>
    Private Sub CreatePage(ByVal which As Configuration.DocType)
        Dim TheGrid As DataGridView = New DataGridView
        Dim page As TabPage = New TabPage
        Dim TheGridTableStyle As DataGridTableStyle = New DataGridTableStyle

        TheGrid.Dock = DockStyle.Fill
        TheGrid.ReadOnly = True

        Select Case which
            Case Configuration.DocType.Parts
                page.Text = "Bauteile"
                page.ToolTipText = "Liste der Bauteile"
                page.ImageIndex = 0
                TheGridTableStyle.MappingName = "PartDoc"
            Case Configuration.DocType.Assemblies
                page.Text = "Baugruppen"
                page.ToolTipText = "Liste der Baugruppen"
                page.ImageIndex = 1
                TheGridTableStyle.MappingName = "AssembDoc"
            Case Configuration.DocType.Drawings
                page.Text = "Zeichnungen"
                page.ToolTipText = "Liste der Zeichnungen"
                page.ImageIndex = 2
                TheGridTableStyle.MappingName = "DraftDoc"
            Case Configuration.DocType.SpecialDoc1
                page.Text = Main.Config.AsString(Configuration.ConfigItem.Special1DocName)
                TheGridTableStyle.MappingName = "Special1Doc"
            Case Configuration.DocType.SpecialDoc2
                page.Text = Main.Config.AsString(Configuration.ConfigItem.Special2DocName)
                TheGridTableStyle.MappingName = "Special2Doc"
            Case Configuration.DocType.SpecialDoc3
                page.Text = Main.Config.AsString(Configuration.ConfigItem.Special3DocName)
                TheGridTableStyle.MappingName = "Special3Doc"
        End Select

        Dim TheViewDocs As New DataView
        TheViewDocs.AllowDelete = False
        TheViewDocs.AllowEdit = False
        TheViewDocs.AllowNew = False
        TheGrid.AllowDrop = False
        TheGrid.RowHeadersVisible = False
        TheGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        TheGrid.AllowUserToAddRows = False
        TheGrid.AllowUserToDeleteRows = False
        TheGrid.AllowUserToResizeRows = False
        TheGrid.AutoGenerateColumns = False

        AddHandler TheGrid.CellFormatting, AddressOf GridCellFormatting
        InitColumns(TheGrid)

        page.Controls.Add(TheGrid)

        AddHandler TheGrid.CurrentCellChanged, AddressOf DataGrid_CurrentCellChanged
        AddHandler TheGrid.DoubleClick, AddressOf DataGrid_DoubleClick
        AddHandler TheGrid.KeyDown, AddressOf DataGrid_KeyDown
        AddHandler TheGrid.ColumnHeaderMouseClick, AddressOf DataGrid_CheckSort
        AddHandler TheGrid.ColumnWidthChanged, AddressOf DataGrid_HeaderWidthChanged

        ' The three dictionaries are always registered together under the same key.
        DataViews(which) = TheViewDocs
        Tabs(which) = page
        Grids(which) = TheGrid
    End Sub

    ''' <summary>
    ''' The getter returns Nothing when no row is current or the lookup throws. The setter first
    ''' tries the visible rows; if the row is hidden by the search filter or the current filter, it
    ''' clears both and tries once more. If the row is still absent, nothing changes.
    ''' </summary>
    Friend Property SelectedRow() As System.Data.DataRow
        Get
            Try
                If Not CurrentRowIndex(Grids(SelectedDoc)) = -1 Then
                    Return DataViews(SelectedDoc)(CurrentRowIndex(Grids(SelectedDoc))).Row
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal Value As System.Data.DataRow)
            If Not TrySetSelectedRow(Value) Then
                SearchFilter = Nothing
                CurrentFilter = Nothing
                TrySetSelectedRow(Value)
            End If
        End Set
    End Property

    Private Function TrySetSelectedRow(ByVal Value As System.Data.DataRow) As Boolean
        For I As Integer = 0 To DataViews(SelectedDoc).Count - 1
            If DataViews(SelectedDoc)(I).Row Is Value Then
                SetCurrentRowIndex(Grids(SelectedDoc), I)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Restarting the timer debounces selection changes: rapid cursor moves produce one
    ''' SelectedRowChanged, one timer interval after the last move.
    ''' </summary>
    Private Sub DataGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)
        If SelectionTimer.Enabled Then SelectionTimer.Enabled = False
        SelectionTimer.Enabled = True
    End Sub

    Private Sub SelectionTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionTimer.Tick
        ' The timer is stopped first, so each restart yields a single tick.
        SelectionTimer.Enabled = False
        RaiseEvent SelectedRowChanged(Me)
        If Grids(SelectedDoc).ContainsFocus Then
            Grids(SelectedDoc).Focus()
        End If
    End Sub

    Private Sub DataGrid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If Not SelectedRow Is Nothing Then RaiseEvent RowDoubleClicked(Me, SelectedRow)
    End Sub

    ''' <summary>
    ''' Enter acts like a double-click. It is marked handled only when a row is selected, so without
    ''' a selection the grid's normal Enter handling still runs.
    ''' </summary>
    Private Sub DataGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If Not SelectedRow Is Nothing Then
                RaiseEvent RowDoubleClicked(Me, SelectedRow)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each header click flips the column's sort glyph direction; a column without a glyph sorts
    ''' ascending first. The selected row is remembered before sorting and re-selected afterwards,
    ''' because sorting changes the view indices.
    ''' </summary>
    Private Sub DataGrid_CheckSort(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Dim Grid As DataGridView = DirectCast(sender, DataGridView)
        ' Depends on the grid being bound, which FillDoc or ResumeConnection provide.
        Dim view As DataView = DirectCast(Grid.DataSource, DataView)
        Dim M As DataRow = SelectedRow

        Dim column As DataGridViewColumn = Grid.Columns(e.ColumnIndex)
        Dim direction As SortOrder = column.HeaderCell.SortGlyphDirection

        If direction = SortOrder.Ascending Then
            direction = SortOrder.Descending
        Else
            direction = SortOrder.Ascending
        End If

        Select Case column.DataPropertyName
            ' Sorting by DokuBez always lists the revisions of one document newest first, whatever
            ' the direction of the DokuBez sort.
            Case "DokuBez"
                If direction = SortOrder.Descending Then
                    view.Sort = "DokuBez DESC, RevNum DESC, RevBez DESC"
                Else
                    view.Sort = "DokuBez ASC, RevNum DESC, RevBez DESC"
                End If

            ' Sorting by RevBez sorts by RevNum first and then RevBez, both in the same direction.
            Case "RevBez"
                If direction = SortOrder.Descending Then
                    view.Sort = "RevNum DESC, RevBez DESC"
                Else
                    view.Sort = "RevNum ASC, RevBez ASC"
                End If

            Case Else
                If direction = SortOrder.Descending Then
                    view.Sort = column.DataPropertyName & " DESC"
                Else
                    view.Sort = column.DataPropertyName & " ASC"
                End If
        End Select

        column.HeaderCell.SortGlyphDirection = direction

        If Not M Is Nothing Then SelectedRow = M
    End Sub

    ''' <summary>
    ''' Finds the configuration entry with the column's MappingName. If its width differs, the
    ''' changed element is written back into the array and the whole array is stored, which raises
    ''' ConfigChanged. _UpdatingDocColumns suppresses the column rebuild for that change.
    ''' </summary>
    Private Sub DataGrid_HeaderWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        dim col as DataGridViewColumn = e.Column

        dim configs as Configuration.ColumnConfig() = Main.Config.AsObject(Configuration.ConfigItem.DocViewColumns)
        dim foundSomething as Boolean = False
        dim configElement as Configuration.ColumnConfig
        dim i as Integer
        for i = 0 to configs.Length - 1
            configElement = configs(i)
            if configElement.MappingName = col.DataPropertyName then

                If configElement.Width <> col.Width then
                    configElement.Width = col.Width
                    foundSomething = True

                    configs(i) = configElement
                End If
                exit for
            End If
        next 'we can only exit the loop by running out or hitting the Exit statement
        If foundSomething Then
            _UpdatingDocColumns = True  'Disable redrawing of columns
            ' Try/Finally resets the guard flag even if storing the configuration throws.
            Try
                Main.Config.AsObject(Configuration.ConfigItem.DocViewColumns) = configs
            Finally
                _UpdatingDocColumns = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' True only while DataGrid_HeaderWidthChanged stores column widths.
    ''' </summary>
    Private _UpdatingDocColumns As Boolean = False

    ''' <summary>
    ''' Written and read only within a single GridCellFormatting call.
    ''' </summary>
    Private IsOlder As Boolean

    ''' <summary>
    ''' Runs for every formatted cell. Copying the grid background makes the filter tint apply to
    ''' the cells. Older revisions are then handled by RevFormat: 0 hides the row unless it is
    ''' selected, 1 greys the text, and 2 leaves the cell unchanged.
    ''' </summary>
    Private Sub GridCellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Dim Grid As DataGridView = DirectCast(sender, DataGridView)
        e.CellStyle.BackColor = Grid.BackgroundColor

        IsOlder = IsOlderRevision(Grid, e.RowIndex)
        If IsOlder Then
            Select Case Main.Config.AsInteger(Configuration.ConfigItem.RevFormat)
                Case 0
                    If Not Grid.Rows(e.RowIndex).Selected Then
                        Grid.Rows(e.RowIndex).Visible = False
                    End If

                Case 1
                    e.CellStyle.ForeColor = SystemColors.GrayText

                Case 2
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Maps a DokuBez value to its newest RevBez. FillDoc clears it each time a page is filled.
    ''' </summary>
    Friend NewestRevisionCache As New Dictionary(Of String, String)

    ''' <summary>
    ''' Rows with a blank DokuBez never count as older. Otherwise a row is older when its RevBez
    ''' differs, by exact string comparison, from the newest revision found for the same DokuBez in
    ''' the same table.
    ''' </summary>
    Private Function IsOlderRevision(ByVal Grid As DataGridView, ByVal RowIndex As Integer) As Boolean
        Dim GridRowV As DataGridViewRow = Grid.Rows(RowIndex)
        Dim View As DataRowView = CType(GridRowV.DataBoundItem, DataRowView)
        Dim Row As DataRow = View.Row
        Dim DokBez As String = Row("DokuBez").ToString
        If DokBez.Trim = "" Then Return False

        Dim RevBez As String = Row("RevBez").ToString
        Dim Table As DataTable = Row.Table

        Dim NewestRevision As String = GetNewestRevision(DokBez, Table)

        Return Not NewestRevision Is Nothing AndAlso Not RevBez.Equals(NewestRevision)
    End Function

    ''' <summary>
    ''' Cached per DokuBez. Selects all rows with the same DokuBez, escaping single quotes for the
    ''' filter expression, and keeps the largest revision. Two numeric values compare as integers,
    ''' so "10" beats "2". A non-numeric value compares as a string, so "B" beats "A". A numeric
    ''' candidate never replaces a non-numeric best, so with "B" then "3" the result stays "B".
    ''' </summary>
    Private Function GetNewestRevision(ByVal dokbez As String, ByVal table As System.Data.DataTable) As Object
        Dim bestSoFar As String = Nothing
        If NewestRevisionCache.TryGetValue(dokbez, bestSoFar) Then
            Return bestSoFar
        End If

        'Performance here could be greatly improved by sorting by revision in the
        'Select statement - in a normal SQL Server way (doc name asc, rev desc).
        'However, we can't rely on a particular DB engine. There are toooo many.
        'In addition, performance is not overly bad with the current implementation.
        Dim rows As DataRow() = table.Select(String.Format("DokuBez = '{0}'", dokbez.Replace("'", "''")))
        For Each row As DataRow In rows
            Dim currentRev As String = row("RevBez").ToString
            If bestSoFar Is Nothing Then
                bestSoFar = currentRev
                Continue For
            End If

            Dim bestNum As Integer, currentNum As Integer
            If Integer.TryParse(currentRev, currentNum) Then
                'I suppose this is a numbered revision
                If Integer.TryParse(bestSoFar, bestNum) Then
                    If bestNum.CompareTo(currentNum) < 0 Then bestSoFar = currentRev
                End If
            Else
                If bestSoFar.CompareTo(currentRev) < 0 Then bestSoFar = currentRev
            End If
        Next

        'We "add" to the cache regardless of the success of the operation to avoid doing 
        'unsuccessful attempts over and over again. In fact, we would not enter a loop
        'in such a case but end up with recursive calls to our code - not good.
        NewestRevisionCache.Add(dokbez, bestSoFar)

        Return bestSoFar
    End Function

    ''' <summary>
    ''' Unbinds every grid from its view.
    ''' </summary>
    Friend Sub SuspendConnection()
        For Each Doc As Configuration.DocType In Grids.Keys
            Grids(Doc).DataSource = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Rebinds every grid to its DataViews entry; a page never filled gets its unbound placeholder
    ''' view.
    ''' </summary>
    Friend Sub ResumeConnection()
        For Each Doc As Configuration.DocType In Grids.Keys
            Grids(Doc).DataSource = DataViews(Doc)
        Next
    End Sub

    ''' <summary>
    ''' Clears the revision cache, because the table contents may have changed. Binds the grid to
    ''' the table's DefaultView, so a row filter or sort set here also applies to other users of
    ''' that DefaultView. The current filter is then re-applied and the first row made current.
    ''' Without data, the no-data panel is shown instead.
    ''' </summary>
    Private Sub FillDoc(ByVal Doc As Configuration.DocType)
        Dim View As DataView = DataViews(Doc)

        NewestRevisionCache.Clear()

        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        If Not LocalData Is Nothing Then
            HaveLocalData(True)

            View = LocalData(Doc).DefaultView
            DataViews(Doc) = View
            Grids(Doc).DataSource = View
            ' Raised before the filter is applied, so handlers see the new page with its
            ' unfiltered view.
            RaiseEvent SelectedDocChanged(Doc)

            ApplyCurrentFilter()

            If View.Count > 0 Then SetCurrentRowIndex(Grids(Doc), 0)
            DataGrid_CurrentCellChanged(Grids(Doc), Nothing)
        Else
            HaveLocalData(False)
        End If
    End Sub

    ''' <summary>
    ''' Setting a different SelectedTab raises SelectedIndexChanged, whose handler fills the page.
    ''' Re-selecting the current tab raises no event, so the page is filled directly.
    ''' </summary>
    Private Sub SelectDoc(ByVal Doc As Configuration.DocType)
        Dim N As TabPage = Tabs(Doc)

        If Not tabDocs.SelectedTab Is N Then
            tabDocs.SelectedTab = N
        Else
            FillDoc(Doc)
        End If
    End Sub

    ''' <summary>
    ''' Finds the document type whose page sits at the selected index among the pages currently
    ''' shown. Nothing happens when no tab is selected or no data is available.
    ''' </summary>
    Private Sub tabDocs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        If tabDocs.SelectedIndex > -1 And Not LocalData Is Nothing Then
            For Each Doc As Configuration.DocType In Tabs.Keys
                Dim N As TabPage = Tabs(Doc)

                If tabDocs.TabPages.Contains(N) AndAlso tabDocs.TabPages.IndexOf(N) = tabDocs.SelectedIndex Then
                    FillDoc(Doc)
                    Exit Sub
                End If
            Next

            Debug.WriteLine("DocsView: Ausgewählte Seite nicht gefunden")
        End If
    End Sub

    ''' <summary>
    ''' Clearing the filter resets the view, background and status message through the CurrentFilter
    ''' setter.
    ''' </summary>
    Private Sub ClearFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearFilterButton.Click
        CurrentFilter = Nothing
    End Sub

    ''' <summary>
    ''' Turns the active search into the current filter; the CurrentFilter setter clears the search.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        CurrentFilter = SearchFilter
    End Sub

    ''' <summary>
    ''' Continues the search from the current row rather than from the start.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SearchNext(False, True)
    End Sub

    ''' <summary>
    ''' Ends the search and hides the search panel.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        SearchFilter = Nothing
    End Sub

    ''' <summary>
    ''' Asks for a name; Nothing means the input was cancelled. The new favourite is non-global and
    ''' is placed before the existing favourites, and the whole array is stored back into the
    ''' configuration.
    ''' </summary>
    Private Sub SaveFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFilterButton.Click
        If Not CurrentFilter Is Nothing Then
            Dim Message As String = ""
            Dim NewName As String = InputStringBox(Message & "Geben Sie einen Namen für den Filter ein:", True, "Neuer Filterfavorit")
            If NewName Is Nothing Then Exit Sub

            ' An empty name and "-" are both rejected, and nothing is saved.
            If NewName = "" OrElse NewName = "-" Then
                MsgBox("Der Name darf weder leer noch '-' sein. Der Filter wird nicht gespeichert.", MsgBoxStyle.Critical, "Eingabefehler")
            Else

                Try
                    Dim OldFavorites As Configuration.FilterFavorite() = _
                        Main.Config.AsObject(Configuration.ConfigItem.FilterFavorites)
                    Dim NewFavorites As New List(Of Configuration.FilterFavorite)()

                    Dim NewFavorite As New Configuration.FilterFavorite()
                    NewFavorite.Name = NewName
                    NewFavorite.Global = False
                    NewFavorite.Filter = CurrentFilter

                    NewFavorites.Add(NewFavorite)

                    For Each Favorite As Configuration.FilterFavorite In OldFavorites
                        NewFavorites.Add(Favorite)
                    Next

                    Main.Config.AsObject(Configuration.ConfigItem.FilterFavorites) = NewFavorites.ToArray

                Catch ex As System.Exception
                    ExceptionBox("Fehler beim Speichern des Filterfavoriten.", ex)
                    Exit Sub
                End Try

                MsgBox(String.Format("Der Filter wurde unter dem Namen '{0}' gespeichert.", NewName), MsgBoxStyle.Information, "Filter gespeichert")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Attached by Handles, separately from the handler added in the constructor. It remembers the
    ''' selected page in SessionLastDoc so HaveLocalData can restore it. The no-page value 6 is
    ''' never stored, and the setting is written only when it differs.
    ''' </summary>
    Private Sub tabDocs_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabDocs.SelectedIndexChanged
        Dim LastSelectedDoc As Integer = Main.Config.AsInteger(Configuration.ConfigItem.SessionLastDoc)
        Dim D As Configuration.DocType = SelectedDoc

        If D <> 6 Then
            If D <> LastSelectedDoc Then
                Main.Config.AsInteger(Configuration.ConfigItem.SessionLastDoc) = D
            End If
        End If
    End Sub
End Class
