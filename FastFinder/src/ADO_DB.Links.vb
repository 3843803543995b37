Imports FastFinderCommons
Imports FastFinderCommons.DLM

' The documents' links (parts lists, drawings, where-used) through the relations of LoadTablesOfDokGruppe.
Partial Public Class ADO_DB

    ''' <summary>
    ''' The first document row, searched in the group tables in enum order, whose Field has the value
    ''' FieldValue; Nothing if none has it.
    ''' </summary>
    Friend Function FindRowByLinkColumn(ByVal FieldValue As String, ByVal Field As DLM.FieldIDs) As DataRow
        For Each DG As FFViewer.DokGruppenTypes In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
            Dim result As DataRow() = DokTable(DG).Select(DFN(Field) & " = '" & FieldValue.Replace("'", "''") & "'")
            If result.Length > 0 Then Return result(0)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The documents one level away from a document, each once: with isBOM its parts list (the
    ''' documents its links point to, through the link tables 0..2), else its usage (the documents
    ''' whose links point to it, through the reverse relations 3..5).
    ''' </summary>
    Friend Function GetDirectMembers(ByVal DoksRow As DataRow, ByVal isBOM As Boolean) As List(Of DataRow)
        Dim result As New List(Of DataRow)
        Dim DG As FFViewer.DokGruppenTypes = CType([Enum].Parse(GetType(FFViewer.DokGruppenTypes), DoksRow.Table.TableName), FFViewer.DokGruppenTypes)
        For i As Integer = If(isBOM, 0, 3) To If(isBOM, 2, 5)
            Dim RelName As String = RelationName(i) & CInt(DG)
            If Not ds.Relations.Contains(RelName) Then Continue For
            If isBOM Then
                AddLinked(result, DoksRow.GetChildRows(RelName), FieldIDs.Checksum)
            Else
                AddLinked(result, DoksRow.GetParentRows(RelName), FieldIDs.DokID)
            End If
        Next
        Return result
    End Function

    ''' <summary>The drawings whose links point to the document.</summary>
    Friend Function getDrafts(ByVal DoksRow As DataRow) As List(Of DataRow)
        Dim result As New List(Of DataRow)
        Dim RelName As String = RelationName(Relation.DrawingVariant) & CInt([Enum].Parse(GetType(FFViewer.DokGruppenTypes), DoksRow.Table.TableName))
        If ds.Relations.Contains(RelName) Then AddLinked(result, DoksRow.GetParentRows(RelName), FieldIDs.DokID)
        Return result
    End Function

    ''' <summary>Adds the document row of each link row, found by the link row's Field.</summary>
    Private Sub AddLinked(ByVal result As List(Of DataRow), ByVal Links As DataRow(), ByVal Field As DLM.FieldIDs)
        For Each link As DataRow In Links
            Dim row As DataRow = FindRowByLinkColumn(link(DFN(Field)).ToString, Field)
            If row IsNot Nothing AndAlso Not result.Contains(row) Then result.Add(row)
        Next
    End Sub

End Class
