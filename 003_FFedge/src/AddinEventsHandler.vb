Friend Class AddinEventsHandler
    Implements IDisposable
    Friend Sub New(a As SolidEdgeFramework.AddIn)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
