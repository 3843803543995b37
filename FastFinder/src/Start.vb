''' <summary>The program starts in Main.g.</summary>
Friend Module Start
    <STAThread()>
    Friend Sub Main()
        g()
    End Sub
End Module
