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
        Assert.Equal((110 - 100) * 100 + 7, AddIn.GuiVersion)
        Assert.StartsWith("Keine Lizenz: ", Assert.Single(shown))
        Assert.False(AddIn.Visible)
        Assert.Empty(AddIn.Buttons)
        Dim cfg As New ConfigClass
        cfg.Load("")
        Assert.Equal(New String("-"c, 256), cfg.AsString(ConfigItem.LicenceString, ""))
    End Sub

    ''' <summary>
    ''' Commands of the buttons: the metadata dialog writes what is typed into the document, the
    ''' scale command writes the drawing's scales, and "in DB eintragen" writes the document's row.
    ''' </summary>
    <Fact>
    Public Sub CommandsEditMetadataSetTheScaleAndWriteTheRow()
        Connect()
        Dim file As String = Path.Combine(Root, "zeichnung.dft")
        IO.File.WriteAllText(file, "<SolidEdgeStandIn Type=""2""><View Scale=""0.5""/><View Scale=""2""/></SolidEdgeStandIn>")
        Dim d As SolidEdgeDocument = Nothing
        Dim shown = FFprepTests.Answering(Sub()
                                  d = App.Documents.Open(file)
                                  AddIn.DoCommand(0) ' Metadaten
                                  AddIn.DoCommand(5) ' Massstab
                                  AddIn.DoCommand(19) ' inDB
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, Sub(f)
                                           f.Controls.Find("DokuBez", True)(0).Text = "Welle"
                                           OK(f)
                                       End Sub)
        Assert.StartsWith("Metadaten bearbeiten: ", Assert.Single(shown))
        Assert.Equal("Welle", d.Properties.Item("ProjectInformation").PropertyByID(2).Value)
        Assert.Equal("1:2; 2:1", d.Properties.Item("Custom").Item("DLM_Massstab").Value)
        Assert.NotNull(DocRow(file))
    End Sub

    ''' <summary>
    ''' Saving writes the author into the file, closing a saved document writes its row,
    ''' opening writes the open-documents row of this machine, quitting clears it.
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
    End Sub

    ''' <summary>A part created in place gets its name from CreateInPlacePartForm and its row when it opens.</summary>
    <Fact>
    Public Sub PartCreatedInPlaceIsNamedAndWritten()
        Connect()
        Dim asm As SolidEdgeDocument = Nothing, part As SolidEdgeDocument = Nothing
        Dim shown = FFprepTests.Answering(Sub()
                                  asm = NewFile("SolidEdge.AssemblyDocument", "baugruppe.asm")
                                  part = App.CreatePartInPlace()
                                  Edge.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
                              End Sub, OK)
        Assert.StartsWith("Fastfinder : Vor Ort erstellen: ", Assert.Single(shown))
        Assert.Equal(Path.ChangeExtension(asm.FullName, ".par"), part.FullName)
        Assert.NotNull(DocRow(part.FullName))
    End Sub

End Class
