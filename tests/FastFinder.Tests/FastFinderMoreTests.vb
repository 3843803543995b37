Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Xunit

''' <summary>
''' More jobs of the main program, started as in FastFinderTests (behind the licence check, on
''' the SQL Server stand-in with the documents of FastFinderTests.Prepare): the e-mail to the
''' checker, the export through a template, the folder and category filter trees and the favourites dialog.
''' </summary>
<Collection("SqlServer")>
Public Class FastFinderMoreTests
    Inherits ViewerTests

    Public Sub New(f As SqlServerFixture)
        MyBase.New(f)
    End Sub

    ''' <summary>
    ''' The e-mail to the checker (a user of the group Prüfer) goes by plain SMTP to the server and
    ''' port of the settings: a local SMTP server (Debian's python3-aiosmtpd) receives it.
    ''' </summary>
    <Fact>
    Public Sub MailToCheckerArrivesAtTheSmtpServer()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim checker As String = Environment.UserDomainName & "\pruefer"
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsString(ConfigItem.SMTPServer, "") = "127.0.0.1:" & port
        cfg.AsString(ConfigItem.EMailAdresse, "") = "ich@example.org"
        cfg.AsInteger(ConfigItem.UserGroup, checker) = UserGroup.Pruefer
        cfg.AsString(ConfigItem.PersMail, checker) = "pruefer@example.org"
        cfg.Save(New DLM(SQLServerNameOfRegistry))
        Dim received As New Text.StringBuilder
        Using smtp As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler smtp.OutputDataReceived, Sub(s, e)
                                                    SyncLock received
                                                        received.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
            smtp.BeginOutputReadLine()
            Dim until As Date = Now.AddSeconds(20)
            Do
                Try
                    Using c As New TcpClient("127.0.0.1", port)
                    End Using
                    Exit Do
                Catch ex As SocketException When Now < until
                    Threading.Thread.Sleep(100)
                End Try
            Loop
            Viewer = FastFinderTests.StartViewer()
            FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "E-Mail an Prüfer"), FFprepTests.Press("OK"), FFprepTests.Press("Senden"))
            until = Now.AddSeconds(10)
            While Not Text(received).Contains("END MESSAGE") AndAlso Now < until
                Threading.Thread.Sleep(100)
            End While
            smtp.Kill()
        End Using
        Assert.Contains("To: pruefer <pruefer@example.org>", Text(received).Replace("""", ""))
        Assert.Contains("END MESSAGE", Text(received))
    End Sub

    Private Shared Function Text(b As Text.StringBuilder) As String
        SyncLock b
            Return b.ToString
        End SyncLock
    End Function

    ''' <summary>The export through a template of the template folder writes head, a body per selected row with its values, and foot.</summary>
    <Fact>
    Public Sub ExportWritesTheTemplateWithTheRowsValues()
        Dim out As String = Path.Combine(FastFinderTests.Root, "export.txt")
        File.WriteAllText(Path.Combine(FastFinderTests.Root, "liste.tpl"), String.Join(vbCrLf, "out=" & out, "ask=no", "openwith=/bin/true", "<-settings>", "Stückliste", "<-head>", "<name>;<Dateiname>", "<-body>", "Ende", "<-foot>", ""))
        FastFinderTests.Setting(ConfigItem.cExportTemplatePath, FastFinderTests.Root & Path.DirectorySeparatorChar)
        Viewer = FastFinderTests.StartViewer()
        FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("lager.par"))
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Export"), FFprepTests.Press("OK"))
        Assert.Equal("Stückliste" & vbCrLf & "lager;lager.par" & vbCrLf & "Ende" & vbCrLf, File.ReadAllText(out))
    End Sub

    ''' <summary>Selecting a subfolder in the folder tree filters the list to its documents, also after a reload; the watched folder's node (without subfolders) to the others.</summary>
    <Fact>
    Public Sub FolderTreeFiltersTheList()
        FastFinderTests.AddDocument(Path.Combine(FastFinderTests.Root, "normteile", "bolzen.par"))
        Viewer = FastFinderTests.StartViewer()
        Dim folders As Object = FastFinderTests.M(Viewer, "FolderFilter")
        CType(FastFinderTests.M(Viewer, "FolderForm"), WeifenLuo.WinFormsUI.Docking.DockContent).Activate()
        Dim tree As TreeView = CType(FastFinderTests.M(folders, "TreeView1"), TreeView)
        Dim parts As DataView = CType(FastFinderTests.Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Assert.Equal(4, parts.Count)
        tree.SelectedNode = tree.Nodes(0).Nodes(0).Nodes(0)
        Assert.Equal("bolzen.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
        FastFinderTests.Command(Viewer, "Aktualisieren")
        ' the subfolder is chosen again after a second reload; after a tab without it nothing is chosen
        FastFinderTests.Command(Viewer, "Aktualisieren")
        Assert.Equal("normteile", tree.SelectedNode.Text)
        ' in a short tree pane scrolled past the root, a reload keeps the subfolder and its filter
        Viewer.Height -= tree.ClientSize.Height - 2 * tree.ItemHeight
        tree.TopNode = tree.Nodes(0).Nodes(0)
        FastFinderTests.Command(Viewer, "Aktualisieren")
        Assert.Equal("normteile", tree.SelectedNode.Text)
        parts = CType(FastFinderTests.Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Assert.Equal("bolzen.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
        Dim tabs As TabControl = CType(FastFinderTests.M(FastFinderTests.M(Viewer, "MainView"), "TabCtrl"), TabControl)
        tabs.SelectedIndex = 1
        tabs.SelectedIndex = 0
        Assert.Null(tree.SelectedNode)
        parts = CType(FastFinderTests.Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        Assert.Equal("bolzen.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
        ' taken over by "<" and typed over in the search panel, the folder's filter stays as it was for "="
        Dim view As Object = FastFinderTests.M(Viewer, "MainView"), search As Object = FastFinderTests.M(Viewer, "Search")
        CType(FastFinderTests.M(view, "btnAddBeforeSearchFilter"), Button).PerformClick()
        Dim fields As Control.ControlCollection = CType(FastFinderTests.M(search, "ItemsPanel"), Panel).Controls
        CType(FastFinderTests.M(fields(fields.Count - 1), "EingabeFeld"), Control).Text = "x"
        CType(FastFinderTests.M(view, "btnReplaceSearchFilter"), Button).PerformClick()
        CType(FastFinderTests.M(search, "ButtonFilter"), Button).PerformClick()
        Assert.Equal("bolzen.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
        tree.SelectedNode = tree.Nodes(0).Nodes(0)
        Assert.Equal(3, parts.Count)
    End Sub

    ''' <summary>Selecting a category in the category tree filters the list to its documents; the root (without subcategories) to those without one.</summary>
    <Fact>
    Public Sub CategoryTreeFiltersTheList()
        Dim d As New DLM(SQLServerNameOfRegistry)
        d.SQLParam(DLM.Tables(0), "PNMD5", DLM.Checksum(FastFinderTests.Files(1)))
        d.SQLExecute("UPDATE DLM_Dokumente SET " & DLM.DFN(DLM.FieldIDs.kat1) & " = 'Normteil' WHERE PNMD5 = @PNMD5", 1)
        Viewer = FastFinderTests.StartViewer()
        CType(FastFinderTests.M(Viewer, "KategorienForm"), WeifenLuo.WinFormsUI.Docking.DockContent).Activate()
        Dim tree As TreeView = CType(FastFinderTests.M(FastFinderTests.M(Viewer, "KategorieFilter"), "TreeView1"), TreeView)
        Dim parts As DataView = CType(FastFinderTests.Grid(Viewer, FFViewer.DokGruppenTypes.Parts).DataSource, DataView)
        ' a tab change and a reload leave the list unfiltered
        Dim tabs As TabControl = CType(FastFinderTests.M(FastFinderTests.M(Viewer, "MainView"), "TabCtrl"), TabControl)
        tabs.SelectedIndex = 1
        tabs.SelectedIndex = 0
        FastFinderTests.Command(Viewer, "Aktualisieren")
        Assert.Equal(3, parts.Count)
        tree.Focus()
        tree.SelectedNode = tree.Nodes(0).Nodes("Normteil")
        Assert.Equal("lager.par", Assert.Single(parts.Cast(Of DataRowView)).Item(DLM.DFN(DLM.FieldIDs.Dateiname)))
        tree.SelectedNode = tree.Nodes(0)
        Assert.Equal(2, parts.Count)
    End Sub

    ''' <summary>In the favourites dialog a favourite renamed in the list and one deleted (confirmed) change the favourites the main window offers.</summary>
    <Fact>
    Public Sub FavouritesDialogRenamesAndDeletes()
        FastFinderTests.Setting(ConfigItem.SearchFilterFavorites, {"Welle", "Lager"}.Select(Function(n) New FilterFavorite With {.Name = n, .Filter = New FilterTypes.FilterStringField(DLM.FieldIDs.Dateiname, n, FilterTypes.FilterStringField.CompareType.Contains)}).ToList)
        Viewer = FastFinderTests.StartViewer()
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Filterfavoriten"),
                              Sub(w)
                                  Dim list As ListView = CType(FastFinderTests.M(w, "ListView1"), ListView)
                                  FastFinderTests.Call(w, "ListView1_AfterLabelEdit", list, New LabelEditEventArgs(1, "Wellen"))
                                  list.Items(0).Selected = True
                                  CType(FastFinderTests.M(w, "ButtonDel"), Button).PerformClick()
                                  CType(FastFinderTests.M(w, "ButtonCancel"), Button).PerformClick()
                              End Sub, FFprepTests.Press("Yes"))
        Dim favourites = CType(FastFinderTests.M(Viewer, "FavoritesButton"), FastFinder.MenuModul.MenueItem).RibbonItem.DropDownItems.OfType(Of RibbonButton)
        Assert.Equal({"Wellen"}, favourites.Select(Function(b) b.Text))
    End Sub

    ''' <summary>
    ''' Special table 1 (FFprep's Sondertabellen) lists the documents inside its folder, which the other
    ''' tabs leave out; copying with "Ohne" its name leaves them out of the copy.
    ''' </summary>
    <Fact>
    Public Sub SpecialTableListsItsFolderAndCopyLeavesItOut()
        Dim norm As String = Path.Combine(FastFinderTests.Root, "norm")
        Dim parts As String() = {Path.Combine(norm, "schraube.par"), Path.Combine(FastFinderTests.Root, "normal", "platte.par")}
        FastFinderTests.AddDocument(parts(0))
        FastFinderTests.AddDocument(parts(1))
        FastFinderTests.AddDocument(Path.Combine(FastFinderTests.Root, "verbund.asm"), parts)
        FastFinderTests.Setting(ConfigItem.UseST1, True)
        FastFinderTests.Setting(ConfigItem.ST1Name, "Normteile")
        FastFinderTests.Setting(ConfigItem.ST1Path, norm)
        Viewer = FastFinderTests.StartViewer()
        Dim names = Function(g As FFViewer.DokGruppenTypes) CType(FastFinderTests.Call(FastFinderTests.MainMember("_ADO_DB"), "get_DokTable", g), DataTable).Rows.Cast(Of DataRow).Select(Function(r) r(DLM.DFN(DLM.FieldIDs.Dateiname)).ToString)
        Assert.Equal({"schraube.par"}, names(FFViewer.DokGruppenTypes.Special1))
        Assert.DoesNotContain("schraube.par", names(FFViewer.DokGruppenTypes.Parts))
        ' another special path set in the running program lists its folder instead
        CType(FastFinderTests.MainMember("Config"), ConfigClass).AsString(ConfigItem.ST1Path) = Path.GetDirectoryName(parts(1))
        Assert.Equal({"platte.par"}, names(FFViewer.DokGruppenTypes.Special1))
        CType(FastFinderTests.MainMember("Config"), ConfigClass).AsString(ConfigItem.ST1Path) = norm
        Dim view As Object = FastFinderTests.M(Viewer, "MainView")
        FastFinderTests.Call(view, "SelectRow", FastFinderTests.Row(Path.Combine("normal", "platte.par")))
        Assert.Equal(FFViewer.DokGruppenTypes.Parts, FastFinderTests.M(view, "CurrentDokGruppe"))
        Dim target As String = Path.Combine(FastFinderTests.Root, "kopie")
        FastFinderTests.Call(view, "SelectRow", FastFinderTests.Row("verbund.asm"))
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Kopieren"),
                              Sub(w)
                                  CType(FastFinderTests.M(w, "dstPath"), TextBox).Text = target
                                  CType(FastFinderTests.M(w, "notSondertabelle1"), CheckBox).Checked = True
                                  FFprepTests.Press("Ok")(w)
                                  FFprepTests.Press("Fertig")(w)
                              End Sub)
        Assert.Equal({"platte.par", "verbund.asm"}, Directory.GetFiles(target, "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

End Class
