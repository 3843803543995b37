Imports System.IO
Imports System.Reflection
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports SolidEdgeFramework
Imports Xunit

''' <summary>
''' The main program FastFinder, job by job from its main window FFViewer started as Sub g starts
''' it behind the licence check, on the SQL Server stand-in with a database made by FFprep and
''' documents of the Solid Edge stand-in saved by FastFinder's own SQL_Save.
''' </summary>
<Collection("SqlServer")>
Public Class FastFinderTests
    Implements IDisposable

    ''' <summary>
    ''' The watched folder: two parts, an assembly of both and its drawing, and a second revision
    ''' (B) of the first part, all available (status 0).
    ''' </summary>
    Public Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ff-viewer-tests")
    Public Shared ReadOnly Files As String() = {"welle.par", "lager.par", "getriebe.asm", "getriebe.dft", "welle2.par"}.Select(Function(n) Path.Combine(Root, n)).ToArray
    Private Shared ReadOnly MainModule As Type = GetType(FastFinder.ADO_DB).Assembly.GetType("FastFinder.Main")
    Private Viewer As FFViewer

    Public Sub New(f As SqlServerFixture)
        Prepare(f.ServerName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Viewer IsNot Nothing Then Viewer.Dispose()
        If MainMember("_ADO_DB") IsNot Nothing Then CType(M(MainMember("_ADO_DB"), "WatchTimer"), Timer).Enabled = False
        ' The next settings loaded in this process become the ones the shared code reads.
        GetType(ConfigClass).GetField("Current", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

#Region "Helpers"

    ''' <summary>
    ''' A new database (FFprep), the settings of all users (watched folder) and the documents, made
    ''' in the CAD stand-in and saved into the database by SQL_Save as copies are saved.
    ''' </summary>
    Public Shared Sub Prepare(server As String)
        SQLServerNameOfRegistry = server
        FFprepTests.CreateDatabase(server)
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(Root)
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsString(ConfigItem.WatchFolder, "") = Root
        cfg.Save(New DLM(server))
        ' The settings the shared code reads (the first ones loaded in this process) are read anew.
        Dim current As ConfigClass = CType(FFprepTests.Member(GetType(ConfigClass), "Current"), ConfigClass)
        If current IsNot Nothing Then current.Load("")
        SetMain("Config", cfg)
        SetMain("GlobalDLM", New DLM(server))
        Dim app As New SolidEdgeFramework.Application
        For Each f As String In Files
            Dim d As Object = app.Documents.Add(If(f.EndsWith(".par"), "SolidEdge.PartDocument", If(f.EndsWith(".asm"), "SolidEdge.AssemblyDocument", "SolidEdge.DraftDocument")))
            d.Properties.Item("ProjectInformation").PropertyByID(2).Value = Path.GetFileNameWithoutExtension(f).ToUpper.TrimEnd("2"c)
            d.Properties.Item("ProjectInformation").PropertyByID(3).Value = If(f.EndsWith("2.par"), "B", "A")
            d.Status = 0
            If f.EndsWith(".asm") Then d.Occurrences.AddByFilename(Files(0)) : d.Occurrences.AddByFilename(Files(1))
            If f.EndsWith(".dft") Then d.ModelLinks.Add(Files(2))
            d.SaveAs(f)
            d.Close()
        Next
        Dim rm As New RevisionManager.Application
        Dim save As New FastFinder.SQL_Save(rm)
        For Each f As String In Files
            Dim props As New FastFinder.SEProperties
            props.open(f)
            Assert.True(CBool([Call](save, "SaveSEFileInfosToDB", New MyFileClass(f, Root, False), rm.Open(f), props)))
            props.close()
        Next
    End Sub

    Private Shared Sub SetMain(name As String, value As Object)
        MainModule.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    Public Shared Function MainMember(name As String) As Object
        Return FFprepTests.Member(MainModule, name)
    End Function

    ''' <summary>The main window as Sub g makes it when the licence is valid, shown.</summary>
    Public Shared Function StartViewer() As FFViewer
        CType(MainMember("Config"), ConfigClass).Trans = CType(MainMember("trans"), TranslationClass)
        Filter.Config = CType(MainMember("Config"), ConfigClass)
        Dim v As New FFViewer
        v.Show()
        System.Windows.Forms.Application.DoEvents()
        Return v
    End Function

    Friend Shared Function [Call](o As Object, name As String, ParamArray args() As Object) As Object
        Return FFprepTests.[Call](o, name, args)
    End Function

    Friend Shared Function M(o As Object, name As String) As Object
        Return FFprepTests.Member(o, name)
    End Function

    ''' <summary>Runs the command captioned caption of the main window's menu (the menu band runs the same).</summary>
    Friend Shared Sub Command(v As FFViewer, caption As String)
        Dim items = v.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).SelectMany(Function(t) t.DropDownItems.OfType(Of ToolStripMenuItem))
        items.First(Function(i) i.Text = "&" & caption).PerformClick()
    End Sub

    Friend Shared Function Grid(v As FFViewer, group As FFViewer.DokGruppenTypes) As DataGridView
        Return CType(M(M(v, "MainView"), "Grids"), Dictionary(Of FFViewer.DokGruppenTypes, DataGridView))(group)
    End Function

    ''' <summary>The loaded row of a document of the watched folder.</summary>
    Friend Shared Function Row(name As String) As DataRow
        Return CType([Call](MainMember("_ADO_DB"), "FindRowByLinkColumn", DLM.Checksum(Path.Combine(Root, name)), DLM.FieldIDs.Checksum), DataRow)
    End Function

    ''' <summary>A new part (or, with links, assembly) of the stand-in at f, saved into the database by SQL_Save.</summary>
    Friend Shared Sub AddDocument(f As String, ParamArray links As String())
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        Dim doc As Object = New SolidEdgeFramework.Application().Documents.Add(If(links.Length = 0, "SolidEdge.PartDocument", "SolidEdge.AssemblyDocument"))
        For Each link As String In links
            doc.Occurrences.AddByFilename(link)
        Next
        doc.SaveAs(f)
        doc.Close()
        SaveDocument(f)
    End Sub

    ''' <summary>The stand-in file f saved into the database by SQL_Save, as a copy is saved.</summary>
    Friend Shared Sub SaveDocument(f As String)
        Dim rm As New RevisionManager.Application, props As New FastFinder.SEProperties
        props.open(f)
        [Call](New FastFinder.SQL_Save(rm), "SaveSEFileInfosToDB", New MyFileClass(f, Root, False), rm.Open(f), props)
        props.close()
    End Sub

    ''' <summary>The first value of sql, whose one parameter @field of the documents table is value.</summary>
    Friend Shared Function Db(sql As String, field As String, value As Object) As Object
        Dim d As New DLM(SQLServerNameOfRegistry)
        d.SQLParam(DLM.Tables(0), field, value)
        Return d.SQLExecute(sql, 2)
    End Function

#End Region

    ''' <summary>
    ''' The main window lists the documents of each group in its tab, sorts by a clicked
    ''' column and keeps a changed column width in the user's settings.
    ''' </summary>
    <Fact>
    Public Sub MainWindowListsSortsAndKeepsColumnWidths()
        Viewer = StartViewer()
        Assert.StartsWith("FFViewer", Viewer.Text)
        Dim g As DataGridView = Grid(Viewer, FFViewer.DokGruppenTypes.Parts)
        Assert.Equal(3, g.Rows.Count)
        Dim tabs As TabControl = CType(M(M(Viewer, "MainView"), "TabCtrl"), TabControl)
        Assert.Equal(3, tabs.TabCount)
        tabs.SelectedIndex = 1
        Assert.Equal(1, Grid(Viewer, FFViewer.DokGruppenTypes.Assemblies).Rows.Count)
        tabs.SelectedIndex = 0
        Dim click As New DataGridViewCellMouseEventArgs(0, -1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        [Call](M(Viewer, "MainView"), "Grid_CheckSort", g, click)
        [Call](M(Viewer, "MainView"), "Grid_CheckSort", g, click)
        Assert.Equal("welle2.par", g.Rows(0).Cells(0).Value)
        g.Columns(0).Width = 222
        Dim column As String = g.Columns(0).DataPropertyName
        ' the column setup, confirmed, shows the columns at once
        Dim count As Integer = g.Columns.Count
        g.CurrentCell = g.Rows(0).Cells(count - 1)
        FFprepTests.Answering(Sub() Command(Viewer, "Spalten einrichten"), FFprepTests.Press("OK"))
        Assert.Equal(count, g.Columns.Count)
        Viewer.Close()
        Dim cfg As New ConfigClass
        cfg.Load(New DLM(SQLServerNameOfRegistry))
        Assert.Equal(222, CType(cfg.AsObject(ConfigItem.DocColumns), ColumnConfig()).First(Function(c) c.MappingName = column).Width)
    End Sub

    ''' <summary>The search panel's search selects the document found; search next reports that there is no other.</summary>
    <Fact>
    Public Sub SearchSelectsTheDocumentAndSearchNextFindsNoOther()
        Viewer = StartViewer()
        Dim search As Object = M(Viewer, "Search")
        [Call](search, "ChangeSearchControls", "="c, New FilterStringField(DLM.FieldIDs.Dateiname, "lager", FilterStringField.CompareType.Contains))
        Dim button As Button = CType(M(search, "ButtonSearch"), Button)
        button.PerformClick()
        Assert.EndsWith("lager.par", CStr(M(M(Viewer, "MainView"), "CurrentFileName")))
        Dim shown = FFprepTests.Answering(Sub() button.PerformClick(), FFprepTests.Press("No"))
        Assert.Single(shown)
        ' typed anew, the search goes on to the next tabs: the assembly, then (search next) its drawing
        CType(M(CType(M(search, "ItemsPanel"), Panel).Controls(0), "EingabeFeld"), Control).Text = "getriebe"
        FFprepTests.Answering(Sub() button.PerformClick(), FFprepTests.Press("Yes"))
        Assert.EndsWith("getriebe.asm", CStr(M(M(Viewer, "MainView"), "CurrentFileName")))
        FFprepTests.Answering(Sub() button.PerformClick(), FFprepTests.Press("Yes"))
        Assert.EndsWith("getriebe.dft", CStr(M(M(Viewer, "MainView"), "CurrentFileName")))
    End Sub

    ''' <summary>
    ''' The search panel's criteria filter the list; saved as a favourite they are offered by
    ''' the main window's favourites, which filter the list again after the filter was removed.
    ''' </summary>
    <Fact>
    Public Sub FilterSavedAsFavouriteFiltersAgain()
        Viewer = StartViewer()
        Dim search As Object = M(Viewer, "Search")
        [Call](search, "ChangeSearchControls", "="c, New FilterStringField(DLM.FieldIDs.Dateiname, "lager", FilterStringField.CompareType.Contains))
        CType(M(search, "ButtonFilter"), Button).PerformClick()
        Dim parts As DataView = CType(Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Assert.Equal(1, parts.Count)
        FFprepTests.Answering(Sub() [Call](search, "SaveLabel_LinkClicked", Nothing, Nothing), FFprepTests.Press("OK", "Lager"), FFprepTests.Press("OK"))
        Command(Viewer, "Filter entfernen")
        Assert.Equal(3, parts.Count)
        ' a click on the main part of "Favorit anwenden" in the menu band opens its list
        Dim ribbon As Ribbon = Viewer.Controls.OfType(Of Ribbon).Single
        Dim favourites As RibbonButton = CType(M(Viewer, "FavoritesButton"), FastFinder.MenuModul.MenueItem).RibbonItem
        ribbon.ActiveTab = ribbon.Tabs.Single(Function(t) t.Panels.Any(Function(p) p.Items.Contains(favourites)))
        [Call](ribbon, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
        Dim at As Rectangle = CType(M(favourites, "Bounds"), Rectangle)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, at.X + at.Width \ 2, at.Y + 4, 0)
        [Call](ribbon, "OnMouseDown", click)
        [Call](ribbon, "OnMouseUp", click)
        Dim list As ContextMenuStrip = CType(M(GetType(ToolStripManager), "toolstrips"), List(Of WeakReference)).Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Single(Function(m) m IsNot Nothing AndAlso m.Visible)
        list.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Lager").PerformClick()
        Assert.Equal(1, parts.Count)
    End Sub

    ''' <summary>A search for an absolute period keeps its stored dates when its field is built: no part was saved in 2001.</summary>
    <Fact>
    Public Sub AbsolutePeriodKeepsItsDates()
        Viewer = StartViewer()
        Dim search As Object = M(Viewer, "Search")
        [Call](search, "ChangeSearchControls", "="c, New FilterDateField(DLM.FieldIDs.LastSaveTime, FilterDateField.PeriodType.ABSOLUTE) With {.StartDate = #1/1/2001#, .EndDate = #12/31/2001#})
        CType(M(search, "ButtonFilter"), Button).PerformClick()
        Assert.Equal(0, CType(Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView).Count)
    End Sub

    ''' <summary>
    ''' A property changed in the list is saved into the file and into the database; the assembly
    ''' using the part stays as it was. A file without CAD properties is saved under its name.
    ''' </summary>
    <Fact>
    Public Sub ChangedPropertyIsSavedToFileAndDatabase()
        Dim ChangeOfAssembly As String = "SELECT " & DLM.DFN(DLM.FieldIDs.Changed) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5"
        Dim unchanged As Object = Db(ChangeOfAssembly, "PNMD5", DLM.Checksum(Files(2)))
        Viewer = StartViewer()
        Row("welle.par")(DLM.DFN(DLM.FieldIDs.Titel)) = "Antriebswelle"
        ' a column without a file property goes into the database only
        Row("welle.par")(DLM.DFN(DLM.FieldIDs.Ebene2)) = "Getriebe"
        Assert.Empty(FFprepTests.Answering(Sub() Command(Viewer, "Speichern")))
        Assert.Equal("Antriebswelle", Db("SELECT Titel FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Files(0))))
        Assert.Equal("Getriebe", Db("SELECT " & DLM.DFN(DLM.FieldIDs.Ebene2) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Files(0))))
        Assert.Equal(unchanged, Db(ChangeOfAssembly, "PNMD5", DLM.Checksum(Files(2))))
        Dim props As New FastFinder.SEProperties
        props.open(Files(0), True)
        Assert.Equal("Antriebswelle", props.read(DLM.FieldIDs.Titel, Nothing))
        props.close()
        ' a family of assemblies is saved with its members, each with the assembly's custom property
        Dim family As String = Path.Combine(Root, "familie.asm")
        AddDocument(family, Files(0))
        FFprepTests.MakeFamily(family, "Custom01", "blau")
        Assert.Empty(FFprepTests.Answering(Sub() SaveDocument(family)))
        Assert.Equal({"blau", "blau", "blau"}, {"", "!m1", "!m2"}.Select(Function(m) Db("SELECT Custom01 FROM DLM_Dokumente WHERE Dateiname = @Dateiname", "Dateiname", "familie.asm" & m)))
        ' a file without CAD properties, saved as CopyBom saves a copied reference, keeps its name
        ' and takes its name as its designation
        Dim note As String = Path.Combine(Root, "notiz.txt")
        File.WriteAllText(note, "x")
        [Call](New FastFinder.SQL_Save(New RevisionManager.Application), "SaveNotSEFileInfosToDB", New MyFileClass(note, Root, False))
        Assert.Equal("notiz", Db("SELECT " & DLM.DFN(DLM.FieldIDs.DokBez) & " FROM DLM_Dokumente WHERE Dateiname = @Dateiname", "Dateiname", "notiz.txt"))
    End Sub

    ''' <summary>A custom property chosen as search field ("Benutzerdefiniert") filters the list in the same session.</summary>
    <Fact>
    Public Sub ChosenCustomPropertyFiltersTheList()
        Dim d As New DLM(SQLServerNameOfRegistry)
        d.SQLParam(DLM.Tables(1), "DokID", Db("SELECT DokID FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Files(1))))
        d.SQLParam(DLM.Tables(1), "Name", "Lieferant")
        d.SQLParam(DLM.Tables(1), "Type", CInt(DLM.cBenTypeIDs.String))
        d.SQLParam(DLM.Tables(1), "Wert", "Meyer")
        d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(1)), 1)
        Viewer = StartViewer()
        FFprepTests.Answering(Sub() Command(Viewer, "Benutzerdefiniert"), Sub(w)
                                                                              CType(M(M(w, "lbm"), "lstHidden"), ListBox).SelectedIndex = 0
                                                                              FFprepTests.Press("<")(w)
                                                                              FFprepTests.Press("OK")(w)
                                                                          End Sub)
        Dim search As Object = M(Viewer, "Search")
        [Call](search, "ChangeSearchControls", "="c, New FilterUserDefinedStringField("Lieferant", "Mey", FilterStringField.CompareType.BeginsWith))
        Assert.Empty(FFprepTests.Answering(Sub() CType(M(search, "ButtonFilter"), Button).PerformClick()))
        Dim parts As DataView = CType(Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Assert.Equal("lager.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
    End Sub

    ''' <summary>Sets a setting of all users in the database, before the main window loads them.</summary>
    Friend Shared Sub Setting(item As ConfigItem, value As Object)
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsObject(item, "") = value
        cfg.Save(New DLM(SQLServerNameOfRegistry))
    End Sub

    ''' <summary>
    ''' An available document opens in the CAD program without a message; a document in work
    ''' by another user is refused with its message.
    ''' </summary>
    <Fact>
    Public Sub OpenChecksStatusAndUser()
        Viewer = StartViewer()
        Assert.Empty(FFprepTests.Answering(Sub() Command(Viewer, "Öffnen"), FFprepTests.Press("OK")))
        Dim r As DataRow = CType(M(M(Viewer, "MainView"), "DataViewsCurrentRow"), DataRow)
        ' a plain file is handed to the desktop's opener (xdg-open, here with a BROWSER that copies it)
        Dim plain As String = Path.Combine(Root, "preise.xls"), opened As String = Path.Combine(Root, "geoeffnet.xls")
        File.WriteAllText(plain, "Preise")
        r(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)) = plain
        Environment.SetEnvironmentVariable("BROWSER", "cp %s " & opened)
        Assert.Empty(FFprepTests.Answering(Sub() Command(Viewer, "Öffnen"), FFprepTests.Press("OK")))
        Environment.SetEnvironmentVariable("BROWSER", Nothing)
        Dim until As Date = Now.AddSeconds(10)
        While Not File.Exists(opened) AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Assert.True(File.Exists(opened))
        r(DLM.DFN(DLM.FieldIDs.Status)) = 1
        r(DLM.DFN(DLM.FieldIDs.DLMStatus)) = "jemand"
        Dim shown = FFprepTests.Answering(Sub() Command(Viewer, "Öffnen"), FFprepTests.Press("OK"))
        Assert.Contains("jemand", Assert.Single(shown))
    End Sub

    ''' <summary>
    ''' The parts list of the assembly shows its parts, and selecting it filters the list to
    ''' them; the structure view shows the same parts below the assembly.
    ''' </summary>
    <Fact>
    Public Sub PartsListAndStructureShowTheParts()
        Viewer = StartViewer()
        Dim asm As DataRow = Row("getriebe.asm")
        Dim usage As FastFinder.Usage = CType(M(Viewer, "Usage"), FastFinder.Usage)
        [Call](M(Viewer, "MainView"), "SelectRow", asm)
        usage.Show()
        CType(M(usage, "BtnErstellen"), Button).PerformClick()
        Dim tree As TreeView = CType(M(usage, "TreeView1"), TreeView)
        Assert.Equal({"lager.par", "welle.par"}, tree.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).OrderBy(Function(n) n))
        Using s As New FastFinder.Struktur
            GetType(FastFinder.Struktur).GetProperty("TopDataRow", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(s, asm)
            Assert.Equal(2, CType(M(s, "TreeView1"), Object).Nodes(0).Nodes.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Copying the assembly to another folder copies it and its parts, points the copy's
    ''' links at the copied parts and writes rows for the copies.
    ''' </summary>
    <Fact>
    Public Sub CopyCopiesRelinksAndWritesRows()
        Viewer = StartViewer()
        Dim target As String = Path.Combine(Root, "kopie")
        Dim gui As Form = CType(Activator.CreateInstance(GetType(FastFinder.CopyBomGui), BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public, Nothing,
                                                         New Object() {FastFinder.CopyBom.Possibilities.copyProject, Row("getriebe.asm"), Nothing}, Nothing), Form)
        FFprepTests.Answering(Sub() gui.ShowDialog(), Sub(w)
                                                          CType(M(w, "dstPath"), TextBox).Text = target
                                                          CType(M(w, "btnFertig"), Button).PerformClick()
                                                          CType(M(w, "btnFertig"), Button).PerformClick()
                                                      End Sub)
        Dim copy As String = Path.Combine(target, "getriebe.asm")
        Dim links = CType(New RevisionManager.Application().Open(copy), RevisionManager.Document).LinkedDocuments
        Assert.Equal(2, links.Count)
        For i As Integer = 1 To links.Count
            Assert.StartsWith(target, CType(links(i), RevisionManager.Document).FullName)
            Assert.Equal(1, Db("SELECT COUNT(*) FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(CType(links(i), RevisionManager.Document).FullName)))
        Next
        Assert.Equal(1, Db("SELECT COUNT(*) FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(copy)))
    End Sub

    ''' <summary>The revisions pane lists both revisions of the part; "Wechseln zu" selects the other one.</summary>
    <Fact>
    Public Sub RevisionsPaneSwitchesToTheOtherRevision()
        Setting(ConfigItem.RevisionChange, 1)
        Viewer = StartViewer()
        [Call](M(Viewer, "MainView"), "SelectRow", Row("welle.par"))
        [Call](Viewer, "ShowDetails", Row("welle.par"))
        CType(M(Viewer, "RevisionsForm"), WeifenLuo.WinFormsUI.Docking.DockContent).Activate()
        Dim items = CType(M(M(Viewer, "Revisions"), "ScrollPanel"), Panel).Controls.Cast(Of Control).Where(Function(c) c.Visible).ToList
        Assert.Equal(2, items.Count)
        Dim other As Button = items.Select(Function(c) CType(M(c, "btnWechselnZu"), Button)).Single(Function(b) b.Visible)
        other.PerformClick()
        Assert.EndsWith("welle2.par", CStr(M(M(Viewer, "MainView"), "CurrentFileName")))
    End Sub

    ''' <summary>
    ''' A released document gets the status in its file and row; deleting a document removes
    ''' its row and its file and logs the deletion for the other instances.
    ''' </summary>
    <Fact>
    Public Sub ReleaseAndDelete()
        Setting(ConfigItem.UserGroup, CInt(UserGroup.FullAccess))
        Viewer = StartViewer()
        [Call](M(Viewer, "MainView"), "SelectRow", Row("lager.par"))
        FFprepTests.Answering(Sub() Command(Viewer, "Freigeben"), FFprepTests.Press("OK"))
        Assert.Equal(3, Db("SELECT Status FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Files(1))))
        [Call](M(Viewer, "MainView"), "SelectRow", Row("lager.par"))
        FFprepTests.Answering(Sub() Command(Viewer, "Löschen"), FFprepTests.Press("Yes"))
        Assert.False(File.Exists(Files(1)))
        Assert.Null(Db("SELECT DokID FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Files(1))))
        Dim d As New DLM(SQLServerNameOfRegistry)
        d.SQLParam(DLM.Tables(5), "PNMD5", DLM.Checksum(Files(1)))
        Assert.NotNull(d.SQLExecute("SELECT Date FROM DLM_Geloescht WHERE PNMD5 = @PNMD5", 2))
    End Sub

    ''' <summary>A document that another program adds to the database appears in the list by the database watch.</summary>
    <Fact>
    Public Sub DatabaseWatchLoadsDocumentsAddedByOthers()
        Setting(ConfigItem.CheckUpdateDBIntervallActivated, True)
        Setting(ConfigItem.CheckUpdateDBInterval, 1)
        Viewer = StartViewer()
        Dim parts As DataView = CType(Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Dim count As Integer = parts.Table.Rows.Count
        AddDocument(Path.Combine(Root, "bolzen.par"))
        Threading.Thread.Sleep(600)
        Call New DLM(SQLServerNameOfRegistry).SetRevision(Now)
        Dim until As Date = Now.AddSeconds(10)
        While parts.Table.Rows.Count = count AndAlso Now < until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(count + 1, parts.Table.Rows.Count)
    End Sub

    ''' <summary>Started as the program starts (Sub g), FastFinder without a licence stops with its message.</summary>
    <Fact>
    Public Sub StartWithoutLicenceStopsWithItsMessage()
        Dim g As MethodInfo = MainModule.GetMethod("g", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
        Dim shown = FFprepTests.Answering(Sub() g.Invoke(Nothing, Nothing), FFprepTests.Press("OK"))
        Assert.Equal("Keine Lizenz: Sie haben keine gültige FastFinder Lizenz für diese Version von Solid Edge.", Assert.Single(shown))
    End Sub

End Class

''' <summary>
''' Tests of more jobs of the main program, started as in FastFinderTests (its preparation for each
''' test); the viewer a test starts is closed after it.
''' </summary>
Public MustInherit Class ViewerTests
    Implements IDisposable

    Private ReadOnly Base As FastFinderTests
    Protected Viewer As FFViewer

    Protected Sub New(f As SqlServerFixture)
        Base = New FastFinderTests(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Viewer IsNot Nothing Then Viewer.Dispose()
        Base.Dispose()
    End Sub
End Class
