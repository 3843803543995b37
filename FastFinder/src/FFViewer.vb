Imports FastFinder
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports WeifenLuo.WinFormsUI.Docking

Namespace Global

    ''' <summary>
    ''' The main window: the menu band, and in a dock panel the document list (MainViewForm), the
    ''' search, folder and category filters, the usage tree and the detail panes. It creates the
    ''' data layer (Main.GlobalDLM, Main._ADO_DB) and passes the events of the panes between them.
    ''' </summary>
    Partial Public Class FFViewer
        Inherits Form

        ''' <summary>
        ''' Created in the Load handler over the form's Controls and MainMenuStrip; its skin is set
        ''' before DockPanel takes its DockingTheme, and every ribbon tab and button is added to it
        ''' by CreateMenu.
        ''' </summary>
        Private Menu As MenuModul.Menue
        ''' <summary>
        ''' Hosts every pane of the window, and ShowPane puts a reopened pane back into it.
        ''' </summary>
        Private ReadOnly DockPanel As New DockPanel With {.Dock = DockStyle.Fill, .DocumentStyle = DocumentStyle.DockingWindow}
        ''' <summary>
        ''' Spring makes the label take the strip's free width; its text comes only from the list's
        ''' DisplayStatusMessage event.
        ''' </summary>
        Private ReadOnly StatusLabel As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Private MainViewForm As MainViewForm
        ''' <summary>
        ''' Being WithEvents, its Handles clauses connect when CreatePanes assigns it; it drives the
        ''' details, the filter panes and the search.
        ''' </summary>
        Private WithEvents MainView As MainViewControl
        Private SearchForm As DockContent
        Private WithEvents Search As SearchControl
        Private FolderForm As FolderFilterForm
        Private WithEvents FolderFilter As FolderFilter
        Private KategorienForm As KategorienFilterForm
        Private WithEvents KategorieFilter As KategorieFilter
        ''' <summary>
        ''' Usage is itself a dock pane, so it is shown and docked directly, and its pane later
        ''' takes the detail tabs.
        ''' </summary>
        Private WithEvents Usage As Usage
        Private DetailsForm As DockContent
        ''' <summary>
        ''' Each Display method of the detail views adds one heading here, so ShowDetails clears it
        ''' before they run.
        ''' </summary>
        Private ReadOnly DetailsTree As New DetailsHeadTreeView With {.Dock = DockStyle.Fill}
        Private FileInfos As DetailsBodyFileInfos
        Private Kategories As DetailsBodyKategories
        Private UsingForm As DetailsBodyUsing
        ''' <summary>
        ''' UsedProps and Revisions are taken out of their forms into WithEvents fields only so that
        ''' their SetCurrentDocument events reach this window.
        ''' </summary>
        Private WithEvents UsedProps As UsedPropsView
        Private RevisionsForm As DetailsBodyRevisions
        Private WithEvents Revisions As RevisionsView
        ''' <summary>
        ''' The same object as Main._ADO_DB; assigning it here connects the istVeraltet and
        ''' neuGeladen handlers.
        ''' </summary>
        Private WithEvents ADO As ADO_DB
        Private MultiFieldsForm As DockContent
        ''' <summary>
        ''' CopyButtons holds Copy, New revision and New project in that order; only
        ''' Usage_XableKopie relies on that order.
        ''' </summary>
        Private FavoritesButton, CopyButtons() As MenuModul.MenueItem
        ''' <summary>
        ''' Its items are rebuilt on every opening from the current document's file type.
        ''' </summary>
        Private WithEvents ContextMenu As New ContextMenuStrip
        ''' <summary>The filter the list shows, Nothing for none.</summary>
        Private CurrentFilter As Filter

        ''' <summary>
        ''' Connects to the server of the registry (asking for one when none is chosen) and loads the
        ''' settings, so that Main.g finds the licence in them. Without a connection
        ''' GlobalDLM.ServerName stays Nothing.
        ''' </summary>
        Public Sub New()
            Text = "FFViewer"
            Size = New Size(1200, 800)
            StartPosition = FormStartPosition.CenterScreen
            ' An empty or missing name counts as no choice, so the user is asked for a server.
            Dim Server As String = SQLServerNameOfRegistry
            If String.IsNullOrEmpty(Server) Then
                Server = InputServerName(Nothing, Main.trans, "")
                ' Only a name that was actually entered is written back, so a cancelled input asks
                ' again at the next start.
                If Server IsNot Nothing Then SQLServerNameOfRegistry = Server
            End If
            ' GlobalDLM exists even without a server; only its ServerName is left unset, which is
            ' how a missing connection shows later.
            Main.GlobalDLM = New DLM()
            If String.IsNullOrEmpty(Server) Then Return
            Try
                ' The settings are read through a separate DLM on the chosen server; if this
                ' throws, ServerName, language and title stay as they were and the window still
                ' opens.
                Main.Config.Load(New DLM(Server))
                Main.GlobalDLM.ServerName = Server
                ' An empty language setting keeps the current language; every text looked up
                ' afterwards, including all pane and menu titles, uses the new one.
                If Main.Config.AsString(ConfigItem.Language).Length > 0 Then Main.trans.Language = Main.Config.AsString(ConfigItem.Language)
                Text = "FFViewer - " & Server
            Catch ex As Exception
                Utils.ExceptionBox(Main.trans.late(93, "Keine Verbindung zur Datenbank"), ex)
            End Try
        End Sub

        Private Sub FFViewer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The splash stays up while the documents and all panes are built; the Finally hides
            ' it even when a step throws.
            Splash.ShowSplash(Main.trans.late(6, "Die Dokumente werden geladen..."))
            Try
                ' The data layer is set in Main and in the WithEvents field before it initialises,
                ' so events it raises meanwhile already arrive here while MainView is still
                ' Nothing.
                Main._ADO_DB = New ADO_DB
                ADO = Main._ADO_DB
                ADO.InitADO_DB()
                Controls.Add(DockPanel)
                Dim Status As New StatusStrip
                Status.Items.Add(StatusLabel)
                Controls.Add(Status)
                ' The status strip is added after the dock panel, so the menu is built only once
                ' both are among the form's controls.
                Menu = New MenuModul.Menue(Controls, MainMenuStrip)
                Menu.setSkin(2, False, SystemColors.Control)
                DockPanel.Theme = Menu.DockingTheme
                ' The panes must exist before the menu: the window buttons read each pane's Text,
                ' and the Save button binds to the ADO object that exists at that moment.
                CreatePanes()
                CreateMenu()
                Menu.ShowRibbon()
            Finally
                Splash.HideSplash()
            End Try
        End Sub

        Private Sub FFViewer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
            ' Without a data layer nothing is asked and the settings are not saved either.
            If ADO Is Nothing Then Return
            If ADO.ds.HasChanges Then
                ' Yes saves and closes, No drops the changes and closes; in both cases the
                ' settings are saved next. Cancel keeps the window open and skips saving the
                ' settings.
                Select Case MsgBox(Main.trans.late(7, "Sollen die Änderungen gespeichert werden?"), MsgBoxStyle.YesNoCancel, Text)
                    Case MsgBoxResult.Yes : ADO.SaveChanges()
                    Case MsgBoxResult.Cancel : e.Cancel = True : Return
                End Select
            End If
            Main.Config.Save(Main.GlobalDLM)
        End Sub

        ''' <summary>A closed window takes no further events of the data layer (its watch timer runs on).</summary>
        Private Sub FFViewer_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
            ' Setting a WithEvents field to Nothing detaches its Handles clauses, which is how the
            ' events stop.
            ADO = Nothing
        End Sub

#Region "Panes"
        Private Sub CreatePanes()
            ' The document list cannot be closed and is the only pane left out of the window
            ' buttons.
            MainViewForm = New MainViewForm With {.Text = Main.trans.late(8, "Dokumente"), .CloseButtonVisible = False}
            ' Assigning the WithEvents fields connects the handlers of the list and of the filter
            ' panes.
            MainView = MainViewForm.MainView
            MainView.ContextMenuStrip = ContextMenu
            Search = New SearchControl
            SearchForm = Pane(Main.trans.late(248, "Suchen"), Search)
            ' HideOnClose makes closing only hide the pane, which ShowPane recognises by its
            ' Hidden state.
            FolderForm = New FolderFilterForm With {.Text = Main.trans.late(4, "Verzeichnis"), .HideOnClose = True}
            FolderFilter = FolderForm.FolderFilter1
            KategorienForm = New KategorienFilterForm With {.Text = Main.trans.late(5, "Kategorien"), .HideOnClose = True}
            KategorieFilter = KategorienForm.KategorieFilter
            Usage = New Usage With {.Text = Main.trans.late(58, "Stückliste / Verwendung"), .HideOnClose = True}
            DetailsForm = Pane(Main.trans.late(9, "Details"), DetailsTree)
            FileInfos = New DetailsBodyFileInfos With {.Text = Main.trans.late(51, "Dateiinformationen"), .HideOnClose = True}
            Kategories = New DetailsBodyKategories With {.Text = Main.trans.late(5, "Kategorien"), .HideOnClose = True}
            UsingForm = New DetailsBodyUsing With {.Text = Main.trans.late(53, "Verwendung"), .HideOnClose = True}
            UsedProps = UsingForm.UsedPropsView1
            RevisionsForm = New DetailsBodyRevisions With {.Text = Main.trans.late(338, "Revisionsübersicht"), .HideOnClose = True}
            Revisions = RevisionsForm.RevisionsView1

            ' The list fills the document area; categories dock left, and folder and search become
            ' tabs in the same pane.
            MainViewForm.Show(DockPanel, DockState.Document)
            KategorienForm.Show(DockPanel, DockState.DockLeft)
            FolderForm.Show(KategorienForm.Pane, Nothing)
            SearchForm.Show(KategorienForm.Pane, Nothing)
            DetailsForm.Show(DockPanel, DockState.DockRight)
            ' Usage splits the Details pane at the bottom, and the four detail forms become tabs
            ' in Usage's pane.
            Usage.Show(DetailsForm.Pane, DockAlignment.Bottom, 0.75)
            For Each p As DockContent In {RevisionsForm, UsingForm, Kategories, FileInfos}
                p.Show(Usage.Pane, Nothing)
            Next
            ' Showing a pane activates it, so the list is activated last to end up as the active
            ' pane.
            MainViewForm.Activate()
        End Sub

        ''' <summary>A pane holding Content.</summary>
        Private Function Pane(ByVal Title As String, ByVal Content As Control) As DockContent
            Dim p As New DockContent With {.Text = Title, .HideOnClose = True}
            ' The content fills the whole pane.
            Content.Dock = DockStyle.Fill
            p.Controls.Add(Content)
            Return p
        End Function

        Private Sub ShowPane(ByVal p As DockContent)
            ' Hidden is the state after closing a HideOnClose pane and Unknown that of one never
            ' shown; both are shown again, any other pane is only brought to the front.
            If p.DockState = DockState.Hidden OrElse p.DockState = DockState.Unknown Then p.Show(DockPanel) Else p.Activate()
        End Sub

        ''' <summary>The current document, or Nothing.</summary>
        Private ReadOnly Property CurrentRow As DataRow
            Get
                ' Before CreatePanes has run there is no list and thus no current document.
                If MainView Is Nothing Then Return Nothing
                Return MainView.DataViewsCurrentRow
            End Get
        End Property

        ''' <summary>The selected documents; the current one when no whole row is selected.</summary>
        Private Function SelectedRows() As List(Of DataRow)
            Dim l As List(Of DataRow) = MainView.SelectedRows
            ' With only a current cell and no whole row selected, the list holds that one row;
            ' with neither it stays empty.
            If l.Count = 0 AndAlso CurrentRow IsNot Nothing Then l.Add(CurrentRow)
            Return l
        End Function

        Private Function FileOf(ByVal Row As DataRow) As String
            ' The row's path column with its member name removed.
            Return DLM.RemoveMemberName(Row(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString)
        End Function

        Private Sub ShowDetails(ByVal Row As DataRow)
            ' Each Display adds its own heading only when it gets a row, so for Nothing the tree
            ' stays empty and the panes are only cleared.
            DetailsTree.Nodes.Clear()
            FileInfos.FileInfosView1.Display(Row, DetailsTree)
            Kategories.KatsPropView1.Display(Row, DetailsTree)
            UsedProps.Display(Row, DetailsTree)
            ' The revisions pane is cleared both for no row and when its Display returns False.
            If Row Is Nothing OrElse Not Revisions.Display(Row, DetailsTree) Then Revisions.DisplayNothing()
            ' Usage gets the row even when it is Nothing.
            Usage.CreateFromDataRow = Row
        End Sub
#End Region

#Region "Events of the panes"
        Private Sub MainView_SelectedRowChanged(ByVal sender As Object, ByVal Row As DataRow) Handles MainView.SelectedRowChanged
            ShowDetails(Row)
        End Sub

        Private Sub MainView_TabPageChanged(ByVal value As DokGruppenTypes) Handles MainView.TabPageChanged
            ' A new tab means a new document group, whose table the folder and category filters
            ' then work on.
            FolderFilter.CurrentTable = value
            KategorieFilter.CurrentTable = value
        End Sub

        Private Sub MainView_CurrentFilterChanged(ByVal Sender As Object, ByVal CurrentFilter As Filter) Handles MainView.CurrentFilterChanged
            ' The parameter hides the field of the same name, hence Me.
            Me.CurrentFilter = CurrentFilter
            ' Every filter pane is told of the new filter; only the folder filter is also given
            ' the sender.
            Search.FilterChangedCallback(CurrentFilter)
            FolderFilter.FilterChangedCallback(Sender, CurrentFilter)
            KategorieFilter.FilterChangedCallback(CurrentFilter)
            Usage.FilterChangedCallback(CurrentFilter)
        End Sub

        Private Sub MainView_DisplayStatusMessage(ByVal Sender As Object, ByVal Message As String) Handles MainView.DisplayStatusMessage
            StatusLabel.Text = Message
        End Sub

        Private Sub MainView_ChangeSearchControls(ByVal mode As Char, ByVal Value As Filter) Handles MainView.ChangeSearchControls
            Search.ChangeSearchControls(mode, Value)
            ' The search pane is shown again if it was closed, so the changed controls are
            ' visible.
            ShowPane(SearchForm)
        End Sub

        Private Sub Search_NeedCurrentTable(ByVal Sender As Object, ByRef Table As DataTable) Handles Search.NeedCurrentTable
            ' Answers the search pane through the ByRef parameter with the table of the group
            ' whose tab is open.
            Table = ADO(MainView.CurrentDokGruppe)
        End Sub

        Private Sub Search_DoSearch(ByVal Sender As Object, ByVal Filter As Filter, ByVal IsLive As Boolean) Handles Search.DoSearch
            MainView.searchStart(Sender, Filter, IsLive)
        End Sub

        Private Sub Search_DoSearchNext(ByVal Sender As Object, ByVal Filter As Filter) Handles Search.DoSearchNext
            MainView.searchNext(Sender, Filter)
        End Sub

        Private Sub Filter_Changed(ByVal Sender As Object, ByVal Filter As Filter) Handles Search.FilterChanged, FolderFilter.FilterChanged, KategorieFilter.FilterChanged, Usage.FilterChanged
            ' Whichever pane raised the change is passed on as sender to the list's filterStart.
            MainView.filterStart(Sender, Filter)
        End Sub

        Private Sub SetCurrentDocument(ByVal Row As DataRow) Handles Usage.SetCurrentDocument, Revisions.SetCurrentDocument, UsedProps.SetCurrentDocument
            ' A double click on a document in the parts list, revisions or usage pane moves the
            ' list to that document.
            MainView.SelectRow(Row)
        End Sub

        ''' <summary>A rename planned in the parts list: copy and new revision wait; the new project uses the planned names.</summary>
        Private Sub Usage_XableKopie(ByVal Xable As Boolean) Handles Usage.XableKopie
            ' Only the first two buttons, Copy and New revision, change; New project stays as it
            ' is.
            For Each b As MenuModul.MenueItem In CopyButtons.Take(2)
                b.Enabled = Xable
            Next
        End Sub

        ''' <summary>Another program changed the database: the changes are loaded.</summary>
        Private Sub ADO_istVeraltet(ByVal OldRevision As DateTime, ByVal NewRevision As DateTime) Handles ADO.istVeraltet
            ' The old and new revision times are not used; any change reloads everything.
            UpdateData()
        End Sub

        Private Sub UpdateData()
            ' The list is prepared for the reload before the data layer updates.
            MainView.InitDataReload()
            ADO.Update()
        End Sub

        Private Sub ADO_neuGeladen(ByVal Sender As Object) Handles ADO.neuGeladen
            ' Events during InitADO_DB come before CreatePanes, when there is nothing to refresh
            ' yet.
            If MainView Is Nothing Then Return
            ' The search and the parts list refresh before the list itself.
            Search.DataReloaded()
            Usage.DataReloaded()
            MainView.DataReloaded()
        End Sub
#End Region

#Region "Menu band"
        Private Function Button(ByVal Panel As MenuModul.MenuePanel, ByVal Text As String, ByVal Image As Integer, ByVal Action As Action, Optional ByVal Keys As Keys = Keys.None) As MenuModul.MenueItem
            ' The action is wrapped in Run, and the item is returned so CopyButtons can hold it.
            Return Panel.AddButton(Text, Image, Keys, Sub(s, e) Run(Action))
        End Function

        ''' <summary>Runs a command of the menu; an error is shown, not thrown.</summary>
        Private Sub Run(ByVal Action As Action)
            Try
                ' Any exception of a menu command ends here and is shown in a box titled with the
                ' translated text for "Fehler".
                Action()
            Catch ex As Exception
                Utils.ExceptionBox(Main.trans.late(56, "Fehler"), ex)
            End Try
        End Sub

        ''' <summary>Runs Action with the current document, if there is one.</summary>
        Private Function WithRow(ByVal Action As Action(Of DataRow)) As Action
            ' CurrentRow is read at click time, not when the menu is built; with no current
            ' document the click does nothing and shows nothing.
            Return Sub()
                       If CurrentRow IsNot Nothing Then Action(CurrentRow)
                   End Sub
        End Function

        Private Sub CreateMenu()
            Dim t As MenuModul.MenueTab = Menu.AddTab(Main.trans.late(10, "Start"))
            Dim p As MenuModul.MenuePanel = t.AddPanel(Main.trans.late(26, "Datei"))
            ' The number after the text is the button's image index.
            Button(p, Main.trans.late(11, "Öffnen"), 0, WithRow(AddressOf SolidEdge.Open), Keys.Control Or Keys.O)
            Button(p, Main.trans.late(130, "Einfügen in Baugruppe"), 1, WithRow(AddressOf SolidEdge.PutAssemb))
            Button(p, Main.trans.late(138, "Zeichnung ableiten"), 2, WithRow(Sub(r) SolidEdge.PlaceDrawing(FileOf(r), False)))
            Button(p, Main.trans.late(1025, "Bauteil Kopie einfügen"), 3, WithRow(Sub(r) SolidEdge.placePart(FileOf(r), False)))
            p = t.AddPanel(Main.trans.late(38, "Bearbeiten"))
            ' Toggles the NormalEditGui setting; it does not save or change data itself.
            Button(p, Main.trans.late(38, "Bearbeiten"), 4, Sub() Main.Config.AsBoolean(ConfigItem.NormalEditGui) = Not Main.Config.AsBoolean(ConfigItem.NormalEditGui))
            ' AddressOf binds to the ADO object at this moment, which is why the data layer is
            ' created before the menu.
            Button(p, Main.trans.late(12, "Speichern"), 5, AddressOf ADO.SaveChanges, Keys.Control Or Keys.S)
            Button(p, Main.trans.late(31, "Löschen"), 6, AddressOf DeleteSelected, Keys.Delete)
            Button(p, Main.trans.late(16, "Aktualisieren"), 7, AddressOf UpdateData, Keys.F5)
            p = t.AddPanel(Main.trans.late(17, "Projekt"))
            CopyButtons = {Button(p, Main.trans.late(39, "Kopieren"), 8, WithRow(Sub(r) CopyProject(CopyBom.Possibilities.copyProject, r))),
                           Button(p, Main.trans.late(18, "Neue Revision"), 9, WithRow(Sub(r) CopyProject(CopyBom.Possibilities.reviseProject, r))),
                           Button(p, Main.trans.late(21, "Neues Projekt"), 10, WithRow(Sub(r) CopyProject(CopyBom.Possibilities.newProject, r)))}
            Button(p, Main.trans.late(322, "Aufbau"), 11, WithRow(Sub(r) ShowStructure(r)))
            ' The status label is reused as panel title: "Status: " is trimmed of trailing spaces
            ' and colons to "Status".
            p = t.AddPanel(Main.trans.late(305, "Status: ").TrimEnd(" "c, ":"c))
            Button(p, Main.trans.late(22, "Freigeben"), 12, WithRow(AddressOf Release))
            Button(p, Main.trans.late(23, "Freigabe aufheben"), 13, WithRow(AddressOf UndoRelease))
            Button(p, Main.trans.late(24, "E-Mail an Prüfer"), 14, WithRow(AddressOf MailToChecker))
            p = t.AddPanel(Main.trans.late(25, "Ausgabe"))
            Button(p, Main.trans.late(27, "Export"), 15, AddressOf ExportRows)
            ' The Print4SE dialog takes the rows selected at the time of the click.
            Button(p, Main.trans.late(1196, "Print4SE Druckauftrag"), 16, Sub() Call New CreateP4SETaskFile With {.Daten = SelectedRows()}.ShowDialog())
            Button(p, Main.trans.late(182, "In Solid Edge geöffnete Dokumente"), 17, AddressOf ShowOpenDocs)

            t = Menu.AddTab(Main.trans.late(28, "Filter"))
            p = t.AddPanel(Main.trans.late(28, "Filter"))
            Button(p, Main.trans.late(272, "Filter bearbeiten"), 18, AddressOf EditFilter)
            ' The window passes itself as the sender of the stop.
            Button(p, Main.trans.late(101, "Filter entfernen"), 19, Sub() MainView.filterStop(Me))
            p = t.AddPanel(Main.trans.late(44, "Filterfavoriten"))
            FavoritesButton = p.AddSplitButton(Main.trans.late(29, "Favorit anwenden"), 20)
            ' Its main part has nothing to run of its own: a click on it opens the list too.
            FavoritesButton.RibbonItem.Style = RibbonButtonStyle.DropDown
            ' FavoritesButton must be assigned before the first fill.
            FillFavorites()
            ' The drop-down is refilled whenever the favourites setting, or all settings at once,
            ' change.
            AddHandler Main.Config.ValueChanged, Sub(c, which) If which = ConfigItem.SearchFilterFavorites OrElse which = ConfigItem.AllItems Then FillFavorites()
            Button(p, Main.trans.late(44, "Filterfavoriten"), 21, AddressOf ManageFavorites)
            p = t.AddPanel(Main.trans.late(248, "Suchen"))
            Button(p, Main.trans.late(30, "Mehrfachsuche"), 22, AddressOf MultipleFieldsSearch)
            ' "Benutzerdefiniert:" loses its colon to become "Benutzerdefiniert".
            Button(p, Main.trans.late(243, "Benutzerdefiniert:").TrimEnd(":"c), 23, AddressOf ChooseUserFields)

            t = Menu.AddTab(Main.trans.late(75, "Anzeigen"))
            p = t.AddPanel(Main.trans.late(32, "Fenster"))
            For Each c As DockContent In {SearchForm, FolderForm, KategorienForm, Usage, DetailsForm, FileInfos, Kategories, UsingForm, RevisionsForm}
                ' Each button's lambda captures its own copy of the pane, and all window buttons
                ' share image 24.
                Dim pane As DockContent = c
                Button(p, pane.Text, 24, Sub() ShowPane(pane))
            Next
            p = t.AddPanel(Main.trans.late(33, "Einstellungen"))
            Button(p, Main.trans.late(34, "Spalten einrichten"), 25, AddressOf SetupColumns)
            ' Hiding the ribbon leaves the plain menu; the "-" panel holds the button that brings
            ' the ribbon back.
            Button(p, Main.trans.late(35, "Menü statt Menüband"), 26, Sub() Menu.HideRibbon())
            Dim back As MenuModul.MenuePanel = t.AddPanel("-")
            ' Added directly, not through Button, so this action is not wrapped in Run.
            back.AddButton(Main.trans.late(36, "Menüband statt Menü"), 26, Keys.None, Sub(s, e) Menu.ShowRibbon())
        End Sub
#End Region

#Region "Commands"
        Private Sub DeleteSelected()
            Dim Rows As List(Of DataRow) = SelectedRows()
            Dim Deleted As Boolean = False
            For Each r As DataRow In Rows
                ' The second argument is 2 when several rows go and 1 for a single row. A False
                ' answer stops the loop: with three rows and the second refused, only the first is
                ' deleted.
                If Not ADO.Delete(r, If(Rows.Count > 1, 2, 1)) Then Exit For
                Deleted = True
            Next
            ' The list reloads only when at least one row was deleted.
            If Deleted Then UpdateData()
        End Sub

        Private Sub CopyProject(ByVal todo As CopyBom.Possibilities, ByVal Row As DataRow)
            ' The parts list is handed to the copy only when it shows a structure, that is, has a
            ' top node.
            Dim bom As Usage = If(Usage.TopNode IsNot Nothing, Usage, Nothing)
            Dim g As New CopyBomGui(todo, Row, bom)
            g.ShowDialog()
            If g.SomethingChanged Then
                UpdateData()
                ' After the reload the list moves to the new file, if the copy made one.
                If g.NewFileName.Length > 0 Then MainView.CurrentFileName = g.NewFileName
            End If
        End Sub

        Private Sub ShowStructure(ByVal Row As DataRow)
            ' isBOM is set before the top row is given.
            Dim s As New Struktur With {.isBOM = True}
            s.TopDataRow = Row
            s.ShowDialog()
        End Sub

        ''' <summary>Sets the status of the current document, in the file and in the database.</summary>
        Private Sub SetStatus(ByVal Row As DataRow, ByVal Status As Integer)
            Row(DLM.DFN(DLM.FieldIDs.Status)) = Status
            ' Only a release stamps the release date and user; any other status keeps the earlier
            ' values.
            If Status = SolidEdgeConstants.DocumentStatus.igStatusReleased Then
                Row(DLM.DFN(DLM.FieldIDs.FreigabeAm)) = Now
                Row(DLM.DFN(DLM.FieldIDs.FreigabeVon)) = Main.GlobalDLM.UserName
            End If
            ' The row change is saved at once and the list reloaded.
            ADO.SaveChanges()
            UpdateData()
        End Sub

        Private Sub Release(ByVal Row As DataRow)
            Using f As New FreigabeForm
                ' The chosen status is read while the form is still open, before Using disposes
                ' it.
                If f.ShowDialog() = DialogResult.OK Then SetStatus(Row, f.Status)
            End Using
        End Sub

        Private Sub UndoRelease(ByVal Row As DataRow)
            ' Whether the release may be undone is decided from the document's author.
            If Not ADO.FreigabeAufhebenErlaubnis(Row(DLM.DFN(DLM.FieldIDs.Autor)).ToString) Then
                MsgBox(Main.trans.late(40, "Sie dürfen die Freigabe nicht aufheben."), MsgBoxStyle.Information, Text)
            ElseIf MsgBox(Main.trans.late(41, "Soll die Freigabe aufgehoben werden?"), MsgBoxStyle.YesNo, Text) = MsgBoxResult.Yes Then
                ' Undoing a release sets the status back to Available.
                SetStatus(Row, SolidEdgeConstants.DocumentStatus.igStatusAvailable)
            End If
        End Sub

        ''' <summary>Mails the selected files to a checker (a user of the group Prüfer).</summary>
        Private Sub MailToChecker(ByVal Row As DataRow)
            Dim Checkers As List(Of String) = Main.Config.LoadedUsers.Where(Function(u) u.Length > 0 AndAlso Main.Config.AsInteger(ConfigItem.UserGroup, u) = UserGroup.Pruefer).Select(Function(u) u.Substring(u.LastIndexOf("\"c) + 1)).ToList
            ' The first checker is preselected; the drop-down box also lets a name be typed in.
            Dim Checker As String = InputBox.AuswahlListe(Main.trans, Main.trans.late(42, "Prüfer:"), True, Checkers, ComboBoxStyle.DropDown, Text, Checkers.FirstOrDefault)
            If String.IsNullOrEmpty(Checker) Then Return
            ' All selected files go into the mail, but its subject depends on the status of the
            ' current document only.
            Dim f As New E_Mail(SelectedRows.Select(AddressOf FileOf).ToList, CType(CInt(Row(DLM.DFN(DLM.FieldIDs.Status))), SolidEdgeConstants.DocumentStatus), Checker)
            f.ShowDialog()
        End Sub

        Private Sub ExportRows()
            Dim x As New Export
            x.TemplateFileName = Main.Config.AsString(ConfigItem.cExportTemplatePath)
            ' Without a selection the export gets just the current document, or nothing.
            x.Rows = SelectedRows()
            x.Execute(True)
        End Sub

        Private Sub ShowOpenDocs()
            ' Nothing means no document was picked.
            Dim FileName As String = New ShowOpenDocuments().Execute(Main.GlobalDLM)
            If FileName IsNot Nothing Then
                ' The row is found by the checksum of the file name in the Checksum column; a file
                ' not in the database is ignored.
                Dim r As DataRow = ADO.FindRowByLinkColumn(DLM.Checksum(FileName), DLM.FieldIDs.Checksum)
                If r IsNot Nothing Then MainView.SelectRow(r)
            End If
        End Sub

        ''' <summary>Edits the active filter (or a new one) and applies it.</summary>
        Private Sub EditFilter()
            ' With no active filter the form starts from Nothing, that is, from a new filter.
            Dim f As Filter = CurrentFilter
            Using d As New ComplexFilterForm
                ' The form itself is the sender of the new filter.
                If d.Execute(f, New List(Of String)) Then MainView.filterStart(d, f)
            End Using
        End Sub

        ''' <summary>The favourites, as the search panel and the list's "save as favourite" keep them.</summary>
        Private Property Favorites As List(Of FilterFavorite)
            Get
                ' Reads and writes go straight through the setting, so the change handler refills
                ' the drop-down when it is set.
                Return CType(Main.Config.AsObject(ConfigItem.SearchFilterFavorites), List(Of FilterFavorite))
            End Get
            Set(ByVal value As List(Of FilterFavorite))
                Main.Config.AsObject(ConfigItem.SearchFilterFavorites) = value
            End Set
        End Property

        Private Sub FillFavorites()
            FavoritesButton.ClearDropDown()
            ' The user's own favourites come first, then the public ones of other users.
            For Each f As FilterFavorite In Favorites.Concat(Main.Config.GetPublicFilterFavoritesOfOtherUsers)
                Dim fav As FilterFavorite = f
                ' Each item starts its favourite's filter with the split button as sender; -1
                ' means no image.
                FavoritesButton.AddDropDown(f.Name, -1, Keys.None, Sub(s, e) MainView.filterStart(FavoritesButton, fav.Filter))
            Next
        End Sub

        Private Sub ManageFavorites()
            Dim l As List(Of FilterFavorite) = Favorites
            Using f As New FilterFavoritesForm
                ' The edited list is stored only when the form confirms.
                If f.Execute(l) Then Favorites = l
            End Using
        End Sub

        ''' <summary>A search over several text fields at once, in a pane of its own.</summary>
        Private Sub MultipleFieldsSearch()
            ' Nothing means the search was cancelled.
            Dim f As Filter = New MultipleFields(Main.trans, Main.GlobalDLM).execute
            If f Is Nothing Then Return
            ' Only one such pane exists: an older one is closed before the new one is made.
            If MultiFieldsForm IsNot Nothing Then MultiFieldsForm.Close()
            Dim sf As New SearchStringFields(CType(f, FilterStringFields), True) With {.Dock = DockStyle.Top}
            MultiFieldsForm = New DockContent With {.Text = Main.trans.late(30, "Mehrfachsuche")}
            MultiFieldsForm.Controls.Add(sf)
            ' Filters and removal use the pane as sender, so filterStop on the pane ends exactly
            ' this search; the handlers read the field MultiFieldsForm when they run.
            AddHandler sf.FilterChanged, Sub(x) MainView.filterStart(MultiFieldsForm, x.CompileFilter)
            AddHandler sf.Remove, Sub(x)
                                      MainView.filterStop(MultiFieldsForm)
                                      MultiFieldsForm.Close()
                                  End Sub
            AddHandler sf.GetCompletionRows, Sub(x As Filter, ByRef Rows() As DataRow, MaxCount As Integer, ByRef HaveMore As Boolean)
                                                 ' The completions are all rows of the open group;
                                                 ' HaveMore is always False.
                                                 Rows = ADO(MainView.CurrentDokGruppe).Select()
                                                 HaveMore = False
                                             End Sub
            MultiFieldsForm.Show(DockPanel, DockState.DockLeft)
        End Sub

        ''' <summary>
        ''' Chooses the custom properties that are search criteria of the search panel (its saved
        ''' selection); their columns are then loaded with the documents.
        ''' </summary>
        Private Sub ChooseUserFields()
            Dim Criteria As List(Of Filter) = CType(Main.Config.AsObject(ConfigItem.SearchFilter), List(Of Filter))
            ' The property names of the custom criteria chosen so far.
            Dim Names As List(Of String) = Criteria.OfType(Of FilterUserDefinedStringField).Select(Function(f) f.PropertyName).ToList
            Dim Chosen As List(Of String) = New UserFields(Main.Config, Main.GlobalDLM).execute(Names)
            ' Nothing means cancelled, and the criteria stay unchanged.
            If Chosen Is Nothing Then Return
            ' Other criteria stay; custom ones are kept only if still chosen. With names {A, B}
            ' and choice {B, C}, A is dropped, B kept and C added.
            Criteria = Criteria.Where(Function(f) Not TypeOf f Is FilterUserDefinedStringField OrElse Chosen.Contains(CType(f, FilterUserDefinedStringField).PropertyName)).ToList
            For Each n As String In Chosen.Except(Names)
                ' Each newly chosen property gets an empty BeginsWith criterion.
                Criteria.Add(New FilterUserDefinedStringField(n, "", FilterStringField.CompareType.BeginsWith))
            Next
            ' Choosing properties turns on custom search columns; an empty choice leaves the
            ' setting as it is.
            If Chosen.Count > 0 Then Main.Config.AsBoolean(ConfigItem.UseCustomSearchColumns) = True
            Main.Config.AsObject(ConfigItem.SearchFilter) = Criteria
        End Sub

        Private Sub SetupColumns()
            Using f As New Form With {.Text = Main.trans.late(34, "Spalten einrichten"), .Size = New Size(500, 600), .StartPosition = FormStartPosition.CenterParent}
                Dim c As New ColumnConfigControl With {.Dock = DockStyle.Fill}
                c.Setup = CType(Main.Config.AsObject(ConfigItem.DocColumns), ColumnConfig())
                ' The default columns let the control reset the setup.
                c.DefaultConfig = CType(Main.Config.DefaultValue(ConfigItem.DocColumns), ColumnConfig())
                Dim ok As New Button With {.Text = Main.trans.late(193, "OK"), .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                f.Controls.Add(c)
                f.Controls.Add(ok)
                f.AcceptButton = ok
                ' The setup is read after the dialog closes but before Using disposes the control,
                ' and is stored only on OK.
                If f.ShowDialog(Me) = DialogResult.OK Then Main.Config.AsObject(ConfigItem.DocColumns) = c.Setup
            End Using
        End Sub

        ''' <summary>The file's context menu: the program's own commands and the verbs of its type.</summary>
        Private Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu.Opening
            ContextMenu.Items.Clear()
            Dim Row As DataRow = CurrentRow
            ' With no current document the menu does not open.
            If Row Is Nothing Then e.Cancel = True : Return
            ' Each entry pairs a caption with a command for the file's lower-case extension; "-"
            ' marks a separator.
            For Each c As KeyValuePair(Of String, String) In New Context(IO.Path.GetExtension(FileOf(Row)).ToLower)
                Dim Command As String = c.Value
                ' Each item captures its own command and the row current at opening, and runs
                ' through Run so errors are shown.
                If Command = "-" Then ContextMenu.Items.Add(New ToolStripSeparator) Else ContextMenu.Items.Add(c.Key, Nothing, Sub(s, x) Run(Sub() ContextCommand(Command, Row)))
            Next
        End Sub

        Private Sub ContextCommand(ByVal Command As String, ByVal Row As DataRow)
            Dim FileName As String = FileOf(Row)
            Select Case Command
                Case "FFEXPLORER"
                    ' Off Windows the folder goes to the desktop's opener.
                    If Environment.OSVersion.Platform = PlatformID.Unix Then OpenWith(IO.Path.GetDirectoryName(FileName), Nothing, Nothing) Else Process.Start("explorer.exe", "/select,""" & FileName & """")
                Case "FFCOPY"
                    ' The file goes on the clipboard as a file list, as a copy in a file manager
                    ' would put it.
                    Clipboard.SetFileDropList(New Specialized.StringCollection From {FileName})
                Case "FFK1"
                    ' The file name as a new revision names it: document number, separator, revision.
                    Dim Sep As String = Main.Config.AsString(ConfigItem.SignSeparatorFileName)
                    ChangeSelectedFiles(Sub(p, f)
                                            Dim Name As String = IO.Path.GetFileNameWithoutExtension(f)
                                            Dim i As Integer = If(Sep.Length > 0, Name.LastIndexOf(Sep), -1)
                                            ' With separator "_" and name "1234_B", i is 4: the
                                            ' revision becomes "B" and the number "1234". A
                                            ' separator at the start or none at all leaves the
                                            ' whole name as number and the revision unwritten.
                                            If i > 0 Then p.write(DLM.FieldIDs.Revision, Name.Substring(i + Sep.Length)) : Name = Name.Substring(0, i)
                                            p.write(DLM.FieldIDs.DocNumber, Name)
                                        End Sub)
                Case "FFK2"
                    Dim OldName As String = InputBox.EingabeText(Main.trans, Main.trans.late(270, "Name:"), True, Text, "")
                    ' The new name is asked with the old one prefilled; an empty, cancelled or
                    ' unchanged name ends the command.
                    Dim NewName As String = If(String.IsNullOrEmpty(OldName), Nothing, InputBox.EingabeText(Main.trans, Main.trans.late(270, "Name:"), True, Text, OldName))
                    If String.IsNullOrEmpty(NewName) OrElse NewName = OldName Then Return
                    ChangeSelectedFiles(Sub(p, f)
                                            Dim v As Object = p.read("Custom", OldName, Nothing)
                                            ' A file without the old property is left unchanged;
                                            ' otherwise its value moves to the new name.
                                            If v IsNot Nothing Then p.write("Custom", NewName, v) : p.delete("Custom", OldName)
                                        End Sub)
                Case "FFK3"
                    Dim OldName As String = InputBox.EingabeText(Main.trans, Main.trans.late(270, "Name:"), True, Text, "")
                    ' Deletes the named custom property in every selected file.
                    If Not String.IsNullOrEmpty(OldName) Then ChangeSelectedFiles(Sub(p, f) p.delete("Custom", OldName))
                Case "FFK4"
                    ' The additional documents (ZusDoku_00..99) are looked for in the document's own folder.
                    ChangeSelectedFiles(Sub(p, f)
                                            For i As Integer = 0 To 99
                                                ' Format(i, "00") gives the keys ZusDoku_00 to
                                                ' ZusDoku_99; keys not in a file are skipped.
                                                Dim z As Object = p.read("Custom", "ZusDoku_" & Format(i, "00"), Nothing)
                                                ' The FileName of a MyFileClass built from the old
                                                ' value is joined to the folder of the document.
                                                If z IsNot Nothing Then p.write("Custom", "ZusDoku_" & Format(i, "00"), IO.Path.Combine(IO.Path.GetDirectoryName(f), New MyFileClass(z.ToString, Nothing, False).FileName))
                                            Next
                                        End Sub)
                Case Else
                    ' Any other program command is ignored; everything else is passed to the shell
                    ' as a verb of the file.
                    If Command.StartsWith("FF") Then Return
                    Process.Start(New ProcessStartInfo(FileName) With {.Verb = Command, .UseShellExecute = True})
            End Select
        End Sub

        ''' <summary>Changes the properties of each selected document in its file and saves its row anew; the list is reloaded.</summary>
        Private Sub ChangeSelectedFiles(ByVal Change As Action(Of SEProperties, String))
            ' One Revision Manager application, one saver and one property reader serve all
            ' selected files.
            Dim rm As New RevisionManager.Application
            Dim Save As New SQL_Save(rm)
            Dim Props As New SEProperties
            For Each r As DataRow In SelectedRows()
                Dim f As String = FileOf(r)
                ' A file that cannot be opened is skipped without a message.
                If Not Props.open(f) Then Continue For
                Change(Props, f)
                ' The changed properties are written to the database together with the file's
                ' Revision Manager document, relative to the watched folder.
                Save.SaveSEFileInfosToDB(New MyFileClass(f, Main.Config.AsString(ConfigItem.WatchFolder, Nothing), False), CType(rm.Open(f), RevisionManager.Document), Props)
                ' Each file is closed before the next one is opened.
                Props.close()
            Next
            ' The list reloads once, after all files.
            UpdateData()
        End Sub
#End Region

    End Class

End Namespace
