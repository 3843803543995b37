Imports System.IO
Imports FastFinderCommons
Imports Xunit

''' <summary>The Solid Edge stand-in's files under the parts' own property access.</summary>
<Collection("SqlServer")>
Public Class SolidEdgeStandInTests

    Public Sub New(f As SqlServerFixture)
        ConfigTests.CreateConfigTable()
    End Sub

    ''' <summary>
    ''' FFprep's SEProperties writes a user-defined property (by name) and a summary property (by
    ''' ID) into a part that the stand-in saved; a new PropertySets opened read-only on the file
    ''' reads both back.
    ''' </summary>
    <Fact>
    Public Sub PropertyWrittenIntoFileIsReadBackByNewPropertySets()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".par")
        Dim app As New SolidEdgeFramework.Application
        Dim part As SolidEdgeFramework.SolidEdgeDocument = app.Documents.Add("SolidEdge.PartDocument")
        part.SaveAs(file)
        part.Close()

        Dim w As New FFprep.SEProperties
        w.open(file)
        w.write(DLM.SEPropertySetNames(0), "Farbe", "rot")
        w.write(DLM.FieldIDs.Titel, "Welle")
        w.close()

        Dim r As New FFprep.SEProperties
        r.open(file, True)
        Assert.Equal("rot", r.read(DLM.SEPropertySetNames(0), "Farbe", ""))
        Assert.Equal("Welle", r.read(DLM.FieldIDs.Titel, ""))
        IO.File.Delete(file)
    End Sub
End Class
