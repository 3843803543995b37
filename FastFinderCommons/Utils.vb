''' <summary>Small helpers of the programs: error box, input boxes, file attributes.</summary>
Public Module Utils

    ''' <summary>Logs the error and shows it with the exception's details (ex may be Nothing).</summary>
    Public Sub ExceptionBox(ByVal Message As String, ByVal ex As Exception)
        ExceptionBoxForm.ExceptionBox(Message, ex)
    End Sub

    ''' <summary>Text input; Nothing when cancelled.</summary>
    Public Function Eingabe(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, ByVal [Default] As String) As String
        Return InputBox.EingabeText(trans, Prompt, AllowCancel, Title, [Default])
    End Function

    Public Function InputStringBox(ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, Optional ByVal [Default] As String = "") As String
        Return InputBox.EingabeText(Nothing, Prompt, AllowCancel, Title, [Default])
    End Function

    ''' <summary>Deletes the file, also a read-only one; a missing file is no error, others are thrown.</summary>
    Public Sub DeleteFile(ByVal FileName As String)
        If Not IO.File.Exists(FileName) Then Return
        resetReadOnly(FileName)
        IO.File.Delete(FileName)
    End Sub

    Public Function isReadOnly(ByVal FileName As String) As Boolean
        Return (IO.File.GetAttributes(FileName) And IO.FileAttributes.ReadOnly) <> 0
    End Function

    Public Sub setReadOnly(ByVal FileName As String)
        IO.File.SetAttributes(FileName, IO.File.GetAttributes(FileName) Or IO.FileAttributes.ReadOnly)
    End Sub

    Public Sub resetReadOnly(ByVal FileName As String)
        IO.File.SetAttributes(FileName, IO.File.GetAttributes(FileName) And Not IO.FileAttributes.ReadOnly)
    End Sub

    ''' <summary>
    ''' Brackets a batch of folder accesses (which may take long on network folders): the wait
    ''' cursor shows from the first Starts to the matching last Ends.
    ''' </summary>
    Public Class FS
        Private Shared _depth As Integer

        Public Shared Sub FolderAccessStarts()
            _depth += 1
            If _depth = 1 Then Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Shared Sub FolderAccessEnds()
            If _depth > 0 Then _depth -= 1
            If _depth = 0 Then Cursor.Current = Cursors.Default
        End Sub
    End Class

End Module

''' <summary>Command line of the programs (imported by FFprep; it has no members of its own).</summary>
Public Module CommandLine
End Module

''' <summary>Sources of documents to add (imported by FFprep; it has no members of its own).</summary>
Public Module DocumentsSource
End Module
