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

    ''' <summary>The watched folder: two parts, an assembly of both and its drawing.</summary>
    Public Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ff-viewer-tests")
    Public Shared ReadOnly Files As String() = {"welle.par", "lager.par", "getriebe.asm", "getriebe.dft"}.Select(Function(n) Path.Combine(Root, n)).ToArray
    Private Shared ReadOnly MainModule As Type = GetType(FastFinder.ADO_DB).Assembly.GetType("FastFinder.Main")
    Private Viewer As FFViewer

    Public Sub New(f As SqlServerFixture)
        Prepare(f.ServerName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Viewer IsNot Nothing Then Viewer.Dispose()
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
        SetMain("Config", cfg)
        SetMain("GlobalDLM", New DLM(server))
        Dim app As New SolidEdgeFramework.Application
        For Each f As String In Files
            Dim d As Object = app.Documents.Add(If(f.EndsWith(".par"), "SolidEdge.PartDocument", If(f.EndsWith(".asm"), "SolidEdge.AssemblyDocument", "SolidEdge.DraftDocument")))
            d.Properties.Item("ProjectInformation").PropertyByID(2).Value = Path.GetFileNameWithoutExtension(f).ToUpper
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

    Private Shared Function [Call](o As Object, name As String, ParamArray args() As Object) As Object
        Return FFprepTests.[Call](o, name, args)
    End Function

#End Region

    ''' <summary>
    ''' Job 1: the main window lists the documents of each group in its tab, loaded from the
    ''' database.
    ''' </summary>
    <Fact>
    Public Sub MainWindowListsTheDocumentsOfEachGroup()
        Viewer = StartViewer()
        Assert.StartsWith("FFViewer", Viewer.Text)
        Dim ds As DataSet = CType(FFprepTests.Member(MainMember("_ADO_DB"), "ds"), DataSet)
        Assert.Equal(2, ds.Tables(FFViewer.DokGruppenTypes.Parts.ToString).Rows.Count)
        Assert.Equal(1, ds.Tables(FFViewer.DokGruppenTypes.Assemblies.ToString).Rows.Count)
    End Sub

End Class
