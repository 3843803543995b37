' Shows the document database as one read-only or editable DataGridView per DokGruppenTypes value,
' each on its own tab and bound to a DataView of the matching Main._ADO_DB table, and layers
' search, filtering, revision highlighting and saving of filter favourites on top. The constructor
' builds every tab and grid, and Load reads Main.Config, hides disabled special tabs and binds the
' remembered group through ChangeTabPage, the one place that rebinds a grid and reapplies the
' current filter. Search walks the visible tabs in wrap-around order from the current one, while a
' filter changes the RowFilter of the current group's view; the two are kept mutually exclusive.
' Row changes reach listeners through SelectedRowChanged, mostly after a short timer delay. Column
' widths, header heights and the last group are written back to Main.Config. Before the tables are
' reloaded InitDataReload must unbind the grids, and DataReloaded binds them again afterwards.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports FastFinderCommons
Imports FFViewer
Imports System.Windows.Forms

Public Class MainViewControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised by ChangeTabPage after the new grid is bound and the remembered file is restored, but
    ''' before the filter is applied again to the new group.
    ''' </summary>
    Friend Event TabPageChanged(ByVal value As DokGruppenTypes)
    ''' <summary>
    ''' Raised from the selection timer, from filter start and stop, from cell edits and from tab
    ''' changes. Row is Nothing whenever the grid has no current row.
    ''' </summary>
    Friend Event SelectedRowChanged(ByVal sender As Object, ByVal Row As System.Data.DataRow)
    ''' <summary>
    ''' Raised by filterStart and filterStop; after a stop the filter passed is Nothing.
    ''' </summary>
    Friend Event CurrentFilterChanged(ByVal Sender As Object, ByVal CurrentFilter As Filter)
    Friend Event DisplayStatusMessage(ByVal Sender As Object, ByVal Message As String)
    ''' <summary>
    ''' Forwarded only after filterStop has already cleared the filter.
    ''' </summary>
    Friend Event ClearFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' mode is '&lt;', '=' or '&gt;' depending on which of the three buttons was pressed, and Value
    ''' is the active filter, which may be Nothing.
    ''' </summary>
    Friend Event ChangeSearchControls(ByVal mode As Char, ByVal Value As Filter)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NewestRevisionCache = New Dictionary(Of String, String)

        ' TabPages has no field initializer, so it must be created here. Grids must exist before
        ' the loop below because CreateTabPage writes each new grid into it.
        TabPages = New Dictionary(Of DokGruppenTypes, TabPage)
        Grids = New Dictionary(Of DokGruppenTypes, DataGridView)
        _DataViews = New Dictionary(Of DokGruppenTypes, System.Data.DataView)

        ' The image list is set before any page is added so that the ImageIndex values 0 to 2 set
        ' in CreateTabPage resolve against it.
        TabCtrl.ImageList = Main.imgs.imgsMainView
        ' Creates a page for every enum value, including the three special ones;
        ' HideNotWantedSpecialFolderTabs removes the disabled special pages later, during Load.
        For Each DokGruppe As DokGruppenTypes In [Enum].GetValues(GetType(DokGruppenTypes))
            TabPages(DokGruppe) = CreateTabPage(DokGruppe)
            TabCtrl.TabPages.Add(TabPages(DokGruppe))
        Next

        ' Until Load runs, the no-database panel fills the control and the grid panel stays
        ' hidden; Load swaps the two.
        pnlNoDB.Dock = DockStyle.Fill
        pnlNoDB.Visible = True
        pnlDB.Visible = False
    End Sub

#Region "Variablen"
    ''' <summary>
    ''' Filled once in the constructor, one entry per enum value. The page objects are kept even
    ''' while removed from TabCtrl so they can be added again.
    ''' </summary>
    Dim TabPages As Dictionary(Of DokGruppenTypes, TabPage)
    ''' <summary>
    ''' Maps each group to its grid. The lookup is by group, so handlers that receive a grid as
    ''' sender can use either the sender or Grids(_CurrentDokGruppe).
    ''' </summary>
    Dim Grids As New Dictionary(Of DokGruppenTypes, DataGridView)

    ''' <summary>
    ''' Filled lazily by the DataView property; holds one view per group so that Sort and RowFilter
    ''' survive tab switches.
    ''' </summary>
    Dim _DataViews As New Dictionary(Of DokGruppenTypes, data.DataView)
    ''' <summary>
    ''' Maps the type-file text joined with the Dok_Filenn text to the newest revision string.
    ''' ChangeTabPage clears it on every tab change.
    ''' </summary>
    Friend NewestRevisionCache As Dictionary(Of String, String)
#End Region

    ''' <summary>
    ''' The first access for a group takes the DefaultView of that group's table and caches it;
    ''' every later access returns that same object, which the grid is also bound to.
    ''' </summary>
    Private ReadOnly Property DataView(ByVal DokGruppe As DokGruppenTypes) As System.Data.DataView
        Get
            If Not _DataViews.ContainsKey(DokGruppe) Then _DataViews(DokGruppe) = Main._ADO_DB(DokGruppe).DefaultView
            Return _DataViews(DokGruppe)
        End Get
    End Property

    ''' <summary>
    ''' The order matters here. The group is chosen first, HideNotWantedSpecialFolderTabs may then
    ''' reset it to Parts when its special tab is disabled, and only then does ChangeTabPage bind
    ''' the grid.
    ''' </summary>
    Private Sub MainView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Every label is set through Main.trans.late, which takes a numeric key and a German text;
        ' the "&" prefix makes the first letter of a button a keyboard mnemonic.
        lblNoDB.Text = Main.trans.late(93, "Keine Verbindung zur Datenbank")
        btnUseSearchAsFilter.Text = "&" & Main.trans.late(95, "Als Filter verwenden")
        btnWeitersuchen.Text = "&" & Main.trans.late(97, "Weitersuchen")
        lblCurrentSearch.Text = Main.trans.late(98, "Momentane Suche:")
        btnSaveFilter.Text = "&" & Main.trans.late(99, "Als Favorit speichern...")
        lblIstGefiltert.Text = Main.trans.late(102, "Ein Filter ist aktiv:")
        lblUseForSearch.Text = Main.trans.late(94, "zur Suche verwenden:")

        ' A connection is taken as present once Load runs, so the grid panel replaces the
        ' no-database panel.
        pnlNoDB.Visible = False
        pnlDB.Visible = True

        ' A stored value of -1 means no group has been saved yet, and Parts is used. Any other
        ' value is cast straight to the enum.
        If Main.Config.AsInteger(ConfigItem.LastDokGruppe) = -1 Then
            _CurrentDokGruppe = DokGruppenTypes.Parts
        Else
            _CurrentDokGruppe = CType(Main.Config.AsInteger(ConfigItem.LastDokGruppe), DokGruppenTypes)
        End If
        ' An empty name makes the CurrentFileName setter, called from ChangeTabPage, move to row
        ' 0.
        PreviousCurrentFileName = ""
        HideNotWantedSpecialFolderTabs()
        ChangeTabPage(_CurrentDokGruppe)

        ' Both settings are applied once here and again from ConfigChanged whenever they change.
        SetAutomaticCopyToClipboard() 'ConfigItem.AutomaticCopyToClipboard
        SetEditProperties() 'ConfigItem.NormalEditGui
        ' Attached only after the initial tab setup, so the page adds, removes and SelectTab calls
        ' above do not call back into the CurrentDokGruppe setter.
        AddHandler TabCtrl.SelectedIndexChanged, AddressOf TabCtrl_SelectedTabChanged

        AddHandler Main.Config.ValueChanged, AddressOf ConfigChanged
    End Sub

#Region "Verwalten der Datagrids"

#Region "Grids anlegen und konfigurieren"

    ''' <summary>
    ''' Creates one grid and its page for a group. AutoGenerateColumns is off, so only the columns
    ''' that InitColumns builds from configuration appear. The grid starts read-only with full-row
    ''' selection, and SetEditProperties may change that later. CellClick is not attached here;
    ''' SetAutomaticCopyToClipboard manages it.
    ''' </summary>
    Private Function CreateTabPage(ByVal DokGruppe As DokGruppenTypes) As TabPage
        Dim Grid As New DataGridView
        Grids(DokGruppe) = Grid
        With Grid
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .AllowDrop = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AutoGenerateColumns = False
            InitColumns(Grid)
            ' HeadersHeight is an Integer array indexed by the enum value, so it needs one entry
            ' per group. The height is set before ColumnHeadersHeightChanged is attached, so this
            ' first assignment is not written back to the configuration.
            .ColumnHeadersHeight = CType(Main.Config.AsObject(ConfigItem.HeadersHeight), Integer())(DokGruppe)
            AddHandler .CellFormatting, AddressOf Grid_CellFormatting
            AddHandler .CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler .CellEnter, AddressOf Grid_CellEnter
            AddHandler .CellParsing, AddressOf Grid_CellParsing
            AddHandler .DataError, AddressOf Grid_DataError
            AddHandler .CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            AddHandler .DoubleClick, AddressOf Grid_DoubleClick
            AddHandler .KeyDown, AddressOf Grid_KeyDown
            AddHandler .KeyUp, AddressOf Grid_KeyUp
            AddHandler .ColumnHeaderMouseClick, AddressOf Grid_CheckSort
            AddHandler .ColumnWidthChanged, AddressOf DataGrid_HeaderWidthChanged
            AddHandler .ColumnHeadersHeightChanged, AddressOf ColumnHeadersHeightChanged
        End With
        ' The page's Tag holds the group, and TabCtrl_SelectedTabChanged reads it back. Only the
        ' three fixed groups get translated captions, tooltips and images; the special pages take
        ' their text from the configuration and are renamed again by
        ' HideNotWantedSpecialFolderTabs.
        Dim TabPage As New TabPage
        Select Case DokGruppe
            Case DokGruppenTypes.Parts
                TabPage.Text = Main.trans.late(103, "Bauteile")
                TabPage.ToolTipText = Main.trans.late(104, "Liste der Bauteile")
                TabPage.ImageIndex = 0
            Case DokGruppenTypes.Assemblies
                TabPage.Text = Main.trans.late(105, "Baugruppen")
                TabPage.ToolTipText = Main.trans.late(106, "Liste der Baugruppen")
                TabPage.ImageIndex = 1
            Case DokGruppenTypes.Drafts
                TabPage.Text = Main.trans.late(107, "Zeichnungen")
                TabPage.ToolTipText = Main.trans.late(108, "Liste der Zeichnungen")
                TabPage.ImageIndex = 2
            Case DokGruppenTypes.Special1
                TabPage.Text = Main.Config.AsString(ConfigItem.Specials1Name)
            Case DokGruppenTypes.Special2
                TabPage.Text = Main.Config.AsString(ConfigItem.Specials2Name)
            Case DokGruppenTypes.Special3
                TabPage.Text = Main.Config.AsString(ConfigItem.Specials3Name)
        End Select
        TabPage.Controls.Add(Grid)
        TabPage.Tag = DokGruppe
        Return TabPage
    End Function

    ''' <summary>
    ''' Reads the setting once per grid and attaches or detaches Grid_CellClick on every grid.
    ''' RemoveHandler on a handler that is not attached has no effect in Visual Basic.
    ''' </summary>
    Private Sub SetAutomaticCopyToClipboard()
        For Each DokGruppe As DokGruppenTypes In [Enum].GetValues(GetType(DokGruppenTypes))
            If Main.Config.AsBoolean(ConfigItem.AutomaticCopyToClipboard) Then
                AddHandler Grids(DokGruppe).CellClick, AddressOf Grid_CellClick
            Else
                RemoveHandler Grids(DokGruppe).CellClick, AddressOf Grid_CellClick
            End If
        Next
    End Sub

    ''' <summary>
    ''' With the normal edit GUI the grids become editable with cell selection; in that mode
    ''' SelectedRows may be empty and Grid_CellValueChanged can copy a value across several selected
    ''' cells. Otherwise the grids are read-only with full-row selection.
    ''' </summary>
    Private Sub SetEditProperties()
        For Each DokGruppe As DokGruppenTypes In [Enum].GetValues(GetType(DokGruppenTypes))
            If Main.Config.AsBoolean(ConfigItem.NormalEditGui) Then
                Grids(DokGruppe).ReadOnly = False
                Grids(DokGruppe).SelectionMode = DataGridViewSelectionMode.CellSelect
            Else
                Grids(DokGruppe).ReadOnly = True
                Grids(DokGruppe).SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each special group the page text is refreshed and the page is shown or hidden to match
    ''' its UseOwn flag. If the current group is being hidden, only the field is switched to Parts;
    ''' the grid is bound again only when ChangeTabPage runs next.
    ''' </summary>
    Private Sub HideNotWantedSpecialFolderTabs()
        For Each DokGruppe As DokGruppenTypes In New DokGruppenTypes() {DokGruppenTypes.Special1, _
         DokGruppenTypes.Special2, _
         DokGruppenTypes.Special3}
            Dim IsEnabled As Boolean = True
            Dim Name As String = ""
            Select Case DokGruppe
                Case DokGruppenTypes.Special1
                    IsEnabled = Main.Config.AsBoolean(ConfigItem.Specials1NameUseOwn)
                    Name = Main.Config.AsString(ConfigItem.Specials1Name)
                Case DokGruppenTypes.Special2
                    IsEnabled = Main.Config.AsBoolean(ConfigItem.Specials2NameUseOwn)
                    Name = Main.Config.AsString(ConfigItem.Specials2Name)
                Case DokGruppenTypes.Special3
                    IsEnabled = Main.Config.AsBoolean(ConfigItem.Specials3NameUseOwn)
                    Name = Main.Config.AsString(ConfigItem.Specials3Name)
            End Select

            TabPages(DokGruppe).Text = Name
            If _CurrentDokGruppe = DokGruppe And Not IsEnabled Then _CurrentDokGruppe = DokGruppenTypes.Parts

            ' A page is added or removed only when its state differs. Add appends at the end, so
            ' if Special1 is enabled while Special2 is already shown, Special1 appears after
            ' Special2.
            If TabCtrl.TabPages.Contains(TabPages(DokGruppe)) <> IsEnabled Then
                If IsEnabled Then
                    TabCtrl.TabPages.Add(TabPages(DokGruppe))
                Else
                    TabCtrl.TabPages.Remove(TabPages(DokGruppe))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Routes each configuration change to the matching refresh. DocColumns changes are ignored
    ''' while _UpdatingDocColumns is set by DataGrid_HeaderWidthChanged, so dragging a column width
    ''' does not rebuild the columns of every grid.
    ''' </summary>
    Private Sub ConfigChanged(ByVal Sender As Configuration.ConfigClass, _
                              ByVal Item As Configuration.ConfigItem)
        Select Case Item
            Case ConfigItem.Specials1NameUseOwn, ConfigItem.Specials2NameUseOwn, ConfigItem.Specials3NameUseOwn, _
                 ConfigItem.Specials1Name, ConfigItem.Specials2Name, ConfigItem.Specials3Name
                HideNotWantedSpecialFolderTabs()
            Case ConfigItem.DocColumns
                If Not _UpdatingDocColumns Then ReinitColumns()
            Case ConfigItem.AutomaticCopyToClipboard
                SetAutomaticCopyToClipboard()
            Case ConfigItem.NormalEditGui
                SetEditProperties()
        End Select
    End Sub

#End Region

#Region "selections"
    ''' <summary>
    ''' A negative index, such as the -1 that GetGridsCurrentRowIndex returns when there is no
    ''' current row, is ignored; the same applies to EntMarkiereZeile below.
    ''' </summary>
    Private Sub MarkiereZeile(ByVal index As Integer)
        If index < 0 Then Exit Sub
        Grids(_CurrentDokGruppe).Rows.Item(index).Selected = True
    End Sub

    Private Sub EntMarkiereZeile(ByVal index As Integer)
        If index < 0 Then Exit Sub
        Grids(_CurrentDokGruppe).Rows.Item(index).Selected = False
    End Sub

    ''' <summary>
    ''' Setting the same group does nothing. Any other value goes through ChangeTabPage, which
    ''' rebinds, restores the file name, reapplies the filter and stores the group in the
    ''' configuration.
    ''' </summary>
    Friend Property CurrentDokGruppe() As DokGruppenTypes
        Get
            Return _CurrentDokGruppe
        End Get
        Set(ByVal value As DokGruppenTypes)
            If _CurrentDokGruppe = value Then Exit Property
            _CurrentDokGruppe = value
            ChangeTabPage(value)
        End Set
    End Property
    Private _CurrentDokGruppe As DokGruppenTypes
    ''' <summary>
    ''' The file path to select again after ChangeTabPage rebinds a grid; set by Load and by
    ''' InitDataReload.
    ''' </summary>
    Dim PreviousCurrentFileName As String

    ''' <summary>
    ''' The getter uses the grid's row index as an index into the DataView. This works because the
    ''' grid is bound to that very view, so grid row order equals view order. It returns "" when
    ''' there is no current row.
    ''' </summary>
    Friend Property CurrentFileName() As String
        Get
            Dim index As Integer = GetGridsCurrentRowIndex()
            CurrentFileName = ""
            If index < 0 Then Exit Property
            CurrentFileName = DataView(_CurrentDokGruppe)(index). _
             Row(DFN(DatabaseFieldName.Filepath)).ToString
        End Get
        Set(ByVal value As String)
            ' The setter scans the view linearly and compares the Filepath text exactly, including
            ' case. The first match becomes current, and no match leaves the current row
            ' unchanged. An empty value goes to row 0, and any exception, for example from a
            ' Nothing value, is swallowed.
            Try
                If value.Length > 0 Then
                    With DataView(_CurrentDokGruppe)
                        For I As Integer = 0 To .Count - 1
                            Dim D As String = .Item(I).Row(DFN(DatabaseFieldName.Filepath)).ToString
                            If D = value Then
                                SetGridsCurrentRowIndex(I)
                                Exit For
                            End If
                        Next
                    End With
                Else
                    SetGridsCurrentRowIndex(0)
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    Friend ReadOnly Property NearestFileName() As String
        Get
            Dim I As Integer = GetGridsCurrentRowIndex() + 1
            NearestFileName = ""
            With DataView(_CurrentDokGruppe)
                If I >= .Count Then I -= 2
                If I >= 0 Then
                    Dim [Object] As DataRowView
                    Try
                        [Object] = .Item(I)
                        NearestFileName = [Object].Row(DFN(DatabaseFieldName.Filepath)).ToString
                    Catch ex As Exception
                    End Try
                End If
            End With
        End Get
    End Property

    ''' <summary>
    ''' Maps the grid's current row back to its DataRow through DataRowView; Nothing when the grid
    ''' has no current row.
    ''' </summary>
    Friend ReadOnly Property DataViewsCurrentRow() As DataRow
        Get
            If Grids(_CurrentDokGruppe).CurrentRow Is Nothing Then Return Nothing
            Return CType(Grids(_CurrentDokGruppe).CurrentRow.DataBoundItem, DataRowView).Row
        End Get
    End Property

    ''' <summary>
    ''' When the row is not in the view, for example because it is filtered out, the search and the
    ''' filter are dropped and the lookup is tried once more. The result of that second attempt is
    ''' not used.
    ''' </summary>
    Friend Sub SelectRow(ByVal Value As DataRow)
        If Not Value Is Nothing Then
            If Not TrySetSelectedRow(Value) Then
                searchStop()
                filterStop(Nothing)
                If TrySetSelectedRow(Value) Then
                End If
            End If
        End If
    End Sub

    Private Function GetGridsCurrentRowIndex() As Integer
        If Grids(_CurrentDokGruppe).CurrentRow Is Nothing Then Return -1
        Return Grids(_CurrentDokGruppe).CurrentRow.Index
    End Function

    Private Sub SetGridsCurrentRowIndex(ByVal I As Integer)
        With Grids(_CurrentDokGruppe)
            If .Rows.Count > 0 Then
                If .Rows(I).Visible Then
                    .CurrentCell = .Rows(I).Cells(currentColumn)

                    ' In cell-selection mode setting CurrentCell selects no whole row, so the cell
                    ' is selected explicitly. The scrolling below runs only while a full row is
                    ' selected.
                    If .SelectedRows.Count = 0 Then .CurrentCell.Selected = True
                    If .SelectedRows.Count > 0 Then
                        'Stellen wir sicher, dass die aktuelle Zeile (nach einem Suchprogramm)
                        'in der Mitte des Grids steht...
                        Dim RowsVisible As Integer = CInt(.DisplayedRowCount(False) / 2)
                        ' RowsVisible is half the fully displayed rows; CInt rounds half to even,
                        ' so 7 rows give 4 and 5 rows give 2. With 20 rows shown from row 100 and
                        ' row 105 selected, 110 > 105 holds, so the grid scrolls to row 95 and row
                        ' 105 sits at the middle.
                        If .FirstDisplayedScrollingRowIndex + RowsVisible > .SelectedRows(0).Index Or _
                         .FirstDisplayedScrollingRowIndex + .DisplayedRowCount(False) - RowsVisible <= .SelectedRows(0).Index Then
                            Dim NewIndex As Integer = .SelectedRows(0).Index
                            NewIndex = Math.Max(NewIndex - RowsVisible, 0)
                            ' FirstDisplayedScrollingRowIndex is -1 while no row is displayed, and
                            ' assigning it then is skipped.
                            If .FirstDisplayedScrollingRowIndex > -1 Then
                                .FirstDisplayedScrollingRowIndex = NewIndex
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Switches to the row's group first, which rebinds through ChangeTabPage, then finds the row
    ''' by reference in that group's view. Returns False for Nothing or for a row that is not in the
    ''' view, for example because it is filtered out.
    ''' </summary>
    Private Function TrySetSelectedRow(ByVal Value As DataRow) As Boolean
        If Value Is Nothing Then Return False
        Dim G As DokGruppenTypes = getDokGruppeFromRow(Value)
        If _CurrentDokGruppe <> G Then CurrentDokGruppe = G
        For I As Integer = 0 To DataView(_CurrentDokGruppe).Count - 1
            If DataView(_CurrentDokGruppe).Item(I).Row Is Value Then
                SetGridsCurrentRowIndex(I)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Classifies a row by its type-file text against PartTypes, AssemblyTypes and DraftTypes. If a
    ''' field cannot be read, the result is Parts. If no type matches, the function keeps the enum's
    ''' zero value unless a special folder matches below.
    ''' </summary>
    Friend Function getDokGruppeFromRow(ByVal row As DataRow) As DokGruppenTypes
        getDokGruppeFromRow = Nothing
        Dim DokType As String
        Dim DokFilename As String
        Try
            DokType = row(DFN(DatabaseFieldName.Dok_TypeFile)).ToString
            DokFilename = row(DFN(DatabaseFieldName.Filepath)).ToString
        Catch ex As Exception
            Return DokGruppenTypes.Parts
        End Try

        If PartTypes.Contains(DokType) Then
            getDokGruppeFromRow = DokGruppenTypes.Parts
        ElseIf AssemblyTypes.Contains(DokType) Then
            getDokGruppeFromRow = DokGruppenTypes.Assemblies
        ElseIf DraftTypes.Contains(DokType) Then
            getDokGruppeFromRow = DokGruppenTypes.Drafts
        End If

        ' Special folders are checked after the type, case-insensitively by folder prefix. With
        ' overlapping prefixes the later check wins, so Special3 beats Special1.
        If Main.Config.AsBoolean(ConfigItem.Specials1NameUseOwn) Then
            ' The directory separator is appended to the configured prefix, so a prefix "C:\Std"
            ' matches "c:\std\a.par" but not "C:\Standard\a.par".
            If DokFilename.ToLower.StartsWith(Main.Config.AsString(ConfigItem.Specials1RemoveFromFile).ToLower & IO.Path.DirectorySeparatorChar) Then
                getDokGruppeFromRow = DokGruppenTypes.Special1
            End If
        End If
        If Main.Config.AsBoolean(ConfigItem.Specials2NameUseOwn) Then
            If DokFilename.ToLower.StartsWith(Main.Config.AsString(ConfigItem.Specials2RemoveFromFile).ToLower & IO.Path.DirectorySeparatorChar) Then
                getDokGruppeFromRow = DokGruppenTypes.Special2
            End If
        End If
        If Main.Config.AsBoolean(ConfigItem.Specials3NameUseOwn) Then
            If DokFilename.ToLower.StartsWith(Main.Config.AsString(ConfigItem.Specials3RemoveFromFile).ToLower & IO.Path.DirectorySeparatorChar) Then
                getDokGruppeFromRow = DokGruppenTypes.Special3
            End If
        End If
    End Function

#End Region

#Region "datapreparation"
    ''' <summary>
    ''' Remembers the current file, or the given one, and unbinds every grid before the tables are
    ''' refilled; DataReloaded binds them again and restores that file. In Visual Basic, comparing a
    ''' String to Nothing with = treats Nothing as "", so passing "" also means "use the current
    ''' file".
    ''' </summary>
    Friend Sub InitDataReload(Optional ByVal remember As String = Nothing)
        If remember = Nothing Then
            PreviousCurrentFileName = CurrentFileName
        Else
            PreviousCurrentFileName = remember
        End If
        For Each DokGruppe As DokGruppenTypes In Grids.Keys
            Grids(DokGruppe).DataSource = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Rebinds only the current group. Other grids stay unbound until their tab is selected,
    ''' because ChangeTabPage binds the grid of the group it switches to.
    ''' </summary>
    Friend Sub DataReloaded()
        ChangeTabPage(_CurrentDokGruppe)
    End Sub

#End Region

#Region "TabCtrl"
    ''' <summary>
    ''' Turns the selected page's Tag back into the group; the setter does nothing if it is already
    ''' current.
    ''' </summary>
    Private Sub TabCtrl_SelectedTabChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CurrentDokGruppe = CType(TabCtrl.SelectedTab.Tag, DokGruppenTypes)
    End Sub

    ''' <summary>
    ''' The file name is restored before TabPageChanged is raised, and the filter is reapplied after
    ''' it. The current filter object is kept across tabs, and doFilter rebuilds its RowFilter
    ''' against the new group's table; with no filter, filterStop clears the new view's RowFilter
    ''' instead.
    ''' </summary>
    Private Sub ChangeTabPage(ByVal DokGruppe As DokGruppenTypes)
        'Aktuelle selektierte Datarow und Dockgruppe merken..
        Dim previousRow As DataRow = DataViewsCurrentRow
        'Auf neue DokGruppe wechseln
        _CurrentDokGruppe = DokGruppe
        'Lade und übertrage.
        If Not TabPages(DokGruppe) Is TabCtrl.SelectedTab Then TabCtrl.SelectTab(TabPages(DokGruppe))

        'Alle alten revisions löschen!
        NewestRevisionCache.Clear()

        Grids(DokGruppe).DataSource = DataView(DokGruppe)
        'CurrentRowFileName wieder herstellen
        CurrentFileName = PreviousCurrentFileName

        RaiseEvent TabPageChanged(_CurrentDokGruppe)
        doFilter(Nothing)

        'Wenn Daten neu geladen wurden, also nicht wenn doFilter bereits die Selektion auf oldRow änderte...
        If previousRow IsNot DataViewsCurrentRow Then
            ' When the current row changed, the code tries to select the previous row again, or
            ' the new current row if there was none before, and reports it only if that row was
            ' found in a view.
            If previousRow Is Nothing Then previousRow = DataViewsCurrentRow
            If TrySetSelectedRow(previousRow) Then RaiseEvent SelectedRowChanged(Me, previousRow)

        End If
        ' The group is written only when it differs from the stored value, so an unchanged group
        ' does not rewrite the setting.
        If Not _CurrentDokGruppe = Main.Config.AsInteger(ConfigItem.LastDokGruppe) Then
            Main.Config.AsInteger(ConfigItem.LastDokGruppe) = _CurrentDokGruppe
        End If
        'garantiert eine Selektion...
        oldRow = Nothing
    End Sub

#End Region

#End Region

#Region "Suche"
    ''' <summary>
    ''' Nothing while no search is active; searchStart sets it and searchStop clears it.
    ''' </summary>
    Private _CurrentSearch As FastFinderCommons.FilterTypes.Filter
    ''' <summary>
    ''' A second view on a group's table with the search's RowFilter, used only to test whether a
    ''' row matches. Its Table tells doSearch which group it was built for.
    ''' </summary>
    Private SearchDataView As DataView

    ''' <summary>
    ''' Event-compatible overload; searches started this way are always interactive.
    ''' </summary>
    Friend Sub searchStart(ByVal Sender As Object,
                           ByVal Filter As FastFinderCommons.FilterTypes.Filter, _
                           ByVal IsLive As Boolean)
        searchStart(Filter, True, IsLive)
    End Sub

    ''' <summary>
    ''' A Nothing search ends searching. Otherwise any filter is dropped first, because search and
    ''' filter exclude each other (filterStart likewise calls searchStop). The search then starts
    ''' from the top of the visible groups.
    ''' </summary>
    Friend Sub searchStart(ByVal Value As FastFinderCommons.FilterTypes.Filter, _
                           Optional ByVal Interactive As Boolean = True, _
                           Optional ByVal doLiveSearch As Boolean = False)
        If Value Is Nothing Then
            searchStop()
        Else
            filterStop(Nothing)
            _CurrentSearch = Value

            If doLiveSearch Then SearchDataView = Nothing
            doSearch(True, Interactive)
            lblSearchDescr.Text = Value.Description
            SearchPanel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Starts a new search with the given filter when none is active; otherwise continues after the
    ''' current row.
    ''' </summary>
    Friend Sub searchNext(ByVal Sender As Object, ByVal Filter As Filter)
        If _CurrentSearch Is Nothing Then
            searchStart(Filter, True, False)
        Else
            doSearch(False, True)
        End If
    End Sub

    Private Sub searchStop()
        _CurrentSearch = Nothing
        SearchPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Walks the visible groups in the order given by VisibleDoks. For each group it compares the
    ''' rows of that group's DataView, in grid order, by reference against the rows of
    ''' SearchDataView; a match is taken either on a first search or when it lies after the current
    ''' row. Exit Sub inside the Try still runs the Finally block, so the cursor is always restored.
    ''' </summary>
    Private Sub doSearch(ByVal First As Boolean, _
                         Optional ByVal Interactive As Boolean = True)
        Dim FilterEndResShown As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim DokGruppe As DokGruppenTypes
            For Each DokGruppe In VisibleDoks()
                Dim DV As DataView = DataView(DokGruppe)

                Dim beg As Integer = 0
                ' The match view is rebuilt for a first search, when none exists, or when it
                ' belongs to another table. Rebuilding also makes that group current, which
                ' switches the tab through ChangeTabPage.
                If First OrElse SearchDataView Is Nothing OrElse SearchDataView.Table IsNot DV.Table Then
                    Dim DT As DataTable = Main._ADO_DB(DokGruppe)
                    SearchDataView = New DataView(DT)
                    SearchDataView.RowFilter = _CurrentSearch.RowFilter(DT)
                    CurrentDokGruppe = DokGruppe
                End If
                ' A continuing search in the current group starts at the current row itself, not
                ' after it; the check below skips that row.
                If Not First And DokGruppe = _CurrentDokGruppe Then beg = GetGridsCurrentRowIndex()

                For I As Integer = beg To DV.Count - 1
                    Dim D As DataRow = DV(I).Row
                    Dim JI As Integer = 0
                    Dim Found As Boolean = False
                    While JI < SearchDataView.Count And Not Found
                        If (D Is SearchDataView(JI).Row) Then Found = True
                        JI += 1
                    End While
                    If Found Then
                        ' Example: current row 7, with matches at rows 7 and 12. Row 7 is not
                        ' after the current row, so First becomes True, and row 12 is then taken
                        ' as the next match.
                        If First Or (DokGruppe = _CurrentDokGruppe And I > GetGridsCurrentRowIndex()) Then
                            If _CurrentDokGruppe <> DokGruppe Then _CurrentDokGruppe = DokGruppe
                            EntMarkiereZeile(GetGridsCurrentRowIndex())
                            SetGridsCurrentRowIndex(I)
                            MarkiereZeile(I)
                            Exit Sub
                        Else
                            First = True
                        End If
                    End If
                Next
                ' At the end of each group without a match, an interactive search asks once
                ' whether to go on to the other pages; No ends the search without any further
                ' message.
                If Interactive And Not FilterEndResShown Then
                    Dim res As MsgBoxResult = MsgBox(Main.trans.late(115, "Keine weiteren Objekte gefunden. Soll die Suche auf den nächsten Seiten fortgesetzt werden?"), MsgBoxStyle.YesNo, Main.trans.late(116, "Suche"))
                    If res = MsgBoxResult.No Then Exit Sub
                    FilterEndResShown = True
                End If
            Next

        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' Reached only when every group has been searched; which text is shown depends on the
        ' First flag as it stands at that point.
        If First Then
            MsgBox(Main.trans.late(117, "Keine Objekte gefunden"), _
             MsgBoxStyle.Information, Main.trans.late(116, "Suche"))
        Else
            MsgBox(Main.trans.late(118, "Keine weiteren Objekte gefunden"), _
             MsgBoxStyle.Information, Main.trans.late(116, "Suche"))
        End If
    End Sub

    ''' <summary>
    ''' Lists the shown groups from the current one to Special3, then from the zero value up to the
    ''' group before the current one. For example, with the current group at value 2, Special3 at
    ''' value 5 and all pages shown, the order is 2, 3, 4, 5, 0, 1; hidden special pages are left
    ''' out.
    ''' </summary>
    Private Function VisibleDoks() As Generic.List(Of DokGruppenTypes)
        VisibleDoks = New Generic.List(Of DokGruppenTypes)
        For I As DokGruppenTypes = _CurrentDokGruppe To DokGruppenTypes.Special3
            If TabCtrl.TabPages.Contains(TabPages(I)) Then
                VisibleDoks.Add(I)
            End If
        Next
        For J As DokGruppenTypes = 0 To _CurrentDokGruppe
            If J <> _CurrentDokGruppe Then
                If TabCtrl.TabPages.Contains(TabPages(J)) Then
                    VisibleDoks.Add(J)
                End If
            End If
        Next
    End Function
#End Region

#Region "filtern"
    ''' <summary>
    ''' The active filter, or Nothing. ChangeTabPage reapplies it to whichever group becomes
    ''' current.
    ''' </summary>
    Private _CurrentFilter As Filter
    ''' <summary>
    ''' Records who started the last filter, and is updated even when the filter itself is
    ''' unchanged. Grid_CellFormatting checks whether it is a UsageFilter.
    ''' </summary>
    Private _Sender As Object

    ''' <summary>
    ''' Passing the filter that is already active only updates the sender. Passing Nothing reaches
    ''' filterStop through doFilter.
    ''' </summary>
    Friend Sub filterStart(ByVal Sender As Object, ByVal Value As Filter)
        _Sender = Sender
        If _CurrentFilter Is Value Then Exit Sub
        searchStop()
        _CurrentFilter = Value
        doFilter(Sender)
        RaiseEvent CurrentFilterChanged(Sender, _CurrentFilter)
    End Sub

    ''' <summary>
    ''' The local oldRow is a DataRow and hides the grid-row field of the same name. Only the
    ''' current group's RowFilter is cleared; other groups' views keep theirs until ChangeTabPage
    ''' reapplies the filter state on a switch.
    ''' </summary>
    Friend Sub filterStop(ByVal Sender As Object)
        Dim oldRow As DataRow = DataViewsCurrentRow
        _CurrentFilter = Nothing
        Splitter1.Visible = False
        FilterPanel.Visible = False
        Grids(_CurrentDokGruppe).BackgroundColor = SystemColors.Window
        DataView(_CurrentDokGruppe).RowFilter = ""

        If oldRow IsNot DataViewsCurrentRow Then
            If TrySetSelectedRow(oldRow) Then RaiseEvent SelectedRowChanged(Me, oldRow)
        End If
        ' Reports the count of the now unfiltered view as the status text.
        RaiseEvent DisplayStatusMessage(Me, "" & CStr(DataView(_CurrentDokGruppe).Count) & Main.trans.late(109, " Objekt(e)"))
        RaiseEvent CurrentFilterChanged(Sender, _CurrentFilter)
    End Sub

    ''' <summary>
    ''' Builds the RowFilter expression from the filter against the current table and applies it. If
    ''' building or applying throws, for example because of an invalid expression, the error is
    ''' shown with the expression text and filtering stops. SelectedRowChanged is raised at the end
    ''' even if the row did not change.
    ''' </summary>
    Private Sub doFilter(ByVal Sender As Object)
        If _CurrentFilter Is Nothing Then
            filterStop(Sender)
        Else
            'Aktuell selektierte Datarow merken..
            Dim oldRow As DataRow = DataViewsCurrentRow
            Dim currentFilterStr As String = ""
            Try
                currentFilterStr = _CurrentFilter.RowFilter(DataView(_CurrentDokGruppe).Table)
                DataView(_CurrentDokGruppe).RowFilter = currentFilterStr
                If oldRow IsNot DataViewsCurrentRow Then
                    'wenn wir es trotzdem finden, selektieren, sonst null (sollte
                    'eigentlich nie vorkommen? Wenn immer alle Zeilen auch diesem Filter entsprechen müssen.
                    If TrySetSelectedRow(oldRow) Then RaiseEvent SelectedRowChanged(Me, oldRow)
                End If
            Catch ex As Exception
                ExceptionBox(Main.trans.late(110, "Fehler beim Anwenden des Filters.") & currentFilterStr, ex)
                filterStop(Sender)
                Exit Sub
            End Try

            ' The Info colours mark a filtered grid; Grid_CellFormatting copies the grid
            ' background into each cell.
            Grids(_CurrentDokGruppe).BackgroundColor = SystemColors.Info
            Grids(_CurrentDokGruppe).ForeColor = SystemColors.InfoText
            Splitter1.Visible = True
            FilterPanel.Visible = True
            ' Without a table, no counts are available, so a fixed message replaces the "x of y"
            ' status.
            If Not DataView(_CurrentDokGruppe).Table Is Nothing Then
                lblFilterDescr.Text = Main.trans.late(111, "Beschreibung: ") & _CurrentFilter.Description
                RaiseEvent DisplayStatusMessage(Me, "" & CStr(DataView(_CurrentDokGruppe).Count) & Main.trans.late(112, " von ") & CStr(DataView(_CurrentDokGruppe).Table.Rows.Count) & Main.trans.late(113, " Objekt(e) sichtbar"))
            Else
                lblFilterDescr.Text = ""
                RaiseEvent DisplayStatusMessage(Me, Main.trans.late(114, "Keine Objekte vorhanden"))
            End If
            RaiseEvent SelectedRowChanged(Me, DataViewsCurrentRow)
        End If
    End Sub


#End Region

#Region "Columns"

    ''' <summary>
    ''' Rebuilds a grid's columns from the DocColumns configuration in its order, keeping only
    ''' visible entries. Sorting is programmatic, so header clicks only take effect through
    ''' Grid_CheckSort.
    ''' </summary>
    Private Sub InitColumns(ByVal Grid As DataGridView)
        Grid.Columns.Clear()
        Dim D() As ColumnConfig = CType(Main.Config.AsObject(ConfigItem.DocColumns), ColumnConfig())
        For Each C As ColumnConfig In D
            If C.Visible Then
                Dim Column As DataGridViewColumn = ColumnStyleFromConfig(C)
                Column.SortMode = DataGridViewColumnSortMode.Programmatic
                Grid.Columns.Add(Column)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Set by DataGrid_HeaderWidthChanged while it writes widths back, so ConfigChanged does not
    ''' rebuild the columns.
    ''' </summary>
    Dim _UpdatingDocColumns As Boolean = False

    ''' <summary>
    ''' Applies to every grid, bound or not; a grid that had no data source gets Nothing back.
    ''' </summary>
    Private Sub ReinitColumns()
        For Each G As DataGridView In Grids.Values
            ' A bound grid takes no new columns under Mono: it is unbound and bound again.
            Dim Source As Object = G.DataSource
            G.DataSource = Nothing
            InitColumns(G)
            G.DataSource = Source
        Next
    End Sub

    ''' <summary>
    ''' An image column is chosen when an image list exists for the field and the format is "icon",
    ''' in any case; its Tag carries the ImageList that Grid_CellFormatting draws from. NVarChar,
    ''' Int, Float and DateTime get text columns. Bit gets a check box without a format, and
    ''' otherwise a text column tagged with the type. Any other type yields Nothing.
    ''' </summary>
    Private Function ColumnStyleFromConfig(ByVal C As ColumnConfig) As DataGridViewColumn
        If Main.imgs.ImageLists.ContainsKey(C.DBFieldID) And C.CellStyleFormat.ToLower.Equals("icon") Then
            Dim I As New DataGridViewImageColumn
            I.Tag = Main.imgs.ImageLists(C.DBFieldID)
            I.ImageLayout = DataGridViewImageCellLayout.Zoom
            ColumnStyleFromConfig = I
        ElseIf C.Type = SqlDbType.NVarChar Then
            ColumnStyleFromConfig = New DataGridViewTextBoxColumn()
        ElseIf C.Type = SqlDbType.Int Then
            ColumnStyleFromConfig = New DataGridViewTextBoxColumn()
        ElseIf C.Type = SqlDbType.Float Then
            ColumnStyleFromConfig = New DataGridViewTextBoxColumn()
        ElseIf C.Type = SqlDbType.DateTime Then
            ColumnStyleFromConfig = New DataGridViewTextBoxColumn()
        ElseIf C.Type = SqlDbType.Bit Then
            If C.CellStyleFormat.Length = 0 Then
                ColumnStyleFromConfig = New DataGridViewCheckBoxColumn
            Else
                ColumnStyleFromConfig = New DataGridViewTextBoxColumn
                ColumnStyleFromConfig.Tag = C.Type
            End If
        Else
            ColumnStyleFromConfig = Nothing
        End If

        If Not ColumnStyleFromConfig Is Nothing Then
            ColumnStyleFromConfig.DefaultCellStyle = ColumnStyleFromConfig.InheritedStyle
            If C.Type = SqlDbType.Bit Then
                ColumnStyleFromConfig.DefaultCellStyle.FormatProvider = New FastFinderCommons.BoolFormatProvider(Main.trans.late(990, "Wahr"), Main.trans.late(991, "Falsch"))
                ' For Bit the format is wrapped as a composite format for String.Format in
                ' Grid_CellFormatting: "Ja/Nein" becomes "{0:Ja/Nein}", and the BoolFormatProvider
                ' receives "Ja/Nein".
                ColumnStyleFromConfig.DefaultCellStyle.Format = String.Format("{{0:{0}}}", C.CellStyleFormat)

            Else
                ColumnStyleFromConfig.DefaultCellStyle.Format = C.CellStyleFormat
            End If

            ' Columns bind by database field name, which isCellChangeable, Grid_CheckSort and
            ' Grid_CellClick also compare against.
            ColumnStyleFromConfig.DataPropertyName = DFN(C.DBFieldID)
            ColumnStyleFromConfig.HeaderText = C.UserFriendlyName
            ColumnStyleFromConfig.Visible = C.Visible
            ColumnStyleFromConfig.Width = C.Width
        End If
    End Function

#End Region

#Region "rowselection"
    ''' <summary>
    ''' Contains only fully selected rows, in the grid's SelectedRows order; in cell-selection mode
    ''' this is often empty.
    ''' </summary>
    Friend ReadOnly Property SelectedRows() As List(Of DataRow)
        Get
            SelectedRows = New List(Of DataRow)
            For Each R As DataGridViewRow In Grids(_CurrentDokGruppe).SelectedRows
                SelectedRows.Add(CType(R.DataBoundItem, DataRowView).Row)
            Next
        End Get
    End Property

    ''' <summary>
    ''' After an edit, the new value is copied into every other selected cell whose column is
    ''' changeable. Each cell is deselected before it is assigned, so the CellValueChanged raised
    ''' again by that assignment sees fewer selected cells.
    ''' </summary>
    Private Sub Grid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim currentGrid As DataGridView = CType(sender, DataGridView)
        Dim newValue As Object = currentGrid.CurrentCell.Value
        If currentGrid.SelectedCells.Count > 1 Then
            For Each tmpCell As DataGridViewCell In currentGrid.SelectedCells
                If Not tmpCell Is currentGrid.CurrentCell Then
                    If isCellChangeable(currentGrid, tmpCell.ColumnIndex) Then
                        tmpCell.Selected = False
                        tmpCell.Value = newValue
                    End If
                End If
            Next
        End If

        RaiseEvent SelectedRowChanged(Me, DataViewsCurrentRow)
    End Sub

    ''' <summary>
    ''' Changeable columns enter edit mode immediately with all their text selected; on a read-only
    ''' grid BeginEdit does not start editing.
    ''' </summary>
    Private Sub Grid_CellEnter(ByVal sender As Object, _
           ByVal e As DataGridViewCellEventArgs)

        Dim currentGrid As DataGridView = CType(sender, DataGridView)

        If isCellChangeable(currentGrid, e.ColumnIndex) Then
            currentGrid.BeginEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' Works as a block list by DataPropertyName: the listed fields are never editable and every
    ''' other column is. The Case values are computed through DFN on each call.
    ''' </summary>
    Private Function isCellChangeable(ByVal grid As DataGridView, ByVal ColumnIndex As Integer) As Boolean
        'Wenn ich in den Propertys das changeable Attribut hätte, würde alles einfacher sein...
        Dim columnName As String = grid.Columns.Item(ColumnIndex).DataPropertyName
        Select Case columnName
            Case DFN(DatabaseFieldName.AUDate), _
                 DFN(DatabaseFieldName.Filename), _
                 DFN(DatabaseFieldName.Dok_Creationtim), _
                 DFN(DatabaseFieldName.File_Status), _
                 DFN(DatabaseFieldName.Dok_Customer), _
                 DFN(DatabaseFieldName.Dok_orderid), _
                 DFN(DatabaseFieldName.Dok_storagedate), _
                 DFN(DatabaseFieldName.Dok_status), _
                 DFN(DatabaseFieldName.TransID), _
                 DFN(DatabaseFieldName.Dok_ContainsExternalPrt), _
                 DFN(DatabaseFieldName.Dok_Modifiedtim), _
                 DFN(DatabaseFieldName.Dok_TypeFile), _
                 DFN(DatabaseFieldName.Dok_PaintingColor), _
                 DFN(DatabaseFieldName.Dok_PaintingStatus), _
                 DFN(DatabaseFieldName.Dok_PaintingWho), _
                 DFN(DatabaseFieldName.Dok_Pdm_Verknpfung), _
                 DFN(DatabaseFieldName.Dok_DocReplacement), _
                 DFN(DatabaseFieldName.Dok_series_number), _
                 DFN(DatabaseFieldName.Dok_Work_Status), _
                 DFN(DatabaseFieldName.Dok_Instockwhere), _
                 DFN(DatabaseFieldName.Filepath), _
                 DFN(DatabaseFieldName.Dok_Last_io_user), _
                 DFN(DatabaseFieldName.Dok_Path), _
                 DFN(DatabaseFieldName.Dok_CreationDat), _
                 DFN(DatabaseFieldName.Dok_ModifiedDat), _
                 DFN(DatabaseFieldName.Dok_Iswhere), _
                 DFN(DatabaseFieldName.Dok_LastOpen)
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Discards the invalid edit and shows the stored value again. Because a handler is attached,
    ''' the grid does not show its default error dialog.
    ''' </summary>
    Private Sub Grid_DataError(ByVal sender As Object, _
           ByVal e As DataGridViewDataErrorEventArgs)
        Dim currentGrid As DataGridView
        currentGrid = CType(sender, DataGridView)

        currentGrid.CancelEdit()
        currentGrid.RefreshEdit()
    End Sub

    ''' <summary>
    ''' Acts only on text-style Bit columns, whose format is "{0:true/false}" as built by
    ''' ColumnStyleFromConfig.
    ''' </summary>
    Private Sub Grid_CellParsing(ByVal sender As Object, _
           ByVal e As DataGridViewCellParsingEventArgs)

        If e.InheritedCellStyle.FormatProvider.GetType Is GetType(FastFinderCommons.BoolFormatProvider) Then
            Dim fStr As String = e.InheritedCellStyle.Format
            If fStr.IndexOf("/") >= 0 Then
                Dim Parts() As String = fStr.Split(CChar("/"))
                Dim F As String = Parts(0)
                Dim T As String = Parts(1)
                ' For "{0:Ja/Nein}" the parts are "{0:Ja" and "Nein}", so the true text starts at
                ' position 3 and the false text at position 0. Entering "Ja" gives True and "Nein"
                ' gives False; any other input is left for the grid's own parsing.
                If F.IndexOf(e.Value.ToString) = 3 Then
                    e.Value = CObj(True)
                    e.ParsingApplied = True
                ElseIf T.IndexOf(e.Value.ToString) = 0 Then
                    e.Value = CObj(False)
                    e.ParsingApplied = True
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Restarts the timer on each new current row, so moving quickly through several rows raises
    ''' SelectedRowChanged only once, after a pause. Staying in the same row by moving between its
    ''' cells is ignored.
    ''' </summary>
    Private Sub Grid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim currentGrid As DataGridView = CType(sender, DataGridView)

        If currentGrid.CurrentRow Is oldRow Then Exit Sub
        'Bei jedem CellEnter wird der Timer "zurückgesetzt", d.h. erst nach einer kurzen Phase
        'ohne Cellenter wird der Changedevent ausgeführt.
        oldRow = currentGrid.CurrentRow

        If RowSelectionDelayTimer.Enabled Then RowSelectionDelayTimer.Enabled = False
        RowSelectionDelayTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' The last grid row seen by Grid_CurrentCellChanged; ChangeTabPage clears it.
    ''' </summary>
    Dim oldRow As DataGridViewRow = Nothing
    ''' <summary>
    ''' Updated on each timer tick with whether the current grid held the focus when the row change
    ''' was reported.
    ''' </summary>
    Friend Property containingFocus() As Boolean
        Get
            Return _containingFocus
        End Get
        Set(ByVal Value As Boolean)
            _containingFocus = Value
        End Set
    End Property
    Dim _containingFocus As Boolean = True

    ''' <summary>
    ''' Write-only; True focuses the current grid and False does nothing.
    ''' </summary>
    Friend WriteOnly Property setFocus() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then Grids(_CurrentDokGruppe).Focus()
        End Set
    End Property


    ''' <summary>
    ''' Stopping the timer first makes each series of row changes report exactly once.
    ''' </summary>
    Private Sub SelectionTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RowSelectionDelayTimer.Tick
        'Zeit zwischen DataChanged und Record laden
        RowSelectionDelayTimer.Enabled = False
        _containingFocus = Grids(_CurrentDokGruppe).ContainsFocus
        RaiseEvent SelectedRowChanged(Me, DataViewsCurrentRow)
    End Sub

    ''' <summary>
    ''' The event arguments are MouseEventArgs only for mouse double-clicks. If the cast fails, the
    ''' click counts as outside the header. Clicks at or above the header height open nothing.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim curDataGridView As DataGridView = CType(sender, DataGridView)
        'DoubleClicks direkt in den Headerzeilen sollen keine Cellevents triggern
        Dim outsideHeader As Boolean
        Try
            outsideHeader = CType(e, MouseEventArgs).Location.Y > curDataGridView.ColumnHeadersHeight
        Catch ex As Exception
            outsideHeader = True
        End Try
        If outsideHeader AndAlso Not DataViewsCurrentRow Is Nothing Then SolidEdge.Open(DataViewsCurrentRow)
    End Sub

    ''' <summary>
    ''' Enter opens the current row's document and is marked handled, so the grid does not also move
    ''' to the next row. The Alt state is recorded for Grid_CellClick.
    ''' </summary>
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            If Not DataViewsCurrentRow Is Nothing Then
                SolidEdge.Open(DataViewsCurrentRow)
                e.Handled = True
            End If
        End If
        AltPressed = e.Alt
    End Sub

    Private Sub Grid_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        AltPressed = False
    End Sub

    ''' <summary>
    ''' Copies the clicked cell's text to the clipboard. The Filepath column yields the directory
    ''' and the Filename column the name without extension, so "C:\a\b.par" gives "C:\a" and "b.par"
    ''' gives "b"; with Alt held, the full text is copied. On any exception the raw value is copied
    ''' instead.
    ''' </summary>
    Private Sub Grid_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim curDataGridView As DataGridView = CType(sender, DataGridView)
        Dim currentText As String = ""
        Try
            currentText = curDataGridView.CurrentCell.Value.ToString()
            If curDataGridView.CurrentCell.OwningColumn.DataPropertyName.Equals(DFN(DatabaseFieldName.Filepath)) Then
                If Not AltPressed Then currentText = IO.Path.GetDirectoryName(currentText)
            End If

            If curDataGridView.CurrentCell.OwningColumn.DataPropertyName.Equals(DFN(DatabaseFieldName.Filename)) Then
                If Not AltPressed Then currentText = IO.Path.GetFileNameWithoutExtension(currentText)
            End If

            System.Windows.Forms.Clipboard.SetDataObject(currentText)
        Catch ex As Exception
            System.Windows.Forms.Clipboard.SetDataObject(curDataGridView.CurrentCell.Value)
        End Try
        AltPressed = False
    End Sub

#End Region

#Region "columnHeaders"
    ''' <summary>
    ''' Stores the new height in the HeadersHeight array at the current group's index and writes the
    ''' whole array back, so the configuration registers the change.
    ''' </summary>
    Private Sub ColumnHeadersHeightChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim DataGrid As DataGridView = CType(sender, DataGridView)
        Dim HS() As Integer = CType(Main.Config.AsObject(ConfigItem.HeadersHeight), Integer())
        HS(_CurrentDokGruppe) = DataGrid.ColumnHeadersHeight
        Main.Config.AsObject(ConfigItem.HeadersHeight) = HS
    End Sub

    ''' <summary>
    ''' Index of the last clicked header column, shared by all grids; SetGridsCurrentRowIndex places
    ''' the current cell in this column.
    ''' </summary>
    Dim currentColumn As Integer = 0
    ''' <summary>
    ''' Toggles the clicked column: Ascending becomes Descending, and anything else becomes
    ''' Ascending. The Sort is set on the grid's data source, the cached DataView, so it persists
    ''' across tab switches. The previously current row is selected again afterwards.
    ''' </summary>
    Private Sub Grid_CheckSort(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Dim DataGrid As DataGridView = CType(sender, DataGridView)
        Dim DV As DataView = CType(DataGrid.DataSource, DataView)

        Dim R As DataRow = DataViewsCurrentRow
        Dim Column As DataGridViewColumn = DataGrid.Columns(e.ColumnIndex)
        currentColumn = e.ColumnIndex
        Dim geordnetNachDiesem As DataGridViewColumn = Column
        Dim geordnetNachDieserReihenfolge As System.Windows.Forms.SortOrder = Column.HeaderCell.SortGlyphDirection
        If geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Ascending Then
            geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Descending
        Else
            geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Ascending
        End If
        Select Case geordnetNachDiesem.DataPropertyName
            ' Sorting by Dok_Filenn follows the chosen direction for the name, while path and
            ' revision always stay descending.
            Case DFN(DatabaseFieldName.Dok_Filenn)
                If geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Descending Then
                    DV.Sort = DFN(DatabaseFieldName.Dok_Filenn) & " DESC, " & _
                     DFN(DatabaseFieldName.Dok_Path) & " DESC, " & _
                     DFN(DatabaseFieldName.DocRevision) & " DESC"
                Else
                    DV.Sort = DFN(DatabaseFieldName.Dok_Filenn) & " ASC, " & _
                     DFN(DatabaseFieldName.Dok_Path) & " DESC, " & _
                     DFN(DatabaseFieldName.DocRevision) & " DESC"
                End If
            ' Sorting by DocRevision keeps names ascending and applies the chosen direction to
            ' both path and revision.
            Case DFN(DatabaseFieldName.DocRevision)
                If geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Descending Then
                    DV.Sort = DFN(DatabaseFieldName.Dok_Filenn) & " ASC, " & _
                     DFN(DatabaseFieldName.Dok_Path) & " DESC, " & _
                     DFN(DatabaseFieldName.DocRevision) & " DESC"
                Else
                    DV.Sort = DFN(DatabaseFieldName.Dok_Filenn) & " ASC, " & _
                    DFN(DatabaseFieldName.Dok_Path) & " ASC, " & _
                    DFN(DatabaseFieldName.DocRevision) & " ASC"
                End If
            Case Else
                If geordnetNachDieserReihenfolge = System.Windows.Forms.SortOrder.Descending Then
                    DV.Sort = Column.DataPropertyName & " DESC"
                Else
                    DV.Sort = Column.DataPropertyName & " ASC"
                End If
        End Select
        Column.HeaderCell.SortGlyphDirection = geordnetNachDieserReihenfolge
        SelectRow(R)
    End Sub

    ''' <summary>
    ''' Copies the new width into the first DocColumns entry with the same field and writes the
    ''' array back only when the width actually changed. The change event is suspended and
    ''' _UpdatingDocColumns is set around the write, so the grids are not rebuilt while the user is
    ''' dragging.
    ''' </summary>
    Private Sub DataGrid_HeaderWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        Dim I As DataGridViewColumn = e.Column

        Dim C() As ColumnConfig = CType(Main.Config.AsObject(ConfigItem.DocColumns), ColumnConfig())
        Dim NeedsToUpdateDocCols As Boolean = False
        For J As Integer = 0 To C.Length - 1
            If DFN(C(J).DBFieldID) = I.DataPropertyName Then
                If Not C(J).Width = I.Width Then
                    C(J).Width = I.Width
                    NeedsToUpdateDocCols = True
                    C(J) = C(J)
                End If
                Exit For
            End If
        Next
        If NeedsToUpdateDocCols Then
            _UpdatingDocColumns = True
            Try
                Main.Config.disableConfigChangedEvent()
                Main.Config.AsObject(ConfigItem.DocColumns) = C
                Main.Config.enableConfigChangedEvent()
            Finally
                _UpdatingDocColumns = False
            End Try
        End If
    End Sub
#End Region

#Region "dataformatting"

    ''' <summary>
    ''' Runs for every cell. The background follows the grid background, which is Info while
    ''' filtered. The usage check below runs once per row index and is reused for that row's other
    ''' cells through checkedRow.
    ''' </summary>
    Private Sub Grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        Dim currentGrid As DataGridView = CType(sender, DataGridView)
        e.CellStyle.BackColor = currentGrid.BackgroundColor

        If checkedRow <> e.RowIndex Then
            isSetVerbauteRevision = False
            If Not _Sender Is Nothing Then
                ' Applies only when the last filter came from a UsageFilter and is exactly a
                ' FilterCombinator. Its first sub-filter, taken as a FilterIn, supplies the list
                ' of strings matched against the row's Dok_Last_io_user text.
                If _Sender.GetType Is GetType(UsageFilter) Then
                    If Not _CurrentFilter Is Nothing Then
                        If _CurrentFilter.GetType Is GetType(FilterCombinator) Then
                            checkedRow = e.RowIndex

                            Dim Row() As DataGridViewRow = {currentGrid.Rows(e.RowIndex)}
                            Dim rowView As DataRowView
                            rowView = CType(Row(0).DataBoundItem, DataRowView)
                            Dim myRow As DataRow = rowView.Row
                            Dim CurrentFileName As String = myRow(DFN(DatabaseFieldName.Dok_Last_io_user)).ToString()

                            Dim FI As FilterIn
                            Dim FC As FilterCombinator
                            Dim R As Generic.List(Of String)
                            FC = CType(_CurrentFilter, FilterCombinator)

                            FI = CType(FC.Filters(0), FilterIn)
                            R = FI.Filters
                            isSetVerbauteRevision = True
                            isVerbauteRevision = R.Contains(CurrentFileName)
                        End If
                    End If
                End If
            End If
        End If

        ' Rows whose value is not in that list are drawn in LightSeaGreen.
        If isSetVerbauteRevision Then
            If Not isVerbauteRevision Then
                e.CellStyle.ForeColor = Color.LightSeaGreen
            End If
        End If
        ' RevisionsShowUnseeable decides how older revisions appear: 0 hides the row unless it is
        ' selected, 1 greys its text, and 2 leaves it unchanged. LightSalmon then marks older rows
        ' whose value is in the usage list.
        IsOlder = IsOlderRevision(currentGrid, e.RowIndex)
        If IsOlder Then

            Select Case Main.Config.AsInteger(ConfigItem.RevisionsShowUnseeable)
                Case 0
                    If Not currentGrid.Rows(e.RowIndex).Selected Then
                        currentGrid.Rows(e.RowIndex).Visible = False
                    End If
                Case 1
                    e.CellStyle.ForeColor = SystemColors.GrayText
                Case 2
            End Select
            If isSetVerbauteRevision Then
                If isVerbauteRevision Then
                    e.CellStyle.ForeColor = Color.LightSalmon
                End If
            End If
        End If
        ' The field text is used as the image key in the column's ImageList; any text starting
        ' with "-" uses key "0".
        If currentGrid.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewImageColumn) Then
            Dim I As DataGridViewImageColumn = CType(currentGrid.Columns(e.ColumnIndex), DataGridViewImageColumn)
            If Not I.Tag Is Nothing Then
                Dim Row() As DataGridViewRow = {currentGrid.Rows(e.RowIndex)}
                Dim rowView As DataRowView
                rowView = CType(Row(0).DataBoundItem, DataRowView)
                Dim myRow As DataRow = rowView.Row
                Dim Name As String = myRow(currentGrid.Columns(e.ColumnIndex).DataPropertyName).ToString
                If Name.StartsWith("-") Then Name = "0"
                e.Value = CType(I.Tag, ImageList).Images(Name)
            End If
        ElseIf currentGrid.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewTextBoxColumn) Then
            Dim T As DataGridViewTextBoxColumn = CType(currentGrid.Columns(e.ColumnIndex), DataGridViewTextBoxColumn)
            If Not T.Tag Is Nothing Then
                Dim Row() As DataGridViewRow = {currentGrid.Rows(e.RowIndex)}
                Dim rowView As DataRowView
                rowView = CType(Row(0).DataBoundItem, DataRowView)
                Dim myRow As DataRow = rowView.Row
                Dim Value As Object = myRow(currentGrid.Columns(e.ColumnIndex).DataPropertyName)
                e.Value = String.Format(T.DefaultCellStyle.FormatProvider, _
                   T.DefaultCellStyle.Format, Value)
            End If
        End If

    End Sub

    'Zeilenansicht
    Dim checkedRow As Integer = -1
    ''' <summary>
    ''' Per-cell result of IsOlderRevision, kept as a field.
    ''' </summary>
    Dim IsOlder As Boolean
    ''' <summary>
    ''' Set by Grid_KeyDown and cleared by Grid_KeyUp and after each cell click.
    ''' </summary>
    Dim AltPressed As Boolean = False
    ''' <summary>
    ''' Whether the current row's value is in the usage list; valid only while isSetVerbauteRevision
    ''' is True.
    ''' </summary>
    Dim isVerbauteRevision As Boolean
    Dim isSetVerbauteRevision As Boolean = False

    ''' <summary>
    ''' Names that are blank, one character long or "dummy" are never older. Otherwise a row is
    ''' older when a newest revision is known and its own revision text differs, so "B" against
    ''' newest "C" is older.
    ''' </summary>
    Private Function IsOlderRevision(ByVal Grid As DataGridView, ByVal RowIndex As Integer) As Boolean
        Dim row() As DataGridViewRow = {Grid.Rows(RowIndex)}
        Dim rowView As DataRowView = CType(row(0).DataBoundItem, DataRowView)
        Dim myRow As DataRow = rowView.Row
        Dim CurrentFileName As String = myRow(DFN(DatabaseFieldName.Dok_Filenn)).ToString()
        If CurrentFileName.Trim.Length <= 1 Or CurrentFileName.Equals("dummy") Then Return False
        Dim Rev As String = myRow(DFN(DatabaseFieldName.DocRevision)).ToString()
        Dim NewestRevision As String = GetNewestRevision(myRow)
        Return NewestRevision IsNot Nothing AndAlso Not Rev.Equals(NewestRevision)
    End Function

    ''' <summary>
    ''' Looks in the cache first. Otherwise the last row returned by GetRevisions counts as the
    ''' newest and is cached. An empty result returns Nothing without caching, so that row is
    ''' queried again on every format.
    ''' </summary>
    Private Function GetNewestRevision(ByVal DoksRow As DataRow) As String
        Dim NewestRevision As String = Nothing
        Dim Datei As String = DoksRow(DFN(DatabaseFieldName.Dok_Filenn)).ToString
        Dim Path As String = DoksRow(DFN(DatabaseFieldName.Dok_TypeFile)).ToString

        If NewestRevisionCache.TryGetValue(Path & Datei, NewestRevision) Then
            Return NewestRevision
        End If

        Dim RevisionResult As DataRow() = Main._ADO_DB.GetRevisions(DoksRow)

        If RevisionResult.Length = 0 Then Return Nothing

        Dim Row As DataRow = RevisionResult(RevisionResult.Length - 1)
        NewestRevision = Row(DFN(DatabaseFieldName.DocRevision)).ToString
        NewestRevisionCache.Add(Path & Datei, NewestRevision)
        Return NewestRevision
    End Function
#End Region

    Private Sub _ClearFilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFilter.Click
        filterStop(sender)
        RaiseEvent ClearFilterButton_Click(sender, e)
    End Sub

    Private Sub btnAddBeforeSearchFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBeforeSearchFilter.Click
        RaiseEvent ChangeSearchControls("<"c, _CurrentFilter)
    End Sub

    Private Sub btnReplaceSearchFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceSearchFilter.Click
        RaiseEvent ChangeSearchControls("="c, _CurrentFilter)
    End Sub

    Private Sub btnAddAfterSearchFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAfterSearchFilter.Click
        RaiseEvent ChangeSearchControls(">"c, _CurrentFilter)
    End Sub

    ''' <summary>
    ''' filterStart calls searchStop, so the search panel closes and the current search becomes the
    ''' filter. With no search, the filter is cleared instead.
    ''' </summary>
    Private Sub _UseSearchAsFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseSearchAsFilter.Click
        filterStart(sender, _CurrentSearch)
    End Sub

    Private Sub _Weitersuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeitersuchen.Click
        doSearch(False, True)
    End Sub

    Private Sub btnCloseSearchPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseSearchPanel.Click
        searchStop()
    End Sub

    ''' <summary>
    ''' Asks for a name; Nothing means cancelled. The name is trimmed, and an empty name or "-" is
    ''' rejected. The filter is saved as a non-global favourite owned by the current login, inserted
    ''' at the top of the list, and the list is written back to the configuration.
    ''' </summary>
    Private Sub SaveFilterButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveFilter.Click
        If _CurrentFilter Is Nothing Then Exit Sub
        Dim Message As String = ""
        Dim NewName As String = Utils.Eingabe(Main.trans, Message & Main.trans.late(119, "Geben Sie einen Namen für den Filter ein:"), True, Main.trans.late(120, "Neuer Filterfavorit"), "")
        If NewName Is Nothing Then Exit Sub
        NewName = NewName.Trim
        If NewName.Length = 0 OrElse NewName = "-" Then
            MsgBox(Main.trans.late(121, "Der Name darf weder leer noch '-' sein. " & Main.trans.late(263, "Der Filter wird nicht gespeichert.")), MsgBoxStyle.Critical, Main.trans.late(122, "Eingabefehler"))
            Exit Sub
        End If
        Try
            ' A failure to read, cast or store the list shows an error and skips the confirmation
            ' message.
            Dim Favs As Generic.List(Of Configuration.FilterFavorite) = CType(Main.Config.AsObject(ConfigItem.FilterfavoritesList), Generic.List(Of Configuration.FilterFavorite))
            Dim FF As New FastFinderCommons.Configuration.FilterFavorite
            With FF
                .Name = NewName
                .[Global] = False
                .Filter = _CurrentFilter
                .Owner = Main.GlobalDLM.LoginName
            End With
            Favs.Insert(0, FF)
            Main.Config.AsObject(ConfigItem.FilterfavoritesList) = Favs
        Catch ex As Exception
            ExceptionBox(Main.trans.late(123, "Fehler beim Speichern des Filterfavoriten."), ex)
            Exit Sub
        End Try
        MsgBox(String.Format(Main.trans.late(124, "Der Filter wurde unter dem Namen '{0}' gespeichert."), NewName), MsgBoxStyle.Information, Main.trans.late(125, "Filter gespeichert"))

    End Sub

End Class
