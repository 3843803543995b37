Imports System.IO
Imports Xunit

''' <summary>SEViewer as it runs: the fallback where no viewer control can be made.</summary>
Public Class SEViewerTests

    ''' <summary>
    ''' Started as the README says, the viewer controls cannot be made here (no ActiveX): SEViewer
    ''' logs it for each file, hands each existing file to the desktop's opener (here one that notes
    ''' its argument) and, the last file failing too, ends.
    ''' </summary>
    <Fact>
    Public Sub ViewerThatCannotBeMadeIsLoggedAndTheLastFileEnds()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim files As String() = {Path.Combine(dir, "part.par"), Path.Combine(dir, "draft.dft"), Path.Combine(dir, "missing.par")}
        File.WriteAllText(files(0), "part")
        File.WriteAllText(files(1), "draft")
        Dim opened As String = Path.Combine(dir, "opened.txt")
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & opened & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(dir, "xdg-open") & """").WaitForExit()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SEViewer.exe") & """ " & String.Join(" ", files.Select(Function(f) """" & f & """"))) With {
            .UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("PATH") = dir & ":" & Environment.GetEnvironmentVariable("PATH")
        ' SEViewer starts its log anew; an earlier run's log is removed, so that only this run's is read
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BraleVo", "FastFinder", "SEViewerLog.txt")
        If File.Exists(log) Then File.Delete(log)
        Using p As Process = Process.Start(psi)
            p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(30000))
        End Using
        Assert.Equal(3, File.ReadAllText(log).Split({"Start OCX: "}, StringSplitOptions.None).Length - 1)
        ' the opener runs on its own: its notes are waited for a little
        Dim Until As Date = Now.AddSeconds(10)
        Do While Now < Until AndAlso (Not File.Exists(opened) OrElse File.ReadAllLines(opened).Length < 2)
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal(files.Take(2), File.ReadAllLines(opened).OrderBy(Function(x) Array.IndexOf(files, x)))
        Directory.Delete(dir, True)
    End Sub
End Class
