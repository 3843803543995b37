' Lets the user open an Excel workbook, lists its tables in ComboBoxTables and shows the selected
' one in DataGrid1. Button1 opens the file through Jet OLE DB and keeps the connection in
' connExcel. Selecting an entry then queries that same connection, so a selection only loads data
' after a successful open. The rows are copied into a new untyped DataTable, which replaces the
' grid's previous source.
Imports FastFinderCommons.Utils

Public Class ExcelViewer
    '''<summary>
    ''' OLEDBVerbindung
    '''</summary>
    Dim connExcel As System.Data.OleDb.OleDbConnection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        With OpenFileDialog1
            If .ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Dim connString As String
            Dim drTables As System.Data.DataTable
            Dim drTbl As System.Data.DataRow


            ' Verbindung zu Excel herstellen:
            connString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source =" & .FileName & ";Extended Properties =""Excel 8.0;HDR=YES"""

            ' HDR=YES makes Jet treat the first row of each sheet as column headers. "Excel 8.0"
            ' selects the .xls workbook format.
            connExcel = New System.Data.OleDb.OleDbConnection(connString)

            Try
                connExcel.Open()
            Catch ex As Exception
                MsgBox(String.Format("Fehler beim Öffnen der Excel-Tabelle. Die Datei {0} ist möglicherweise beschädigt oder kann von Excel nicht gelesen werden. Die Blattformate können nicht eingelesen werden. {1}Meldung: {2}", .FileName, vbCrLf, ex.Message), MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End Try
            ' Tabellennamen ermitteln, um in ComboBoxTables zu schreiben.
            drTables = connExcel.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            ' The list is rebuilt from scratch, so entries from a previously opened workbook do
            ' not remain.
            ComboBoxTables.Items.Clear()
            For Each drTbl In drTables.Rows
                ComboBoxTables.Items.Add(drTbl("TABLE_NAME").ToString)
            Next

        End With
    End Sub

    Private Sub ComboBoxTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTables.SelectedIndexChanged
        Dim cmdExcel As System.Data.OleDb.OleDbCommand
        Dim dtrExcel As OleDb.OleDbDataReader = Nothing
        Dim dt As DataTable
        Dim dr As DataRow
        dt = New DataTable


        ' Excel-Datei mit SELECT-Anweisung von Tabelle öffnen:
        Try
            ' The selected name is enclosed in brackets so that names containing spaces or "$"
            ' form a valid table identifier.
            cmdExcel = New System.Data.OleDb.OleDbCommand _
               (String.Format("Select * From [{0}]", ComboBoxTables.SelectedItem), connExcel)
            dtrExcel = cmdExcel.ExecuteReader
        Catch ex As Exception
            ' If the command fails, the error is shown and the grid keeps its previous contents.
            ExceptionBox("", ex)
            Exit Sub
        End Try
        Try
            Do While dtrExcel.Read
                dr = dt.NewRow
                For iCol As Integer = 0 To dtrExcel.FieldCount - 1
                    ' Columns are created as the first row needs them. Each one is named after its
                    ' index ("0", "1", ...), so the grid shows numbers rather than the sheet's
                    ' header texts.
                    While dt.Columns.Count <= iCol
                        dt.Columns.Add(iCol)
                    End While
                    dr.Item(iCol) = dtrExcel(iCol)
                Next
                dt.Rows.Add(dr)
            Loop

        Finally
            ' Closing the reader in Finally keeps connExcel usable for the next selection, even
            ' when reading fails.
            dtrExcel.Close()
        End Try
        DataGrid1.DataSource = dt
    End Sub


End Class
