''' <summary>
''' Reuses SelectedFilesErrorsForm unchanged; it adds no members, so all behavior is inherited.
''' </summary>
Public Class AddedFilesErrorsForm
    Inherits SelectedFilesErrorsForm

End Class
