Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Microsoft.Win32
Imports SolidEdgeFramework
Imports Xunit

''' <summary>
''' The add-in FFedge as the CAD program runs it: through ISolidEdgeAddIn, the commands of its
''' AddIn object and the application events of the Solid Edge stand-in, on the SQL Server stand-in.
''' Without a licence the add-in hides, so the commands are sent to the connected add-in directly.
''' </summary>
<Collection("SqlServer")>
Public Class FFedgeTests

    ''' <summary>The watched folder; the add-in loads the settings once per process.</summary>
    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ff-edge-tests")
    Private Shared ReadOnly Template As String = Path.Combine(Root, "vorlage.par")

    Private ReadOnly App As New SolidEdgeFramework.Application
    Private ReadOnly AddIn As New SolidEdgeFramework.AddIn("FFedge.Addin")
    Private ReadOnly Edge As ISolidEdgeAddIn = New FFedge.Addin
    Private ReadOnly Db As New DLM(SQLServerNameOfRegistry)

    Public Sub New(f As SqlServerFixture)
        Directory.CreateDirectory(Root)
        FFprepTests.CreateDatabase(f.ServerName)
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsString(ConfigItem.WatchFolder, "") = Root
        cfg.AsInteger(ConfigItem.CurrentDBVersion, "") = 4
        cfg.AsString(ConfigItem.NonWeldmentTemplate, "") = Template
        cfg.Save(Db)
        If Not File.Exists(Template) Then
            Dim d As SolidEdgeDocument = App.Documents.Add("SolidEdge.PartDocument")
            d.SaveAs(Template)
            d.Close()
        End If
    End Sub

    ''' <summary>The answer to a dialog of the add-in: closed with OK.</summary>
    Private Shared ReadOnly OK As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ''' <summary>Starts the add-in as the host does: OnConnection, then the application environment, whose licence check hides it.</summary>
    Private Sub Connect()
        Edge.OnConnection(App, SeConnectMode.seConnectAtStartup, AddIn)
        FFprepTests.Answering(Sub() Edge.OnConnectToEnvironment("{26618394-09D6-11d1-BA07-080036230602}", App, True), OK)
    End Sub

    Private Function Scalar(sql As String, table As DLM.TableSpec, field As String, value As Object) As Object
        Db.clearSQLParams()
        Db.SQLParam(table, field, value)
        Return Db.SQLExecute(sql, 2)
    End Function

    Private Function DocRow(file As String) As Object
        Return Scalar("SELECT DokID FROM DLM_Dokumente WHERE PathAndName = @PathAndName", DLM.Tables(0), "PathAndName", New MyFileClass(file, Root, False).FullName)
    End Function

    ''' <summary>The creation and save time of the file's row.</summary>
    Private Function Dates(file As String) As IEnumerable(Of Object)
        Return {"Erstellt", "Gespeichert"}.Select(Function(column) Scalar("SELECT " & column & " FROM DLM_Dokumente WHERE PathAndName = @PathAndName", DLM.Tables(0), "PathAndName", New MyFileClass(file, Root, False).FullName)).ToList
    End Function

    Private Function NewFile(progId As String, name As String) As SolidEdgeDocument
        Dim d As SolidEdgeDocument = App.Documents.Add(progId)
        d.SaveAs(Path.Combine(Root, Guid.NewGuid().ToString("N").Substring(0, 8) & name))
        Return d
    End Function

    ''' <summary>RegisterFunction writes the add-in's class key with its environments, UnregisterFunction removes it.</summary>
    <Fact>
    Public Sub RegistrationWritesAndRemovesTheAddInKeys()
        Dim key As String = "CLSID\{" & GetType(FFedge.Addin).GUID.ToString & "}"
        FFedge.Addin.RegisterFunction(GetType(FFedge.Addin))
        Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(key)
            Assert.Equal(1, k.GetValue("AutoConnect"))
            Assert.NotNull(k.OpenSubKey("Environment Categories\{08244193-B78D-11D2-9216-00C04F79BE98}"))
        End Using
        FFedge.Addin.UnregisterFunction(GetType(FFedge.Addin))
        Assert.Null(Registry.ClassesRoot.OpenSubKey(key))
    End Sub

    ''' <summary>
    ''' OnConnection loads database and settings; without a licence OnConnectToEnvironment says so,
    ''' spoils the stored licence and hides the add-in without buttons; OnDisconnection saves the settings.
    ''' </summary>
    <Fact>
    Public Sub ConnectionHidesTheAddInWithoutLicenceAndSavesTheSettings()
        Edge.OnConnection(App, SeConnectMode.seConnectAtStartup, AddIn)
        Dim shown = FFprepTests.Answering(Sub()
                                  Edge.OnConnectToEnvironment("{26618396-09D6-11D1-BA07-080036230602}", App, True)
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, OK)
        Assert.Equal((120 - 100) * 100 + 7, AddIn.GuiVersion)
        Assert.StartsWith("Keine Lizenz: ", Assert.Single(shown))
        Assert.False(AddIn.Visible)
        Assert.Empty(AddIn.Buttons)
        Dim cfg As New ConfigClass
        cfg.Load("")
        Assert.Equal(New String("-"c, 256), cfg.AsString(ConfigItem.LicenceString, ""))
    End Sub

    ''' <summary>
    ''' Commands of the buttons: the metadata dialog writes what is typed into the document (a
    ''' revision changed in its letter case too), the scale command writes the drawing's scales,
    ''' and "in DB eintragen" writes the document's row.
    ''' </summary>
    <Fact>
    Public Sub CommandsEditMetadataSetTheScaleAndWriteTheRow()
        Connect()
        Dim file As String = Path.Combine(Root, "zeichnung.dft")
        IO.File.WriteAllText(file, "<SolidEdgeStandIn Type=""2""><View Scale=""0.5""/><View Scale=""2""/></SolidEdgeStandIn>")
        Dim d As SolidEdgeDocument = Nothing
        Dim shown = FFprepTests.Answering(Sub()
                                  d = App.Documents.Open(file)
                                  d.Properties.Item("ProjectInformation").PropertyByID(3).Value = "a"
                                  AddIn.DoCommand(0) ' Metadaten
                                  AddIn.DoCommand(5) ' Massstab
                                  AddIn.DoCommand(19) ' inDB
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, Sub(f)
                                           f.Controls.Find("DokuBez", True)(0).Text = "Welle"
                                           f.Controls.Find("RevBez", True)(0).Text = "A"
                                           OK(f)
                                       End Sub)
        Assert.StartsWith("Metadaten bearbeiten: ", Assert.Single(shown))
        Assert.Equal({"Welle", "A"}, {2, 3}.Select(Function(id) d.Properties.Item("ProjectInformation").PropertyByID(id).Value))
        Assert.Equal("1:2; 2:1", d.Properties.Item("Custom").Item("DLM_Massstab").Value)
        Assert.NotNull(DocRow(file))
    End Sub

    ''' <summary>
    ''' Saving writes the author into the file, closing a saved document writes its row (with the
    ''' file's creation and save time), opening writes the open-documents row of this machine,
    ''' quitting clears it.
    ''' </summary>
    <Fact>
    Public Sub DocumentEventsWritePropertiesAndRows()
        Connect()
        Dim d As SolidEdgeDocument = Nothing
        Dim OpenRow As String = "SELECT COUNT(*) FROM DLM_OpenDoks WHERE filename = @filename"
        Dim rows As New List(Of Object)
        Dim shown = FFprepTests.Answering(Sub()
                                  d = NewFile("SolidEdge.PartDocument", "welle.par")
                                  d.Close()
                                  rows.Add(DocRow(d.FullName))
                                  App.Documents.Open(d.FullName)
                                  rows.Add(Scalar(OpenRow, DLM.Tables(6), "filename", New MyFileClass(d.FullName, Root, False).RealName))
                                  App.Quit()
                                  rows.Add(Scalar(OpenRow, DLM.Tables(6), "filename", New MyFileClass(d.FullName, Root, False).RealName))
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub)
        Assert.Empty(shown)
        Assert.Equal(Db.UserName, d.Properties.Item("SummaryInformation").PropertyByID(4).Value)
        Assert.NotNull(rows(0))
        Assert.Equal({1, 0}, {rows(1), rows(2)})
        Assert.All(Dates(d.FullName), Sub(v) Assert.IsType(Of Date)(v))
    End Sub

    ''' <summary>A part saved in work gets its reviewer; saved again in review it keeps the reviewer and the weight in its file.</summary>
    <Fact>
    Public Sub SavingInReviewKeepsTheReviewerAndTheWeight()
        Connect()
        Dim d As SolidEdgeDocument = NewFile("SolidEdge.PartDocument", "welle.par")
        Dim shown = FFprepTests.Answering(Sub()
                                  d.Status = DocumentStatus.igStatusInWork
                                  d.Save()
                                  d.Properties.Item("Custom").Item("DLM_Gewicht").Value = 2.5
                                  d.Status = DocumentStatus.igStatusInReview
                                  d.Save()
                                  d.Close()
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub)
        Assert.Empty(shown)
        Assert.Equal(Db.UserName, Scalar("SELECT " & DLM.DFN(DLM.FieldIDs.prüfer) & " FROM DLM_Dokumente WHERE PathAndName = @PathAndName", DLM.Tables(0), "PathAndName", New MyFileClass(d.FullName, Root, False).FullName))
        Assert.Equal(2.5, CDbl(d.Properties.Item("Custom").Item("DLM_Gewicht").Value))
    End Sub

    ''' <summary>A released (read-only) part is revised: "Revision" saves welle-B.par as welle-C.par, available again.</summary>
    <Fact>
    Public Sub ReleasedPartIsRevisedUnderTheNextRevision()
        Connect()
        Dim d As SolidEdgeDocument = NewFile("SolidEdge.PartDocument", "welle-B.par")
        d.Properties.Item("ProjectInformation").PropertyByID(3).Value = "B"
        d.Status = DocumentStatus.igStatusReleased
        d.Close(True)
        Dim released As String = d.FullName
        File.SetAttributes(released, FileAttributes.ReadOnly)
        Dim shown = FFprepTests.Answering(Sub()
                                  d = App.Documents.Open(released)
                                  AddIn.DoCommand(13) ' Revision
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, OK)
        Assert.StartsWith("Neue Revision erstellen: ", Assert.Single(shown))
        Assert.Equal(released.Replace("welle-B.par", "welle-C.par"), d.FullName)
        Assert.True(File.Exists(d.FullName))
        Assert.Equal(DocumentStatus.igStatusAvailable, d.Status)
    End Sub

    ''' <summary>
    ''' The program buttons start FastFinder (FFViewer and its search and filter buttons, without
    ''' arguments: it reads none) and FFprep (Excel import/export) from the add-in's folder, where
    ''' the build puts them beside the add-in as an installation does.
    ''' </summary>
    <Fact>
    Public Sub ProgramButtonsStartTheProgramsBesideTheAddIn()
        Dim built As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "FFedge", "bin", "Debug", "net48")
        If Not Directory.Exists(built) Then built = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "FFedge", "src", "bin", "Debug", "net48")
        Assert.True(File.Exists(Path.Combine(built, "FFedge.dll")), built)
        Assert.True(File.Exists(Path.Combine(built, "FastFinder.exe")) AndAlso File.Exists(Path.Combine(built, "FFprep.exe")))
        Connect()
        Dim started As New List(Of String)
        Dim shown = FFprepTests.Answering(Sub()
                                  NewFile("SolidEdge.PartDocument", "welle.par")
                                  For Each cmd As Integer In {14, 15, 16, 1} ' FFViewer, FFViewerSearch, FFViewerFilter, ImportExport
                                      Dim before As List(Of Integer) = Process.GetProcesses().Select(Function(p) p.Id).ToList
                                      AddIn.DoCommand(cmd)
                                      started.Add(StartedProgram(before))
                                  Next
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub)
        Assert.Empty(shown)
        Assert.Equal({"FastFinder.exe", "FastFinder.exe", "FastFinder.exe", "FFprep.exe"}, started)
    End Sub

    ''' <summary>
    ''' The program a command started from the add-in's folder, with its arguments (its command
    ''' line from /proc, after the program); the process is ended at once.
    ''' </summary>
    Private Shared Function StartedProgram(before As List(Of Integer)) As String
        Dim folder As String = Path.GetDirectoryName(GetType(FFedge.Addin).Assembly.Location)
        Dim Until As Date = Now.AddSeconds(20)
        Do
            For Each p As Process In Process.GetProcesses().Where(Function(x) Not before.Contains(x.Id))
                Dim args As String()
                Try
                    args = File.ReadAllText("/proc/" & p.Id & "/cmdline").TrimEnd(ChrW(0)).Split(ChrW(0))
                Catch ex As IOException
                    Continue For
                End Try
                Dim i As Integer = Array.FindIndex(args, Function(a) a.EndsWith(".exe") AndAlso Path.GetDirectoryName(Path.GetFullPath(a)) = folder)
                If i < 0 Then Continue For
                p.Kill()
                Return String.Join(" ", {Path.GetFileName(args(i))}.Concat(args.Skip(i + 1)))
            Next
            Threading.Thread.Sleep(100)
        Loop Until Now > Until
        Return Nothing
    End Function

    ''' <summary>A part created in place gets its name from CreateInPlacePartForm and its row, created and saved now, when it opens.</summary>
    <Fact>
    Public Sub PartCreatedInPlaceIsNamedAndWritten()
        Connect()
        Dim start As Date = Now.AddSeconds(-1)
        Dim asm As SolidEdgeDocument = Nothing, part As SolidEdgeDocument = Nothing
        Dim shown = FFprepTests.Answering(Sub()
                                  asm = NewFile("SolidEdge.AssemblyDocument", "baugruppe.asm")
                                  part = App.CreatePartInPlace()
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, OK)
        Assert.StartsWith("Fastfinder : Vor Ort erstellen: ", Assert.Single(shown))
        Assert.Equal(Path.ChangeExtension(asm.FullName, ".par"), part.FullName)
        Assert.All(Dates(part.FullName), Sub(v) Assert.InRange(CDate(v), start, Now))
    End Sub

    ''' <summary>
    ''' "Verwendungen austauschen" offers the revisions of a used part, ordered by revision and
    ''' equal revisions by file name, and proposes the last one.
    ''' </summary>
    <Fact>
    Public Sub UsedPartIsOfferedItsRevisions()
        Connect()
        Dim names As String() = {"welle-a.par", "welle-b1.par", "welle-b2.par"}
        For Each name As String In names
            Dim d As SolidEdgeDocument = App.Documents.Add("SolidEdge.PartDocument")
            d.Properties.Item("ProjectInformation").PropertyByID(2).Value = "WELLE"
            d.Properties.Item("ProjectInformation").PropertyByID(3).Value = If(name = names(0), "A", "B")
            d.SaveAs(Path.Combine(Root, name))
            d.Close()
        Next
        Dim offered As List(Of String) = Nothing, proposed As String = Nothing
        FFprepTests.Answering(Sub()
                                  Dim asm As Object = NewFile("SolidEdge.AssemblyDocument", "baugruppe.asm")
                                  asm.Occurrences.AddByFilename(Path.Combine(Root, names(0)))
                                  AddIn.DoCommand(10) ' Verwendungen austauschen
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub,
                              Sub(w)
                                  Dim row As Object = CType(FFprepTests.Member(w, "Panel1"), Panel).Controls(0)
                                  offered = CType(FFprepTests.Member(row, "ComboBox1"), ComboBox).Items.Cast(Of Object).Select(Function(r) Path.GetFileName(CStr(r.Filename))).ToList
                                  proposed = Path.GetFileName(CStr(row.SelectedRevision.Filename))
                                  w.DialogResult = DialogResult.Cancel
                              End Sub)
        Assert.Equal(names, offered)
        Assert.Equal(names(2), proposed)
    End Sub

End Class
