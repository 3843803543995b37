Imports System.Data.SqlClient

''' <summary>
''' The documents open in the CAD program on some computer: the rows of the open-documents table
''' (DLM.Tables(TableIDs.OpenDocs)), which the add-in writes when a document is opened and
''' deletes when it is closed. Every row stands for a document in use.
''' </summary>
Public Class OpenDoks

    Public Enum Status
        doksOpen = 0
        INUSE = doksOpen
        inEdit = doksOpen
    End Enum

    Public Class Info
        Public Filename As String
        Public Machine As String
        Public Username As String
        Public Timestamp As Date
        Public Status As OpenDoks.Status
    End Class

    Public Class OpenDokInfo
        Inherits Info
    End Class

    ''' <summary>The entries, of the file FileName only when it is given (not Nothing).</summary>
    Public Shared Function ListOfOpenDocuments(ByVal dlm As DLM, ByVal FileName As String) As List(Of OpenDokInfo)
        Dim l As New List(Of OpenDokInfo)
        Using conn As SqlConnection = dlm.OpenConnection(),
              cmd As New SqlCommand("SELECT filename, Rechner, Anwender, EintragDB FROM " & DLM.Tables(DLM.TableIDs.OpenDocs).Name, conn)
            If FileName IsNot Nothing Then
                cmd.CommandText &= " WHERE filename = @filename"
                cmd.Parameters.Add("@filename", SqlDbType.NVarChar, 400).Value = FileName
            End If
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read
                    l.Add(New OpenDokInfo With {.Filename = DLM.getString(r(0), ""), .Machine = DLM.getString(r(1), ""), .Username = DLM.getString(r(2), ""),
                                                .Timestamp = DLM.getDate(r(3), Date.MinValue), .Status = Status.doksOpen})
                End While
            End Using
        End Using
        Return l
    End Function

    Public Shared Function Lookup(ByVal dlm As DLM, ByVal FileName As String) As IEnumerable(Of Info)
        Return ListOfOpenDocuments(dlm, FileName)
    End Function

    ''' <summary>Deletes the entries of the file, on every computer.</summary>
    Public Shared Sub RemoveFromOpenDocumentList(ByVal dlm As DLM, ByVal FileName As String)
        Using conn As SqlConnection = dlm.OpenConnection(),
              cmd As New SqlCommand("DELETE FROM " & DLM.Tables(DLM.TableIDs.OpenDocs).Name & " WHERE filename = @filename", conn)
            cmd.Parameters.Add("@filename", SqlDbType.NVarChar, 400).Value = FileName
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class

''' <summary>The open documents under their older name.</summary>
Public Class OpenDocs
    Inherits OpenDoks
End Class
