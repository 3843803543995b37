''' <summary>
''' Declares the public class; this declaration adds no members.
''' </summary>
Public Class FolderFilterForm
End Class
