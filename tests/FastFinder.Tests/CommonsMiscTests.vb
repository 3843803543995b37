Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.FilterTypes
Imports Xunit

''' <summary>Search filters and the licence of FastFinderCommons.</summary>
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

    ''' <summary>
    ''' A missing licence, the 256 dashes the add-in writes over a refused one and a licence whose
    ''' signature is not the maker's are all refused and grant no users.
    ''' </summary>
    <Fact>
    Public Sub LicenceWithoutValidSignatureIsRefused()
        Dim forged As String = "<Licence><Customer>X</Customer><Kind>Full</Kind><Users>5</Users>" &
            "<Signature>" & Convert.ToBase64String(New Byte(255) {}) & "</Signature></Licence>"
        For Each xml As String In {Nothing, "".PadRight(256, "-"c), forged}
            Dim l As New Licence(xml, True)
            Assert.True(l.isInValid)
            Assert.StartsWith("-", l.VerifyLicence(0))
            Assert.Equal(0, l.getAnzahlUser)
            Assert.Equal(Licence.eKind.Viewer, l.getKind)
        Next
    End Sub

End Class

''' <summary>The file name generator against the documents table of the database.</summary>
<Collection("SqlServer")>
Public Class GenerateFileNameTests

    Public Sub New(f As SqlServerFixture)
        Dim d As New DLM(SQLServerNameOfRegistry)
        If d.SQLExecute("SELECT * FROM MASTER.DBO.SYSDATABASES WHERE NAME='DLM_SE'", 2, "master") Is Nothing Then d.SQLExecute("CREATE DATABASE DLM_SE", 1, "master")
        Dim t As DLM.TableSpec = DLM.Tables(DLM.TableIDs.Dok)
        Try
            d.SQLExecute("CREATE TABLE " & t.Name & " (" & String.Join(", ", t.Fields.Where(Function(x) Not TypeOf x Is DLM.AdditionalField).Select(Function(x) "[" & x.Name & "] " & x.TypeSpec)) & ")", 1)
        Catch ex As SqlClient.SqlException When ex.Number = 2714
        End Try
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
