' Shows one read-only DataGrid per document kind on a tab control and lets the user filter rows,
' search across tabs and pick a row, reporting selection, status text and activation through
' events. CreatePage builds every page, grid and view up front and keeps them in three hashtables
' keyed by DocType. Data is loaded lazily: a tab change calls FillDoc, which raises NeedLocalData,
' binds the table's DefaultView and reapplies the current filter. A filter narrows the shown
' view's RowFilter, while a search filter builds a separate SearchDataView that SearchNext walks
' tab by tab; setting either one clears the other. Row changes are debounced through
' SelectionTimer before SelectedRowChanged is raised.
Imports FastFinderCommons
Imports FastFinderCommons.Utils

Partial Public Class DocsView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' CreatePage only builds detached controls and fills the hashtables, so it can run before
    ''' InitializeComponent; the pages are attached to tabDocs once that control exists.
    ''' </summary>
    Friend Sub New()
        MyBase.New()

        CreatePage(Configuration.DocType.Part)
        CreatePage(Configuration.DocType.Assemb)
        CreatePage(Configuration.DocType.Draft)
        CreatePage(Configuration.DocType.Special1)
        CreatePage(Configuration.DocType.Special2)
        CreatePage(Configuration.DocType.Special3)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        DBPanel.SendToBack()

        ' All six pages are added in this fixed order; InitFromConfig then removes the special
        ' pages that are disabled.
        For Each doc As Configuration.DocType In New Configuration.DocType() {Configuration.DocType.Part _
                                                                            , Configuration.DocType.Assemb _
                                                                            , Configuration.DocType.Draft _
                                                                            , Configuration.DocType.Special1 _
                                                                            , Configuration.DocType.Special2 _
                                                                            , Configuration.DocType.Special3 _
                                                                     }
            tabDocs.TabPages.Add(DirectCast(Tabs(doc), TabPage))
        Next

        InitFromConfig()
        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged

        ' The SelectedIndexChanged handler is attached only after the pages are added, so adding
        ' them here never triggers FillDoc. HaveLocalData(False) switches to the no-data panel,
        ' because the designer leaves DBPanel visible.
        If Not Me.DesignMode Then
            HaveLocalData(False)

            AddHandler tabDocs.SelectedIndexChanged, AddressOf tabDocs_SelectedIndexChanged
        End If

    End Sub

    Private fCurrentFilter As FilterTypes.Filter
    Private fCurrentSearchFilter As FilterTypes.Filter
    ''' <summary>
    ''' View over the current search table with the search filter applied; Nothing forces SearchNext
    ''' to rebuild it.
    ''' </summary>
    Private SearchDataView As DataView

    ''' <summary>
    ''' Each table is keyed by DocType. FillDoc replaces the DataViews entry with the loaded table's
    ''' DefaultView, and the Tabs entry stays set even while its page is removed from tabDocs.
    ''' </summary>
    Private DataViews As New Hashtable(6)
    Private Tabs As New Hashtable(6)
    Private Grids As New Hashtable(6)

    Private _currRow As DataRow

    ''' <summary>
    ''' LocalData is passed ByRef so a handler can supply it; it stays Nothing when no data is
    ''' available, and every caller here treats that as "no database".
    ''' </summary>
    Public Event NeedLocalData(ByVal Sender As Object, ByRef LocalData As LocalData)
    Public Event RowDoubleClicked(ByVal Sender As Object, ByVal Row As DataRow)
    Public Event DisplayStatusMessage(ByVal Sender As Object, ByVal Message As String)
    Public Event SelectedRowChanged(ByVal sender As Object)
    Public Event CurrentFilterChanged(ByVal Sender As Object)
    Friend Event SelectedDocChanged(ByVal value As Configuration.DocType)

#Region "Configuration"

    ''' <summary>
    ''' Only the special pages can be shown or hidden. The page is added or removed only when its
    ''' presence differs from the configured state, so it is never added twice. Add appends, so a
    ''' page that is enabled again appears after all pages already shown.
    ''' </summary>
    Private Sub InitFromConfig()
        For Each DocType As Configuration.DocType In New Configuration.DocType() {Configuration.DocType.Special1 _
                                                                            , Configuration.DocType.Special2 _
                                                                            , Configuration.DocType.Special3}
            Dim show As Boolean
            Dim label As String = ""
            Select Case DocType
                Case FastFinderCommons.Configuration.DocType.Special1
                    show = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special1Enabled, Nothing)
                    label = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special1Name, Nothing)
                Case FastFinderCommons.Configuration.DocType.Special2
                    show = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special2Enabled, Nothing)
                    label = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special2Name, Nothing)
                Case FastFinderCommons.Configuration.DocType.Special3
                    show = Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special3Enabled, Nothing)
                    label = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special3Name, Nothing)
            End Select

            Dim page As TabPage = DirectCast(Tabs(DocType), TabPage)
            page.Text = label
            If tabDocs.TabPages.Contains(page) <> show Then
                If show Then
                    tabDocs.TabPages.Add(page)
                Else
                    tabDocs.TabPages.Remove(page)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Name and visibility items rebuild the special pages; column settings rebuild the column
    ''' styles of every grid.
    ''' </summary>
    Private Sub ConfigChanged(ByVal Sender As Configuration.ConfigClass, ByVal Item As FastFinderCommons.Configuration.ConfigItem)
        Select Case Item
            Case FastFinderCommons.Configuration.ConfigItem.Special1Enabled, FastFinderCommons.Configuration.ConfigItem.Special1Name, _
                 FastFinderCommons.Configuration.ConfigItem.Special2Enabled, FastFinderCommons.Configuration.ConfigItem.Special2Name, _
                 FastFinderCommons.Configuration.ConfigItem.Special3Enabled, FastFinderCommons.Configuration.ConfigItem.Special3Name
                InitFromConfig()
            Case FastFinderCommons.Configuration.ConfigItem.ColumnSettings_v6
                ReinitColumns()
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Acts only on a change of state. When data first becomes available it restores the saved
    ''' document kind, where -1 means none was saved and Part is used. When data was already shown,
    ''' it just restarts the selection timer.
    ''' </summary>
    Private Sub HaveLocalData(ByVal Have As Boolean)
        If Not Have Then
            If DBPanel.Visible Then
                DBPanel.Visible = False
                ' Docking to Fill lets the no-data panel take the whole area that DBPanel leaves.
                NoDBPanel.Dock = DockStyle.Fill
                NoDBPanel.Visible = True
                RaiseEvent SelectedRowChanged(Me)
            End If
        Else
            If NoDBPanel.Visible Then
                ' NoDBPanel is hidden before SelectDoc, so the HaveLocalData(True) call made
                ' inside FillDoc takes the else branch instead of re-entering this one.
                NoDBPanel.Visible = False
                DBPanel.Visible = True

                If Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.SelectedDoc_v3_4_14, Nothing) = -1 Then
                    SelectDoc(FastFinderCommons.Configuration.DocType.Part)
                Else
                    SelectDoc(CType(Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.SelectedDoc_v3_4_14, Nothing), FastFinderCommons.Configuration.DocType))
                End If
            Else
                DataGrid_CurrentCellChanged(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns "" when the grid has no current row (index -1). The index is resolved through the
    ''' view, so it follows the view's filtered and sorted order.
    ''' </summary>
    Public Function GetCurrentDocument() As String
        Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
        Dim c As Integer = grid.CurrentRowIndex
        GetCurrentDocument = ""
        If Not c < 0 Then
            Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
            GetCurrentDocument = CStr(Dataview.Item(grid.CurrentRowIndex).Row.Item("filename"))
        End If
    End Function

    ''' <summary>
    ''' Scans the current tab's view linearly and makes the first row with an equal "filename"
    ''' current. An empty name does nothing, and any exception is swallowed, leaving the selection
    ''' as it was.
    ''' </summary>
    Public Sub TrySelectDokId(ByVal filename As String)
        Try
            Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
            If filename <> "" Then
                Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
                For i As Integer = 0 To Dataview.Count - 1
                    Dim filename1 As String = CStr(Dataview(i).Row("filename"))
                    If filename1 = filename Then
                        grid.CurrentRowIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the filename overload, but it compares the "DokId" column as a Guid.
    ''' </summary>
    Public Sub TrySelectDokId(ByVal ID As Guid)
        Try
            Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
            Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
            For i As Integer = 0 To Dataview.Count - 1
                Dim ID1 As Guid = CType(Dataview(i).Row("DokId"), Guid)
                If ID1.Equals(ID) Then
                    grid.CurrentRowIndex = i
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Asks for data again and switches between the data and no-data panels to match the answer.
    ''' </summary>
    Public Sub Reload()
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        HaveLocalData(Not (LocalData Is Nothing))
    End Sub

    ''' <summary>
    ''' True only while the kind's page is actually in tabDocs; a disabled special page gives False.
    ''' </summary>
    Public Function IsDocExisting(ByVal Doc As Configuration.DocType) As Boolean
        Return tabDocs.TabPages.Contains(DirectCast(Tabs.Item(Doc), TabPage))
    End Function

    Friend Property SelectedDoc() As Configuration.DocType
        Get
            ' Finds the kind by comparing stored pages with the selected page by reference;
            ' Unknown is returned when no page is selected or the lookup throws.
            Try
                For Each key As Configuration.DocType In Tabs.Keys
                    Dim tab As TabPage = DirectCast(Tabs.Item(key), TabPage)
                    If tab Is tabDocs.SelectedTab Then
                        Return key
                    End If
                Next
            Catch ex As Exception
                Return FastFinderCommons.Configuration.DocType.Unknown
            End Try
            Return FastFinderCommons.Configuration.DocType.Unknown
        End Get
        Set(ByVal Value As FastFinderCommons.Configuration.DocType)
            ' Special kinds are selected only while enabled in the configuration; Unknown and
            ' disabled kinds are ignored.
            Select Case Value
                Case Configuration.DocType.Part, Configuration.DocType.Assemb, Configuration.DocType.Draft
                    SelectDoc(Value)
                Case Configuration.DocType.Special1
                    If Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special1Enabled, Nothing) Then
                        SelectDoc(Value)
                    End If
                Case Configuration.DocType.Special2
                    If Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special2Enabled, Nothing) Then
                        SelectDoc(Value)
                    End If
                Case Configuration.DocType.Special3
                    If Main.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Special3Enabled, Nothing) Then
                        SelectDoc(Value)
                    End If
            End Select
        End Set
    End Property

    Friend Property CurrentFilter() As FilterTypes.Filter
        Get
            Return fCurrentFilter
        End Get
        Set(ByVal Value As FilterTypes.Filter)
            ' Assigning the same filter again does nothing. Otherwise the search filter is cleared
            ' first, so only one of the two filters is ever active.
            If fCurrentFilter Is Value Then Return

            SearchFilter = Nothing
            fCurrentFilter = Value
            ApplyCurrentFilter()
            RaiseEvent CurrentFilterChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' Works only on the selected tab's view; other tabs get the filter when FillDoc runs for them.
    ''' A yellow grid background marks a filtered view. For example, with 12 of 40 rows passing, the
    ''' status reads "12 von 40 Objekt(e) sichtbar".
    ''' </summary>
    Private Sub ApplyCurrentFilter()
        Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
        Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
        If CurrentFilter Is Nothing Then
            Splitter1.Visible = False
            FilterPanel.Visible = False
            Dataview.RowFilter = ""
            ' CreatePage adds exactly one table style per grid, so index 0 is that style.
            Dim Style As DataGridTableStyle = grid.TableStyles(0)
            Style.BackColor = SystemColors.Window
            Style.AlternatingBackColor = SystemColors.Window

            RaiseEvent DisplayStatusMessage(Me, "" & Dataview.Count & " Objekt(e)")
        Else
            Try
                Dataview.RowFilter = CurrentFilter.RowFilter(Dataview.Table)
            Catch e As Exception
                ExceptionBox("Fehler beim Anwenden des Filters.", e)
                ' Clearing through the property re-enters this method with Nothing, which restores
                ' the full view and the normal colours before the exit.
                CurrentFilter = Nothing
                Exit Sub
            End Try

            Dim Style As DataGridTableStyle = grid.TableStyles(0)
            With Style
                .BackColor = Color.LightYellow
                .AlternatingBackColor = Color.LightYellow
            End With
            LabelFilterDescr.Text = "Beschreibung: " & CurrentFilter.Description
            Splitter1.Visible = True
            FilterPanel.Visible = True

            If Not Dataview.Table Is Nothing Then
                RaiseEvent DisplayStatusMessage(Me, "" & Dataview.Count & " von " & Dataview.Table.Rows.Count & " Objekt(e) sichtbar")
            Else
                RaiseEvent DisplayStatusMessage(Me, "Keine Objekte vorhanden")
            End If

        End If
        RaiseEvent SelectedRowChanged(Me)
    End Sub

    ''' <summary>
    ''' A new search filter runs the first search interactively, then moves focus to the button
    ''' whose click continues the search.
    ''' </summary>
    Public Property SearchFilter() As FilterTypes.Filter
        Get
            Return fCurrentSearchFilter
        End Get
        Set(ByVal Value As FilterTypes.Filter)
            If Value Is fCurrentSearchFilter Then Return

            SetSearchFilter(Value, True)
            Button3.Focus()
        End Set
    End Property

    ''' <summary>
    ''' Drops the cached search view and runs a fresh search without moving focus.
    ''' </summary>
    Public Sub SetLiveSearchFilter(ByVal Value As FilterTypes.Filter)
        If Value IsNot fCurrentSearchFilter Then
            SearchDataView = Nothing
            SetSearchFilter(Value, True)
        End If
    End Sub

    ''' <summary>
    ''' CurrentFilter is cleared before the new value is stored, because the CurrentFilter setter
    ''' clears the search filter itself; done the other way round, that would wipe out the new
    ''' value.
    ''' </summary>
    Private Sub SetSearchFilter(ByVal Value As FilterTypes.Filter, ByVal Interactive As Boolean)
        CurrentFilter = Nothing

        fCurrentSearchFilter = Value
        If Value IsNot Nothing Then
            SearchNext(True, Interactive)
            LabelSearchDescr.Text = Value.Description
            SearchPanel.Visible = True

        Else
            SearchPanel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds a second view over the same table, so searching never changes the displayed view's
    ''' RowFilter. Both views share DataRow objects, which lets SearchNext compare rows by
    ''' reference. fCurrentSearchFilter must be set before this runs.
    ''' </summary>
    Private Sub PrepareSearchForDoc(ByVal Doc As FastFinderCommons.Configuration.DocType)
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        If LocalData IsNot Nothing Then
            Dim DataTable As DataTable = LocalData(Doc)

            SearchDataView = New DataView(DataTable)
            SearchDataView.RowFilter = fCurrentSearchFilter.RowFilter(DataTable)
        End If
    End Sub

    ''' <summary>
    ''' Tries each visible page starting at the current one. A page is rebuilt and brought to front
    ''' when this is a first search, when there is no search view, or when the search view belongs
    ''' to another table. Each shown row is then checked against the search view by a linear scan.
    ''' </summary>
    Public Sub SearchNext(ByVal First As Boolean, Optional ByVal Interactive As Boolean = True)
        'wrap_msg_shown will be set to True the first time a "wrap around"
        'message is displayed by the code below. This is to prevent the same
        'message being displayed more than once.
        Dim wrap_msg_shown As Boolean = False
        ' The Finally block restores the cursor even when Exit Sub or Return leaves from inside
        ' the Try.
        Cursor = Cursors.WaitCursor
        Try
            For Each testdoc As Configuration.DocType In VisibleDocs()
                Dim grid As DataGrid = DirectCast(Grids(testdoc), DataGrid)
                Dim Dataview As DataView = DirectCast(DataViews(testdoc), DataView)
                Dim Fresh As Boolean = False
                If First OrElse SearchDataView Is Nothing OrElse SearchDataView.Table IsNot Dataview.Table Then
                    PrepareSearchForDoc(testdoc)
                    SelectDoc(testdoc)
                    Dataview = DirectCast(DataViews(testdoc), DataView)
                    Fresh = True
                End If
                Dim StartIndex As Integer = 0
                ' Continuing on the current page starts at the current row; Max turns a missing
                ' current row (-1) into 0.
                If Not First And testdoc = SelectedDoc Then StartIndex = Math.Max(0, grid.CurrentRowIndex)
                Dim SearchStartIndex As Integer = 0
                For i As Integer = StartIndex To Dataview.Count - 1
                    Dim DataRow As DataRow = Dataview.Item(i).Row
                    Dim compindex As Integer = SearchStartIndex
                    Dim DataRowFound As Boolean = False
                    Do While compindex < SearchDataView.Count
                        If SearchDataView.Item(compindex).Row Is DataRow Then
                            DataRowFound = True
                            Exit Do
                        End If
                        compindex += 1
                    Loop
                    If DataRowFound Then
                        ' A freshly loaded tab takes any hit, row 0 included.
                        If First Or Fresh Or (testdoc = SelectedDoc And i > grid.CurrentRowIndex) Then
                            ' The setter only switches to pages VisibleDocs already lists, since a
                            ' disabled special page is never visited.
                            If SelectedDoc <> testdoc Then SelectedDoc = testdoc
                            Dim tempgrid As DataGrid = DirectCast(Grids(testdoc), DataGrid)
                            ' The previous highlight is removed so only the found row stays
                            ' selected.
                            If tempgrid.CurrentRowIndex >= 0 Then tempgrid.UnSelect(tempgrid.CurrentRowIndex)
                            tempgrid.CurrentRowIndex = i
                            tempgrid.Select(i)
                            Exit Sub
                        Else
                            First = True
                        End If
                    End If

                Next
                ' After a page yields nothing, the user is asked once whether to go on to the next
                ' pages. Yes suppresses later prompts, and No stops without a final message.
                ' Non-interactive searches continue silently.
                If Interactive And (Not wrap_msg_shown) Then
                    Dim Result As MsgBoxResult = MsgBox("Keine weiteren Objekte gefunden. Soll die Suche auf den nächsten Seiten fortgesetzt werden?", MsgBoxStyle.YesNo, "Suche")
                    If Result = MsgBoxResult.Yes Then
                        wrap_msg_shown = True
                    Else
                        Return
                    End If
                End If
            Next
        Finally
            Cursor = Cursors.Default
        End Try
        'All documents were checked, and there was nothing more found.
        If First Then
            MsgBox("Keine Objekte gefunden", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Suche")
        Else
            MsgBox("Keine weiteren Objekte gefunden", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Suche")
        End If
    End Sub

    ''' <summary>
    ''' Lists the present pages from the selected kind up to Special3, then wraps from 0 to just
    ''' before the selected kind, so the order depends on the enum's numeric order. In the
    ''' constructor's order, with Draft selected and Special1 hidden, the result is Draft, Special2,
    ''' Special3, Part, Assemb.
    ''' </summary>
    Private Function VisibleDocs() As Configuration.DocType()
        Dim arrl As New ArrayList
        For i As Configuration.DocType = SelectedDoc To Configuration.DocType.Special3
            If tabDocs.TabPages.Contains(DirectCast(Tabs(i), TabPage)) Then arrl.Add(i)
        Next
        For i As Configuration.DocType = 0 To SelectedDoc - 1
            If tabDocs.TabPages.Contains(DirectCast(Tabs(i), TabPage)) Then arrl.Add(i)
        Next
        Return DirectCast(arrl.ToArray(GetType(Configuration.DocType)), Configuration.DocType())
    End Function

    ''' <summary>
    ''' Runs a non-interactive "contains" search on the given field. It returns True only if the row
    ''' now selected is one of the search hits, which tells a real hit apart from an unchanged
    ''' selection.
    ''' </summary>
    Public Function FindAndSelect(ByVal Text As String, ByVal which As FilterTypes.FilterStringField.FieldType) As Boolean
        SetSearchFilter(New FilterTypes.FilterStringField(which, Text, FilterTypes.FilterStringField.CompareType.Contains), False)
        Dim row As DataRow = SelectedRow
        If row Is Nothing OrElse SearchDataView Is Nothing Then Return False
        For Each rv As DataRowView In SearchDataView
            If rv.Row Is row Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the column styles from the configured list and keeps only visible columns; a
    ''' repeated MappingName is not added twice. Each width change is tracked so it can be written
    ''' back to the configuration.
    ''' </summary>
    Private Sub InitColumns(ByVal TableStyle As DataGridTableStyle)
        TableStyle.GridColumnStyles.Clear()
        For Each colc As FastFinderCommons.Configuration.ColumnConfig In Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColumnSettings_v6, Nothing)
            If colc.Visible Then
                Dim cs As DataGridColumnStyle = ColumnStyleFromConfig(colc)
                If Not TableStyle.GridColumnStyles.Contains(cs.MappingName) Then
                    TableStyle.GridColumnStyles.Add(cs)
                End If

                AddHandler cs.WidthChanged, AddressOf DataGrid_HeaderWidthChanged
            End If
        Next
    End Sub

    Private Sub ReinitColumns()
        For Each grid As DataGrid In Grids.Values
            For Each TableStyle As DataGridTableStyle In grid.TableStyles
                InitColumns(TableStyle)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The new grid starts bound to an empty placeholder view until FillDoc binds real data. The
    ''' style's MappingName has to match the table name, because a DataGrid applies a table style by
    ''' that name. The special pages get their text from the configuration and have no image.
    ''' </summary>
    Private Sub CreatePage(ByVal which As FastFinderCommons.Configuration.DocType)
        Dim tabPage As New TabPage
        Dim grid As New DataGrid
        Dim dataview As New DataView()
        Dim tableStyle As New DataGridTableStyle()

        InitColumns(tableStyle)

        tabPage.Controls.Add(grid)
        grid.Dock = DockStyle.Fill

        grid.HeaderForeColor = SystemColors.ControlText
        grid.ReadOnly = True
        grid.FlatMode = True
        ' Using the window colour as the selection colour means a selected row does not stand out
        ' by background.
        grid.SelectionBackColor = SystemColors.Window
        grid.CaptionVisible = False

        grid.DataSource = dataview
        grid.AllowNavigation = False

        Select Case which
            Case Configuration.DocType.Part
                tabPage.Text = "Bauteile"
                tabPage.ToolTipText = "Liste der Bauteile"
                tabPage.ImageIndex = 0
                tableStyle.MappingName = "PartDoc"
            Case Configuration.DocType.Assemb
                tabPage.Text = "Baugruppen"
                tabPage.ToolTipText = "Liste der Baugruppen"
                tabPage.ImageIndex = 1
                tableStyle.MappingName = "AssembDoc"
            Case Configuration.DocType.Draft
                tabPage.Text = "Zeichnungen"
                tabPage.ToolTipText = "Liste der Zeichnungen"
                tabPage.ImageIndex = 2
                tableStyle.MappingName = "DraftDoc"
            Case Configuration.DocType.Special1
                tabPage.Text = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special1Name, Nothing)
                tableStyle.MappingName = "Special1Doc"
            Case Configuration.DocType.Special2
                tabPage.Text = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special2Name, Nothing)
                tableStyle.MappingName = "Special2Doc"
            Case Configuration.DocType.Special3
                tabPage.Text = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Special3Name, Nothing)
                tableStyle.MappingName = "Special3Doc"
        End Select
        grid.TableStyles.Add(tableStyle)

        dataview.AllowDelete = False
        dataview.AllowEdit = False
        dataview.AllowNew = False

        AddHandler grid.CurrentCellChanged, AddressOf DataGrid_CurrentCellChanged
        AddHandler grid.DoubleClick, AddressOf DataGrid_DoubleClick
        AddHandler grid.KeyDown, AddressOf DataGrid_KeyDown

        ' All three tables are filled under the same key, which the rest of the class relies on
        ' when it looks up any kind.
        DataViews.Item(which) = dataview
        Tabs.Item(which) = tabPage
        Grids.Item(which) = grid
    End Sub

    Public Property SelectedRow() As DataRow
        Get
            ' Returns Nothing when there is no data or no current row, because indexing the view
            ' with -1 throws.
            Try
                Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
                Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
                Return Dataview.Item(grid.CurrentRowIndex).Row
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As DataRow)
            ' Both filters are cleared first, so the row can be found in the unfiltered view; if
            ' no row matches, the selection is left unchanged.
            SearchFilter = Nothing
            CurrentFilter = Nothing
            Dim Dataview As DataView = DirectCast(DataViews(SelectedDoc), DataView)
            Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
            For i As Integer = 0 To Dataview.Count - 1
                If Dataview.Item(i).Row Is Value Then
                    grid.CurrentRowIndex = i
                    Exit For
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' Turning the timer off and on restarts its interval, so quick moves through the grid produce
    ''' one SelectedRowChanged after the last move. HaveLocalData and FillDoc call this with Nothing
    ''' to force that notification.
    ''' </summary>
    Private Sub DataGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
        If SelectionTimer.Enabled Then
            SelectionTimer.Enabled = False
        End If
        SelectionTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer fires once per restart, because it disables itself before raising the event.
    ''' </summary>
    Private Sub SelectionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SelectionTimer.Tick
        Dim grid As DataGrid = DirectCast(Grids(SelectedDoc), DataGrid)
        SelectionTimer.Enabled = False
        RaiseEvent SelectedRowChanged(Me)
        If grid.ContainsFocus Then
            grid.Focus()
        End If
    End Sub

    Private Sub DataGrid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If SelectedRow Is Nothing Then
            Return
        End If
        RaiseEvent RowDoubleClicked(Me, SelectedRow)
    End Sub

    ''' <summary>
    ''' Enter acts like a double-click, and the key is marked handled only when there is a row to
    ''' open.
    ''' </summary>
    Private Sub DataGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If SelectedRow IsNot Nothing Then
                RaiseEvent RowDoubleClicked(Me, SelectedRow)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the configured column by MappingName and returns early if its width is already the
    ''' same, so nothing is written. Otherwise the whole array is stored back into the
    ''' configuration.
    ''' </summary>
    Private Sub DataGrid_HeaderWidthChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cs As DataGridColumnStyle = DirectCast(sender, DataGridColumnStyle)
        Dim columns As FastFinderCommons.Configuration.ColumnConfig() = CType(Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColumnSettings_v6, Nothing), FastFinderCommons.Configuration.ColumnConfig())

        Dim modified As Boolean = False

        For i As Integer = 0 To columns.Length - 1
            Dim column As FastFinderCommons.Configuration.ColumnConfig = columns(i)
            If column.MappingName = cs.MappingName Then
                If column.Width = cs.Width Then
                    Return
                Else
                    'Neue Breite übernehmen
                    column.Width = cs.Width
                    modified = True
                    ' Writing the element back keeps the new width even if ColumnConfig is a
                    ' structure that was copied into the local variable.
                    columns(i) = column
                    Exit For
                End If
            End If
        Next

        If modified Then
            Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.ColumnSettings_v6, Nothing) = columns
        End If
    End Sub

    ''' <summary>
    ''' Detaches every grid from its view; ResumeConnection rebinds each grid to whatever view
    ''' DataViews holds at that moment.
    ''' </summary>
    Public Sub SuspendConnection()
        For Each grid As DataGrid In Grids.Values
            grid.DataSource = Nothing
        Next
    End Sub

    Public Sub ResumeConnection()
        For Each Doc As Configuration.DocType In Grids.Keys
            DirectCast(Grids(Doc), DataGrid).DataSource = DataViews(Doc)
        Next
    End Sub

    ''' <summary>
    ''' Changing the page raises SelectedIndexChanged, whose handler fills the page; when the page
    ''' is already selected no event fires, so it is filled directly. Either way FillDoc runs once.
    ''' </summary>
    Private Sub SelectDoc(ByVal Doc As FastFinderCommons.Configuration.DocType)
        Dim Tab As TabPage = DirectCast(Tabs(Doc), TabPage)
        If tabDocs.SelectedTab IsNot Tab Then
            tabDocs.SelectedTab = Tab
        Else
            FillDoc(Doc)
        End If
    End Sub

    Private Sub FillDoc(ByVal Doc As FastFinderCommons.Configuration.DocType)
        Dim DataView As DataView = DirectCast(DataViews(Doc), DataView)

        Dim LocalData As LocalData = Nothing
        ' Without data it falls back to the no-data panel. With data it binds the table's
        ' DefaultView, replacing the stored view, then reapplies the filter to the new view.
        RaiseEvent NeedLocalData(Me, LocalData)

        If LocalData IsNot Nothing Then
            HaveLocalData(True)

            DataView = LocalData(Doc).DefaultView
            DataViews(Doc) = DataView
            DirectCast(Grids(Doc), DataGrid).DataSource = DataView

            ' Raised before ApplyCurrentFilter, so listeners see the new kind before the filtered
            ' counts are reported.
            RaiseEvent SelectedDocChanged(Doc)

            ApplyCurrentFilter()

            Dim grid As DataGrid = DirectCast(Grids(Doc), DataGrid)
            ' The first row becomes current when there is one, and the timer is restarted in any
            ' case, so listeners are told of the new selection.
            If DataView.Count > 0 Then grid.CurrentRowIndex = 0
            DataGrid_CurrentCellChanged(grid, Nothing)

        Else
            HaveLocalData(False)
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected index back to a kind by finding each present page's position; nothing
    ''' happens with no data or no selected page (-1).
    ''' </summary>
    Private Sub tabDocs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim LocalData As LocalData = Nothing
        RaiseEvent NeedLocalData(Me, LocalData)

        If tabDocs.SelectedIndex > -1 And LocalData IsNot Nothing Then
            For Each Doc As Configuration.DocType In Tabs.Keys
                Dim Page As TabPage = DirectCast(Tabs(Doc), TabPage)
                If tabDocs.TabPages.Contains(Page) Then
                    If tabDocs.TabPages.IndexOf(Page) = tabDocs.SelectedIndex Then
                        FillDoc(Doc)
                        Exit Sub
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ClearFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearFilterButton.Click
        CurrentFilter = Nothing
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The setter clears the search before storing, so the search criteria become the ordinary
        ' filter.
        CurrentFilter = SearchFilter
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SearchNext(False, True)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        SearchFilter = Nothing
    End Sub

    ''' <summary>
    ''' Cancelling the dialog (Nothing) does nothing, and "" or "-" is refused. The new favorite
    ''' goes first: with 3 saved, fs has 4 slots (a VB upper bound equals Length), the old ones move
    ''' to 1 to 3 and the new one takes 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFilterButton.Click
        If CurrentFilter IsNot Nothing Then
            Dim msg As String = ""
            Dim res As String = InputStringBox(msg & "Geben Sie einen Namen für den Filter ein:", _
                                               True, "Neuer Filterfavorit", "")
            If res IsNot Nothing Then
                If res = "" OrElse res = "-" Then
                    MsgBox("Der Name darf weder leer noch '-' sein. Der Filter wird nicht gespeichert.", _
                            MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, "Eingabefehler")
                Else
                    Try
                        Dim filters As Configuration.FilterFavorite() = CType(Main.Config.AsObject(Configuration.ConfigItem.Favorites, Nothing), Configuration.FilterFavorite())

                        Dim fs(filters.Length) As Configuration.FilterFavorite
                        filters.CopyTo(fs, 1)

                        Dim newf As New Configuration.FilterFavorite()
                        newf.Name = res
                        newf.Global = False
                        newf.Filter = CurrentFilter

                        fs(0) = newf

                        Main.Config.AsObject(Configuration.ConfigItem.Favorites, Nothing) = fs
                    Catch ex As Exception
                        ExceptionBox("Fehler beim Speichern des Filterfavoriten.", ex)
                        Exit Sub
                    End Try

                    MsgBox(String.Format("Der Filter wurde unter dem Namen '{0}' gespeichert.", res), _
                           MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Filter gespeichert")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both SelectedIndexChanged handlers run on each change; this one saves the selected kind so
    ''' HaveLocalData can restore it. Unknown is never saved, and the value is written only when it
    ''' differs from the stored one.
    ''' </summary>
    Private Sub tabDocs_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDocs.SelectedIndexChanged
        Dim oldinv As Integer = Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.SelectedDoc_v3_4_14, Nothing)
        Dim newinv As FastFinderCommons.Configuration.DocType = SelectedDoc
        If newinv <> Configuration.DocType.Unknown AndAlso newinv <> oldinv Then
            Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.SelectedDoc_v3_4_14, Nothing) = newinv
        End If
    End Sub

End Class
