Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Xunit

''' <summary>
''' The rest of jobs 1, 6 and 9 of the main program, started as in FastFinderTests (behind the
''' licence check, on the SQL Server stand-in with the documents of FastFinderTests.Prepare): the
''' documents open in the CAD program, the rename in the parts list and the column setup.
''' </summary>
<Collection("SqlServer")>
Public Class FastFinderJobsTests
    Implements IDisposable

    Private ReadOnly Base As FastFinderTests
    Private Viewer As FFViewer

    Public Sub New(f As SqlServerFixture)
        Base = New FastFinderTests(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Viewer IsNot Nothing Then Viewer.Dispose()
        Base.Dispose()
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
        CType(FastFinderTests.M(usage, "withCheckBoxes"), CheckBox).Checked = True
        Dim node As TreeNode = CType(FastFinderTests.M(usage, "TreeView1"), TreeView).Nodes(1).Nodes("welle.par")
        FFprepTests.Answering(Sub() node.BeginEdit(),
                              Sub(w)
                                  FFprepTests.Press("Assistent...")(w)
                                  FFprepTests.Press("OK")(w)
                              End Sub, FFprepTests.Press("OK", "welle_neu"))
        Assert.EndsWith("--> welle_neu.par", node.Text)
        Dim d As New DLM(SQLServerNameOfRegistry)
        d.SQLParam(DLM.Tables(0), "PNMD5", DLM.Checksum(Path.Combine(FastFinderTests.Root, "welle_neu.par")))
        Assert.Equal("dummy", d.SQLExecute("SELECT " & DLM.DFN(DLM.FieldIDs.Sachnummer) & " FROM DLM_Dokumente WHERE PNMD5 = @PNMD5", 2))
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
