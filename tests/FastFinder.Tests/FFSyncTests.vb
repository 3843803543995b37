Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Xunit

''' <summary>
''' FFSync as it runs (mono FFSync.exe, under the tests' X display for its DoEvents calls) on a
''' watched folder of files made through the Solid Edge stand-in, against the SQL Server stand-in.
''' </summary>
<Collection("SqlServer")>
Public Class FFSyncTests
    Implements IDisposable

    Private ReadOnly d As New DLM(SQLServerNameOfRegistry)
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ffsync-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The database as FFprep's CreateDatabaseForm makes it (tables of DLM.Tables), no documents;
    ''' the watched folder, other documents "pdf;txt" and custom property "Farbe" as Custom01 for
    ''' all users; a part (title, custom properties, a text in the number field "hwa"), an
    ''' assembly using it twice, a draft of the assembly, and three other files.
    ''' </summary>
    Public Sub New(f As SqlServerFixture)
        SQLServerNameOfRegistry = f.ServerName
        FFprepTests.CreateDatabase(f.ServerName)

        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsString(ConfigItem.WatchFolder, "") = Folder
        cfg.AsBoolean(ConfigItem.FastFinderDocumentsActive, "") = True
        cfg.AsString(ConfigItem.FastFinderDocumentsFilter, "") = "pdf;txt"
        cfg.AsString(ConfigItem.FFCustomProp1AsNr1, "") = "Farbe"
        cfg.Save(d)

        Directory.CreateDirectory(Path.Combine(Folder, "Proj", "Sub"))
        Dim app As New SolidEdgeFramework.Application
        Dim part As SolidEdgeFramework.SolidEdgeDocument = app.Documents.Add("SolidEdge.PartDocument")
        part.Properties("SummaryInformation").PropertyByID(2).Value = "Welle"
        part.Properties("Custom").Add("Farbe", "rot")
        part.Properties("Custom").Add("Laenge", 120.5)
        part.Properties("Custom").Add("hwa", "breit")
        part.SaveAs(Path.Combine(Folder, "Proj", "Sub", "welle.par"))
        part.Close()
        Dim asm As SolidEdgeAssembly.AssemblyDocument = app.Documents.Add("SolidEdge.AssemblyDocument")
        asm.Occurrences.AddByFilename(Path.Combine(Folder, "Proj", "Sub", "welle.par"))
        asm.Occurrences.AddByFilename(Path.Combine(Folder, "Proj", "Sub", "welle.par"))
        asm.SaveAs(Path.Combine(Folder, "Proj", "antrieb.asm"))
        asm.Close()
        Dim dft As SolidEdgeDraft.DraftDocument = app.Documents.Add("SolidEdge.DraftDocument")
        dft.ModelLinks.Add(Path.Combine(Folder, "Proj", "antrieb.asm"))
        dft.SaveAs(Path.Combine(Folder, "Proj", "antrieb.dft"))
        dft.Close()
        File.WriteAllText(Path.Combine(Folder, "Proj", "notes.txt"), "notes")
        File.WriteAllText(Path.Combine(Folder, "spec.pdf"), "%PDF-1.4")
        File.WriteAllText(Path.Combine(Folder, "photo.xyz"), "not listed")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As String In {Folder, Folder & "2", Folder & "_private"}.Where(AddressOf Directory.Exists)
            Directory.Delete(f, True)
        Next
    End Sub

    ''' <summary>Runs FFSync.exe with the arguments; its exit code and console output.</summary>
    Private Shared Function Run(ParamArray Args As String()) As Tuple(Of Integer, String)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FFSync.exe") & """ " & String.Join(" ", Args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Tuple.Create(p.ExitCode, output)
        End Using
    End Function

    ''' <summary>A column of the document row of a file name; Nothing when there is no such row.</summary>
    Private Function Value(Column As String, FileName As String) As Object
        d.SQLParam(DLM.Tables(DLM.TableIDs.Dok), "Dateiname", FileName)
        Return d.SQLExecute("SELECT " & Column & " FROM " & DLM.Tables(DLM.TableIDs.Dok).Name & " WHERE Dateiname = @Dateiname", 2)
    End Function

    ''' <summary>
    ''' Without a folder FFSync scans the first watched folder: CAD files come in with their
    ''' properties (a mapped custom property in its column, the others as rows of their own) and
    ''' links, other files when their type is listed, each with its folder levels below the watched
    ''' folder; exit code 0.
    ''' </summary>
    <Fact>
    Public Sub NewFilesAreAddedWithPropertiesAndLinks()
        Dim r = Run()
        Assert.Equal(0, r.Item1)
        Assert.Contains("5 neue Dateien", r.Item2)
        Assert.Equal("Welle", Value("Titel", "welle.par"))
        Assert.Equal("rot", Value("Custom01", "welle.par"))
        Assert.Equal({"Proj", "Sub", ""}, {"Ebene1", "Ebene2", "Ebene3"}.Select(Function(c) Value(c, "welle.par")))
        d.SQLParam(DLM.Tables(DLM.TableIDs.DokUserProperty), "Name", "Laenge")
        Assert.Equal(120.5, d.SQLExecute("SELECT WertDouble FROM DLM_Benutzereigenschaften WHERE Name = @Name", 2))
        d.SQLParam(DLM.Tables(DLM.TableIDs.AsmLink), "LinkDateiname", "welle.par")
        Assert.Equal(2, d.SQLExecute("SELECT Anzahl FROM DLM_Links_Baugruppe WHERE LinkDateiname = @LinkDateiname", 2))
        Assert.Equal(-1, Value("ErstelltMit", "spec.pdf"))
        Assert.Null(Value("Dateiname", "photo.xyz"))
    End Sub

    ''' <summary>A second run finds every file up to date: nothing changes, exit code 1.</summary>
    <Fact>
    Public Sub SecondRunHasNothingToDo()
        Assert.Equal(0, Run(Folder).Item1)
        Dim r = Run(Folder)
        Assert.Equal(1, r.Item1)
        Assert.DoesNotContain("Dateien", r.Item2)
    End Sub

    ''' <summary>
    ''' A file written after its row was stored is stored anew; an assembly made a family stores
    ''' its members, each with the assembly's mapped custom property.
    ''' </summary>
    <Fact>
    Public Sub ChangedFileIsUpdated()
        Run(Folder)
        Dim app As New SolidEdgeFramework.Application
        Dim part As SolidEdgeFramework.SolidEdgeDocument = app.Documents.Open(Path.Combine(Folder, "Proj", "Sub", "welle.par"))
        part.Properties("SummaryInformation").PropertyByID(2).Value = "Welle 2"
        part.Save()
        part.Close()
        Dim r = Run(Folder)
        Assert.Equal(0, r.Item1)
        Assert.Contains("1 geänderte Dateien", r.Item2)
        Assert.Equal("Welle 2", Value("Titel", "welle.par"))
        FFprepTests.MakeFamily(Path.Combine(Folder, "Proj", "antrieb.asm"), "Farbe", "blau")
        Assert.Equal(0, Run(Folder).Item1)
        Assert.Equal({"blau", "blau", "blau"}, {"antrieb.asm", "antrieb.asm!m1", "antrieb.asm!m2"}.Select(Function(n) Value("Custom01", n)))
    End Sub

    ''' <summary>The row of a file that is gone is deleted.</summary>
    <Fact>
    Public Sub DeletedFilesRowGoes()
        Run(Folder)
        File.Delete(Path.Combine(Folder, "Proj", "notes.txt"))
        Dim r = Run(Folder)
        Assert.Equal(0, r.Item1)
        Assert.Contains("1 nicht mehr vorhandene Dateien", r.Item2)
        Assert.Null(Value("Dateiname", "notes.txt"))
    End Sub

    ''' <summary>
    ''' A folder outside the watched folders is not scanned, nor one whose name only begins with a
    ''' watched folder's: exit code 1. A watched folder whose name begins with another's gives its
    ''' files the levels below itself.
    ''' </summary>
    <Fact>
    Public Sub FolderOutsideWatchFoldersIsNotScanned()
        Dim r = Run(Path.GetTempPath())
        Assert.Equal(1, r.Item1)
        Assert.Null(Value("Dateiname", "spec.pdf"))
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsString(ConfigItem.WatchFolder, "") = Folder & ";" & Folder & "2"
        cfg.Save(d)
        For Each f As String In {Path.Combine(Folder & "2", "Teile", "plan.pdf"), Path.Combine(Folder & "_private", "secret.pdf")}
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            File.WriteAllText(f, "%PDF-1.4")
        Next
        Assert.Equal(1, Run(Folder & "_private").Item1)
        Assert.Null(Value("Dateiname", "secret.pdf"))
        Assert.Equal(0, Run(Folder & "2").Item1)
        Assert.Equal("Teile", Value("Ebene1", "plan.pdf"))
    End Sub
End Class
