Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Xunit

''' <summary>
''' More jobs of the main program, started as in FastFinderTests (behind the
''' licence check, on the SQL Server stand-in with the documents of FastFinderTests.Prepare): the
''' documents open in the CAD program, the rename in the parts list, Print4SE, the copy into the
''' source folder, the new revision, the file's context menu and the column setup.
''' </summary>
<Collection("SqlServer")>
Public Class FastFinderJobsTests
    Inherits ViewerTests

    Public Sub New(f As SqlServerFixture)
        MyBase.New(f)
    End Sub

    ''' <summary>The documents open in the CAD program lists the rows of the open-documents table; "Wechseln zu" selects the chosen one in the list.</summary>
    <Fact>
    Public Sub OpenDocumentsListsTheTableAndSwitchesToOne()
        Using c As SqlClient.SqlConnection = New DLM(SQLServerNameOfRegistry).OpenConnection(),
              cmd As New SqlClient.SqlCommand("INSERT INTO DLM_OpenDoks (Dateiname, filename, Rechner, Anwender, EintragDB) VALUES (@n, @f, @r, @a, @d)", c)
            cmd.Parameters.AddWithValue("@n", "lager.par")
            cmd.Parameters.AddWithValue("@f", FastFinderTests.Files(1))
            cmd.Parameters.AddWithValue("@r", "PC7")
            cmd.Parameters.AddWithValue("@a", "jemand")
            cmd.Parameters.AddWithValue("@d", Now)
            cmd.ExecuteNonQuery()
        End Using
        Viewer = FastFinderTests.StartViewer()
        Dim listed As New List(Of String)
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "In Solid Edge geöffnete Dokumente"),
                              Sub(w)
                                  Dim list As ListView = CType(FastFinderTests.M(w, "ListView1"), ListView)
                                  listed.AddRange(list.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                                  list.Items(0).Selected = True
                                  CType(FastFinderTests.M(w, "WechselZu"), Button).PerformClick()
                              End Sub)
        Assert.Equal({"lager.par", "PC7", "jemand"}, listed.Take(3))
        Assert.EndsWith("lager.par", CStr(FastFinderTests.M(FastFinderTests.M(Viewer, "MainView"), "CurrentFileName")))
    End Sub

    ''' <summary>
    ''' Renaming a part of the parts list with a name made by the assistant marks the node with the
    ''' new name and reserves that name in the database.
    ''' </summary>
    <Fact>
    Public Sub PartsListRenameReservesTheAssistantsName()
        Viewer = FastFinderTests.StartViewer()
        Dim usage As FastFinder.Usage = CType(FastFinderTests.M(Viewer, "Usage"), FastFinder.Usage)
        FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("getriebe.asm"))
        usage.Show()
        CType(FastFinderTests.M(usage, "BtnErstellen"), Button).PerformClick()
        Dim node As TreeNode = CType(FastFinderTests.M(usage, "TreeView1"), TreeView).Nodes(1).Nodes("welle.par")
        ' on a new installation the boxes group shows and names can be edited
        Assert.True(CType(FastFinderTests.M(usage, "gbAuswahl"), Control).Visible AndAlso node.TreeView.LabelEdit)
        FFprepTests.Answering(Sub() node.BeginEdit(),
                              Sub(w)
                                  FFprepTests.Press("Assistent...")(w)
                                  FFprepTests.Press("OK")(w)
                              End Sub, FFprepTests.Press("OK", "welle_neu"))
        Assert.EndsWith("--> welle_neu.par", node.Text)
        Dim projectButtons = CType(FastFinderTests.M(Viewer, "CopyButtons"), FastFinder.MenuModul.MenueItem())
        Assert.Equal({False, False, True}, projectButtons.Select(Function(b) b.MenuItem.Enabled))
        Assert.Equal(Path.Combine(FastFinderTests.Root, "welle_neu.par"), FastFinderTests.Db("SELECT " & DLM.DFN(DLM.FieldIDs.DokPathAndName) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(Path.Combine(FastFinderTests.Root, "welle_neu.par"))))
    End Sub

    ''' <summary>
    ''' The Print4SE job of the selected drawing, with a printer of Print4SE's printer list (the input
    ''' folder its registry key names), is written as a job file (.sep) in that folder.
    ''' </summary>
    <Fact>
    Public Sub Print4SEJobFileIsWrittenForTheDrawing()
        Dim input As String = Path.Combine(FastFinderTests.Root, "p4se")
        Directory.CreateDirectory(input)
        File.WriteAllText(Path.Combine(input, "Drucker.txt"), "Plotter A0" & vbCrLf)
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\WOW6432Node\Print4SE")
            k.SetValue("InputPath", input)
        End Using
        Try
            Viewer = FastFinderTests.StartViewer()
            FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("welle.par"))
            Assert.Empty(FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Print4SE Druckauftrag")))
            FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("getriebe.dft"))
            FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Print4SE Druckauftrag"),
                                  Sub(w)
                                      CType(FastFinderTests.M(w, "DruckerName"), ComboBox).SelectedIndex = 1
                                      FFprepTests.Press("OK")(w)
                                  End Sub)
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\WOW6432Node\Print4SE")
        End Try
        Dim job As String = File.ReadAllText(Assert.Single(Directory.GetFiles(input, "*.sep")))
        Assert.Matches("^[^;]*getriebe\.dft;Plotter A0;;;;-?\d+;;1;n;;;;j;;\r?\n$", job)
    End Sub

    ''' <summary>Copying the drawing with all drawings into its own folder copies neither it nor its assembly (source = target) and keeps the sources.</summary>
    <Fact>
    Public Sub CopyIntoTheSourceFolderKeepsTheSources()
        Viewer = FastFinderTests.StartViewer()
        FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("getriebe.dft"))
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Kopieren"),
                              Sub(w)
                                  CType(FastFinderTests.M(w, "dstPath"), TextBox).Text = FastFinderTests.Root
                                  CType(FastFinderTests.M(w, "handleDrafts"), CheckBox).CheckState = CheckState.Checked
                                  FFprepTests.Press("Ok")(w)
                                  FFprepTests.Press("Fertig")(w)
                              End Sub)
        Assert.All(FastFinderTests.Files, Sub(f) Assert.True(File.Exists(f), f))
    End Sub

    ''' <summary>
    ''' A new revision of welle.par (A), whose revision B exists as welle2.par, becomes revision C and
    ''' carries the revision text in its file and row.
    ''' </summary>
    <Fact>
    Public Sub NewRevisionSkipsTheExistingRevision()
        FastFinderTests.Setting(ConfigItem.RevisionsShowUnseeable, 1)
        Viewer = FastFinderTests.StartViewer()
        FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("welle.par"))
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Neue Revision"),
                              Sub(w)
                                  FFprepTests.Press("Ok")(w)
                                  FFprepTests.Press("Fertig")(w)
                              End Sub, FFprepTests.Press("OK", "Lager getauscht"))
        Dim revised As String = Assert.Single(Directory.GetFiles(FastFinderTests.Root, "welle?*C.par"))
        Assert.Equal("Lager getauscht", FastFinderTests.Db("SELECT " & DLM.DFN(DLM.FieldIDs.RevisionText) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(revised)))
    End Sub

    ''' <summary>
    ''' The file's context menu (ViewerButtons 3): "Anwahl im Explorer" hands the file's folder to the
    ''' desktop's opener (here one that notes its argument); "Dokumentnummer/Revision aus Dateinamen"
    ''' writes the number the file name gives into the file and its row.
    ''' </summary>
    <Fact>
    Public Sub ContextMenuShowsTheFolderAndTakesTheNumberFromTheName()
        FastFinderTests.Setting(ConfigItem.ViewerButtons, 3)
        Dim bin As String = Path.Combine(FastFinderTests.Root, "bin"), opened As String = Path.Combine(FastFinderTests.Root, "bin", "opened.txt")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Viewer = FastFinderTests.StartViewer()
            FastFinderTests.Call(FastFinderTests.M(Viewer, "MainView"), "SelectRow", FastFinderTests.Row("welle2.par"))
            Dim menu As ContextMenuStrip = CType(FastFinderTests.M(Viewer, "ContextMenu"), ContextMenuStrip)
            FastFinderTests.Call(Viewer, "ContextMenu_Opening", menu, New System.ComponentModel.CancelEventArgs)
            Assert.Empty(FFprepTests.Answering(Sub()
                                                   menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Anwahl im Explorer").PerformClick()
                                                   menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Dokumentnummer/Revision aus Dateinamen").PerformClick()
                                               End Sub))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
        Dim Until As Date = Now.AddSeconds(10)
        Do While Now < Until AndAlso Not File.Exists(opened)
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal(FastFinderTests.Root, File.ReadAllText(opened).Trim)
        Assert.Equal("welle2", FastFinderTests.Db("SELECT " & DLM.DFN(DLM.FieldIDs.DocNumber) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", "PNMD5", DLM.Checksum(FastFinderTests.Files(4))))
        Dim props As New FastFinder.SEProperties
        props.open(FastFinderTests.Files(4), True)
        Assert.Equal("welle2", props.read(DLM.FieldIDs.DocNumber, Nothing))
        props.close()
    End Sub

    ''' <summary>The column setup renames and hides a column; the user's settings keep both.</summary>
    <Fact>
    Public Sub ColumnSetupIsKeptInTheSettings()
        Viewer = FastFinderTests.StartViewer()
        Dim column As String = Nothing
        FFprepTests.Answering(Sub() FastFinderTests.Command(Viewer, "Spalten einrichten"),
                              Sub(w)
                                  Dim c As Control = w.Controls.Cast(Of Control).Single(Function(x) x.GetType.Name = "ColumnConfigControl")
                                  column = CType(FastFinderTests.M(c, "MappingName"), Control).Text
                                  CType(FastFinderTests.M(c, "UserFriendlyName"), TextBox).Text = "Neuer Name"
                                  FFprepTests.Press(">")(w)
                                  FFprepTests.Press("OK")(w)
                              End Sub)
        Viewer.Close()
        Dim cfg As New ConfigClass
        cfg.Load(New DLM(SQLServerNameOfRegistry))
        Dim saved As ColumnConfig = CType(cfg.AsObject(ConfigItem.DocColumns), ColumnConfig()).Single(Function(x) DLM.DFN(CInt(x.DBFieldID)) = column)
        Assert.Equal("Neuer Name", saved.UserFriendlyName)
        Assert.False(saved.Visible)
    End Sub

End Class
