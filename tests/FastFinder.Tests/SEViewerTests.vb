Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>SEViewer's own code: a tab per file, the fallback where no viewer control can be made, the kept window size.</summary>
Public Class SEViewerTests

    Private Shared Function Invoke(f As SEViewer.SEViewer, Name As String, ParamArray Args As Object()) As Object
        Return GetType(SEViewer.SEViewer).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Args)
    End Function

    ''' <summary>
    ''' Each file gets a tab named after it and holding its path: the draft viewer for a draft, the
    ''' part viewer for the others; a missing file's tab is red.
    ''' </summary>
    <Fact>
    Public Sub OneTabPerFileWithTheViewerOfItsType()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim app As New SolidEdgeFramework.Application
        Dim files As String() = {Path.Combine(dir, "welle.par"), Path.Combine(dir, "welle.dft"), Path.Combine(dir, "missing.asm")}
        For i As Integer = 0 To 1
            Dim doc As SolidEdgeFramework.SolidEdgeDocument = app.Documents.Add({"SolidEdge.PartDocument", "SolidEdge.DraftDocument"}(i))
            doc.SaveAs(files(i))
            doc.Close()
        Next
        Using f As New SEViewer.SEViewer
            For Each file In files
                Assert.False(CBool(Invoke(f, "AddFile", file, "")))
            Next
            Dim tabs = CType(f.Controls(0), TabControl).TabPages
            Assert.Equal({"welle.par", "welle.dft", "missing.asm"}, tabs.Cast(Of TabPage).Select(Function(t) t.Text))
            Assert.Equal(files(1), tabs(1).Tag)
            Assert.IsType(Of AxSEPARTXLib.AxSEpartX)(tabs(0).Controls(0))
            Assert.IsType(Of AxSEDRAFTXLib.AxSEDraftX)(tabs(1).Controls(0))
            Assert.IsType(Of AxSEPARTXLib.AxSEpartX)(tabs(2).Controls(0))
            Assert.Equal(Color.Red, tabs(2).BackColor)
        End Using
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Started for real, the viewer control cannot be made here (no ActiveX): SEViewer logs it and,
    ''' the file being the last one, ends.
    ''' </summary>
    <Fact>
    Public Sub ViewerThatCannotBeMadeIsLoggedAndTheLastFileEnds()
        Dim missing As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".par")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SEViewer.exe") & """ """ & missing & """") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' the log is only appended to: this run's lines are those after its present end
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BraleVo", "FastFinder", "SEViewerLog.txt")
        Dim before As Integer = If(File.Exists(log), File.ReadAllText(log).Length, 0)
        Using p As Process = Process.Start(psi)
            p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(30000))
        End Using
        Assert.Contains("Start OCX: ", File.ReadAllText(log).Substring(before))
    End Sub

    ''' <summary>The form's Load (its files: the test host's arguments); the log it opens is closed again.</summary>
    Private Shared Sub Load(f As SEViewer.SEViewer)
        Invoke(f, "SEViewer_Load", f, EventArgs.Empty)
        Debug.Listeners.Remove(FastFinderCommons.Configuration.twTraceListener)
        FastFinderCommons.Configuration.twTraceListener.Close()
    End Sub

    ''' <summary>The window's size, stored in the registry when it changes, is the size of the next start.</summary>
    <Fact>
    Public Sub WindowSizeIsKeptForTheNextStart()
        Using f As New SEViewer.SEViewer
            Load(f)
            f.Size = New Size(700, 500)
        End Using
        Using g As New SEViewer.SEViewer
            Load(g)
            Invoke(g, "SEViewer_Shown", g, EventArgs.Empty)
            Assert.Equal(New Size(700, 500), g.Size)
        End Using
    End Sub
End Class
