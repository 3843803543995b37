Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports Xunit

''' <summary>Search filters of FastFinderCommons.</summary>
Public Class CommonsMiscTests

    Private Shared Function Docs() As DataTable
        Dim t As New DataTable("Docs")
        t.Columns.Add(DLM.DFN(DLM.FieldIDs.Dateiname), GetType(String))
        t.Columns.Add(DLM.DFN(DLM.FieldIDs.Unterpfad), GetType(String))
        t.Columns.Add(DLM.DFN(DLM.FieldIDs.Status), GetType(Integer))
        t.Rows.Add("Welle.par", "", 3)
        t.Rows.Add("Wellenlager.asm", DBNull.Value, 1)
        t.Rows.Add("Welle.dft", "Zeichnungen", 4)
        t.Rows.Add("Flansch[1].par", "", 5)
        Return t
    End Function

    Private Shared Function Names(t As DataTable, f As Filter) As String()
        Dim v As New DataView(t) With {.RowFilter = f.RowFilter(t)}
        Return (From r As DataRowView In v Select CStr(r(0))).ToArray
    End Function

    ''' <summary>
    ''' A favourite as the search fields build it (file name contains, status at least, not in a
    ''' subfolder) selects the right rows, also after it is stored and read back the way the
    ''' settings keep objects; an empty subfolder also matches a field without value.
    ''' </summary>
    <Fact>
    Public Sub FavouriteFilterSelectsRowsAfterSaving()
        Dim f As New FilterCombinator(New Filter() {
            New FilterStringField(DLM.FieldIDs.Dateiname, "Welle", FilterStringField.CompareType.BeginsWith),
            New FilterNumberField(DLM.FieldIDs.Status, 1, FilterNumberField.CompareType.EqualsGreater),
            New FilterStringField(DLM.FieldIDs.Unterpfad, "", FilterStringField.CompareType.Equal)}, CombinatorType.AND)
        Dim fav As New FilterFavorite With {.Name = "Wellen", .Filter = f}
        Dim m As New MemoryStream
        Dim bf As New BinaryFormatter
        bf.Serialize(m, New FilterFavorite() {fav})
        m.Position = 0
        Dim back As FilterFavorite = CType(bf.Deserialize(m), FilterFavorite())(0)

        Assert.Equal({"Welle.par", "Wellenlager.asm"}, Names(Docs, back.Filter))
        Assert.Equal(f.RowFilter(Docs), back.Filter.RowFilter(Docs))
        Assert.Equal({"Welle.dft", "Flansch[1].par"}, Names(Docs, New FilterNegation(back.Filter)))
    End Sub

    ''' <summary>Wildcards and brackets typed into a search field are taken literally.</summary>
    <Fact>
    Public Sub SearchTextWithBracketsIsLiteral()
        Assert.Equal({"Flansch[1].par"}, Names(Docs, New FilterStringField(DLM.FieldIDs.Dateiname, "[1]", FilterStringField.CompareType.Contains)))
        Assert.Empty(Names(Docs, New FilterStringField(DLM.FieldIDs.Dateiname, "W*", FilterStringField.CompareType.BeginsWith)))
    End Sub

End Class

''' <summary>The file name generator against the documents table of the database.</summary>
<Collection("SqlServer")>
Public Class GenerateFileNameTests

    Public Sub New(f As SqlServerFixture)
        FFprepTests.CreateDatabase(f.ServerName)
    End Sub

    ''' <summary>
    ''' The next running number follows the highest one of the same extension (from the start value
    ''' on), or of all extensions when so set; names of other lengths or with letters do not count.
    ''' </summary>
    <Fact>
    Public Sub NextRunningNumberIsTheFirstFreeOne()
        Dim d As New DLM(SQLServerNameOfRegistry)
        For Each n As String In {"000041.par", "000045.asm", "0000099.par", "00009a.par"}
            d.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Dateiname), n)
            d.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.Checksum), n)
            d.SQLExecute(d.CreateInsertCommandFromSQLParams(DLM.Tables(0)), 1)
        Next
        Dim cfg As New ConfigClass
        cfg.AsInteger(ConfigItem.DLM_LongNr, "") = 6
        cfg.AsObject(ConfigItem.LfdNrPar, "") = 40L
        Dim g As New GenerateFileName(cfg, d) With {.Erweiterung = "par"}
        Assert.Equal("000042.par", g.GenerateAndGetFilename)
        cfg.AsBoolean(ConfigItem.D_ERW_EIG_ERWEITERUNG_GLOBAL, "") = True
        Assert.Equal("000046.par", g.GenerateAndGetFilename)
    End Sub

End Class
