Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The data layer: connection to the product database on SQL Server, the catalogue of its tables
''' (one schema for every program) and helpers for its values.
''' </summary>
Partial Public Class DLM

    Public Const DatabaseName As String = "DLM_SE"

    ''' <summary>Database roles; FFprep grants each of them rights on every table.</summary>
    Public Shared ReadOnly Roles As String() = {"DLM_SldEdgeUsers", "DLM_SldEdgePruefer", "DLM_SldEdgeViewers"}

    ''' <summary>Property set names of the CAD files; index 0 is the set of the user-defined properties.</summary>
    Public Shared ReadOnly SEPropertySetNames As String() = {"Custom", "SummaryInformation", "DocumentSummaryInformation", "MechanicalModeling", "ProjectInformation", "ExtendedSummaryInformation"}

    ' User-defined properties (Tables(1)): per value type its type id, .NET type and value column.
    Public Shared ReadOnly cBenType As Integer() = {cBenTypeIDs.Int, cBenTypeIDs.Double, cBenTypeIDs.DateTime, cBenTypeIDs.Bool, cBenTypeIDs.String}
    Public Shared ReadOnly cBenTypes As Type() = {GetType(Integer), GetType(Double), GetType(DateTime), GetType(Boolean), GetType(String)}
    Public Shared ReadOnly cBenWert As String() = {"WertInt", "WertDouble", "WertDatum", "WertBool", "Wert"}

#Region "Field and table specs"
    ''' <summary>One column of a table. TypeSpec is its type as CREATE TABLE writes it.</summary>
    Public Class FieldSpec
        Public FieldID As FieldIDs
        Public Name As String
        Public SqlDBType As SqlDbType
        Public TypeSpec As String

        Public Sub New(ByVal FieldID As FieldIDs, ByVal Name As String, ByVal SqlDBType As SqlDbType, ByVal Size As Integer)
            Me.FieldID = FieldID
            Me.Name = Name
            Me.SqlDBType = SqlDBType
            Select Case SqlDBType
                Case SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.NChar
                    TypeSpec = String.Format("{0}({1})", SqlDBType.ToString.ToLower, Size)
                Case SqlDbType.Decimal
                    TypeSpec = "decimal(18, 3)"
                Case Else
                    TypeSpec = SqlDBType.ToString.ToLower
            End Select
        End Sub
    End Class

    ''' <summary>A field of the catalogue that is no column: the query computes it (never created, never written).</summary>
    Public Class AdditionalField
        Inherits FieldSpec
        Public Sub New(ByVal FieldID As FieldIDs, ByVal Name As String, ByVal SqlDBType As SqlDbType)
            MyBase.New(FieldID, Name, SqlDBType, 0)
        End Sub
    End Class

    ''' <summary>A column of a table built at run time (e.g. FFprep's import table).</summary>
    Public Class TableField
        Inherits FieldSpec
        Public Caption As String
        Public Sub New(ByVal Name As String, ByVal Caption As String, ByVal SqlDBType As SqlDbType, ByVal Size As Integer)
            MyBase.New(FieldIDs.NONE, Name, SqlDBType, Size)
            Me.Caption = Caption
        End Sub
    End Class

    ''' <summary>Property of a CAD file: index into SEPropertySetNames and property id (Integer) or name (String).</summary>
    Public Class SEProperty
        Public SetNameId As SEPropertySetNameIds
        Public ID As Object
        Public Sub New(ByVal SetNameId As SEPropertySetNameIds, ByVal ID As Object)
            Me.SetNameId = SetNameId
            Me.ID = ID
        End Sub
    End Class

    ''' <summary>A column whose value the programs read from a property of the file.</summary>
    Public Class SEPropertyField
        Inherits FieldSpec
        Public SEProperty As SEProperty
        Public Sub New(ByVal FieldID As FieldIDs, ByVal Name As String, ByVal SqlDBType As SqlDbType, ByVal Size As Integer, ByVal SetNameId As SEPropertySetNameIds, ByVal ID As Object)
            MyBase.New(FieldID, Name, SqlDBType, Size)
            SEProperty = New SEProperty(SetNameId, ID)
        End Sub
    End Class

    ''' <summary>
    ''' One table. MoreArgs goes inside CREATE TABLE after the columns, AlterAdd into a following
    ''' ALTER TABLE ... ADD. CanRead/CanWrite tell whether the users' roles may read and change it.
    ''' </summary>
    Public Class TableSpec
        Public Name As String
        Public Fields As List(Of FieldSpec)
        Public MoreArgs As String
        Public AlterAdd As String
        Public CanRead As Boolean
        Public CanWrite As Boolean
        Public Sub New(ByVal Name As String, ByVal Fields As List(Of FieldSpec), ByVal MoreArgs As String, ByVal AlterAdd As String, ByVal CanRead As Boolean, ByVal CanWrite As Boolean)
            Me.Name = Name
            Me.Fields = Fields
            Me.MoreArgs = MoreArgs
            Me.AlterAdd = AlterAdd
            Me.CanRead = CanRead
            Me.CanWrite = CanWrite
        End Sub
    End Class
#End Region

#Region "Catalogue"
    Private Shared Function DocField(ByVal ID As FieldIDs, ByVal Name As String, ByVal Type As SqlDbType, Optional ByVal Size As Integer = 255) As FieldSpec
        Return New FieldSpec(ID, Name, Type, Size)
    End Function

    Private Shared Function Col(ByVal Name As String, ByVal Type As SqlDbType, Optional ByVal Size As Integer = 255) As FieldSpec
        Return New FieldSpec(FieldIDs.NONE, Name, Type, Size)
    End Function

    ''' <summary>A property of a standard set, found by its id.</summary>
    Private Shared Function PropField(ByVal ID As FieldIDs, ByVal Name As String, ByVal Type As SqlDbType, ByVal SetId As SEPropertySetNameIds, ByVal PropID As Integer, Optional ByVal Size As Integer = 255) As FieldSpec
        Return New SEPropertyField(ID, Name, Type, Size, SetId, PropID)
    End Function

    ''' <summary>A user-defined property, found by its name, which is the column name.</summary>
    Private Shared Function UserField(ByVal ID As FieldIDs, ByVal Name As String, ByVal Type As SqlDbType, Optional ByVal Size As Integer = 255) As FieldSpec
        Return New SEPropertyField(ID, Name, Type, Size, SEPropertySetNameIds.Custom, Name)
    End Function

    Private Shared Function DocumentFields() As List(Of FieldSpec)
        Dim S = SEPropertySetNameIds.SummaryInformation, D = SEPropertySetNameIds.DocumentSummaryInformation
        Dim PI = SEPropertySetNameIds.ProjectInformation
        Dim L As New List(Of FieldSpec) From {
            DocField(FieldIDs.DokID, "DokID", SqlDbType.UniqueIdentifier),
            DocField(FieldIDs.Dateiname, "Dateiname", SqlDbType.NVarChar),
            DocField(FieldIDs.Erweiterung, "Erweiterung", SqlDbType.NVarChar, 15),
            DocField(FieldIDs.i9_PfadNameTyp, "PathAndName", SqlDbType.NVarChar, 1000),
            DocField(FieldIDs.Checksum, "PNMD5", SqlDbType.NVarChar),
            DocField(FieldIDs.Changed, "Geaendert", SqlDbType.DateTime),
            DocField(FieldIDs.Changer, "GeaendertVon", SqlDbType.NVarChar),
            DocField(FieldIDs.Ebene1, "Ebene1", SqlDbType.NVarChar),
            DocField(FieldIDs.Ebene2, "Ebene2", SqlDbType.NVarChar),
            DocField(FieldIDs.Ebene3, "Ebene3", SqlDbType.NVarChar),
            DocField(FieldIDs.Ebene4, "Ebene4", SqlDbType.NVarChar),
            DocField(FieldIDs.Ebene5, "Ebene5", SqlDbType.NVarChar),
            DocField(FieldIDs.SavedVersion, "ErstelltMit", SqlDbType.Int),
            DocField(FieldIDs.IntVersion, "GespeichertMit", SqlDbType.Int),
            DocField(FieldIDs.FOPStatus, "FOP", SqlDbType.Int),
            DocField(FieldIDs.FilesizeInBytes, "Dateigroesse", SqlDbType.Int),
            New AdditionalField(4, "StatusNr", SqlDbType.Int),
            New AdditionalField(5, "DMSStatus", SqlDbType.Int),
            PropField(FieldIDs.DokBez, "DokBez", SqlDbType.NVarChar, PI, 2),
            PropField(FieldIDs.Revision, "Revision", SqlDbType.NVarChar, PI, 3, 63),
            PropField(FieldIDs.Projekt, "Projekt", SqlDbType.NVarChar, PI, 4),
            PropField(FieldIDs.Titel, "Titel", SqlDbType.NVarChar, S, 2),
            PropField(FieldIDs.Thema, "Thema", SqlDbType.NVarChar, S, 3),
            PropField(FieldIDs.Autor, "Autor", SqlDbType.NVarChar, S, 4),
            PropField(FieldIDs.Keywords, "Stichwoerter", SqlDbType.NVarChar, S, 5),
            PropField(FieldIDs.Kommentar, "Kommentar", SqlDbType.NVarChar, S, 6, 1000),
            PropField(FieldIDs.Bearbeiter, "Bearbeiter", SqlDbType.NVarChar, S, 8),
            PropField(FieldIDs.CreationTime, "Erstellt", SqlDbType.DateTime, S, 12),
            PropField(FieldIDs.LastSaveTime, "Gespeichert", SqlDbType.DateTime, S, 13),
            PropField(FieldIDs.Kategory, "Kategorie", SqlDbType.NVarChar, D, 2),
            PropField(FieldIDs.Manager, "Manager", SqlDbType.NVarChar, D, 14),
            PropField(FieldIDs.Firma, "Firma", SqlDbType.NVarChar, D, 15),
            PropField(FieldIDs.Material, "Material", SqlDbType.NVarChar, SEPropertySetNameIds.MechanicalModeling, 2),
            PropField(FieldIDs.Status, "Status", SqlDbType.Int, SEPropertySetNameIds.ExtendedSummaryInformation, 8),
            UserField(FieldIDs.DLMStatus, "DLMStatus", SqlDbType.NVarChar, 15),
            UserField(FieldIDs.i6_Bearbeitung_am, "Bearbeitung_am", SqlDbType.DateTime),
            UserField(FieldIDs.RevisionDatum, "DatumRevision", SqlDbType.DateTime),
            UserField(FieldIDs.RevisionText, "VerGrund", SqlDbType.NVarChar),
            UserField(FieldIDs.FreigabeAm, "Freigabe_am", SqlDbType.DateTime),
            UserField(FieldIDs.FreigabeVon, "Freigabe_durch", SqlDbType.NVarChar),
            UserField(FieldIDs.i21_aktuelleRevisonGrund, "RevisionGrund", SqlDbType.NVarChar),
            UserField(FieldIDs.i22_VerfahrensKomponente, "VerfahrensKomponente", SqlDbType.NVarChar),
            UserField(FieldIDs.i23_SeriennrDieseGilt, "SeriennrDieseGilt", SqlDbType.NVarChar),
            UserField(FieldIDs._Category_clsfn_Date, "Kategorisiert", SqlDbType.DateTime),
            UserField(FieldIDs._Category_clsfn_by, "Kategorisiert_von", SqlDbType.NVarChar),
            UserField(FieldIDs.GeprüftAm, "Geprueft_am", SqlDbType.DateTime),
            UserField(FieldIDs.prüfer, "Geprueft_von", SqlDbType.NVarChar),
            UserField(FieldIDs.BearbeitetVon, "Bearbeitet_von", SqlDbType.NVarChar),
            UserField(FieldIDs.RevisionVon, "Revision_von", SqlDbType.NVarChar),
            UserField(FieldIDs.StatusDatum, "Status_am", SqlDbType.DateTime),
            UserField(FieldIDs.StatusVon, "Status_von", SqlDbType.NVarChar),
            UserField(FieldIDs.ArchVerweis, "Archiv_Verweis", SqlDbType.NVarChar),
            UserField(FieldIDs.ArchDatum, "Archiv_am", SqlDbType.DateTime),
            UserField(FieldIDs.ErstelltVON_Original, "Erstellt_von_Original", SqlDbType.NVarChar),
            UserField(FieldIDs.ErstelltAM_Original, "Erstellt_am_Original", SqlDbType.DateTime),
            UserField(FieldIDs.Verfassungsdatum, "Verfasst_am", SqlDbType.DateTime),
            UserField(FieldIDs.ArtikelNr, "ArtikelNr", SqlDbType.NVarChar, 123),
            UserField(FieldIDs._Hauptmerkmal1, "Hauptmerkmal_A", SqlDbType.NVarChar),
            UserField(FieldIDs._Hauptmerkmal2, "Hauptmerkmal_B", SqlDbType.NVarChar),
            UserField(FieldIDs.i78_VBDirectory, "VBDirectory", SqlDbType.NVarChar),
            UserField(FieldIDs.i79_VBFilename, "VBFilename", SqlDbType.NVarChar)}
        For i As Integer = 0 To 4
            L.Add(UserField(FieldIDs.kat1 + i, "Kategorie_" & KategorieLetter(i), SqlDbType.NVarChar))
        Next
        For Each hw As Hauptwert In [Enum].GetValues(GetType(Hauptwert))
            L.Add(UserField(FieldIDs.HWA + hw, "hw" & KategorieLetter(hw).ToLower, SqlDbType.Float))
            L.Add(UserField(FieldIDs.AliasA + hw, "Alias_" & KategorieLetter(hw).ToLower, SqlDbType.NVarChar, 123))
        Next
        For i As Integer = 0 To 9
            L.Add(UserField(FieldIDs.UserDef1 + i, "Custom" & (i + 1).ToString("00"), SqlDbType.NVarChar))
        Next
        Return L
    End Function

    ''' <summary>Columns of the three link tables: document, linked file (checksum PNMD5), count and type.</summary>
    Private Shared Function LinkTable(ByVal Name As String) As TableSpec
        Return New TableSpec(Name, New List(Of FieldSpec) From {
            DocField(FieldIDs.DokID, "DokID", SqlDbType.UniqueIdentifier),
            Col("LinkDateiname", SqlDbType.NVarChar),
            Col("LinkPathAndName", SqlDbType.NVarChar, 1000),
            DocField(FieldIDs.Checksum, "PNMD5", SqlDbType.NVarChar),
            Col("Anzahl", SqlDbType.Int),
            Col("LinkTyp", SqlDbType.Int),
            DocField(FieldIDs.Changed, "Geaendert", SqlDbType.DateTime)}, "PRIMARY KEY ([DokID], [PNMD5])", Nothing, True, True)
    End Function

    ''' <summary>Category tree: level numbers A..E (-1 = level not used), name and the aliases of the main values.</summary>
    Private Shared Function CategoryTable(ByVal Name As String) As TableSpec
        Dim L As New List(Of FieldSpec)
        For Each k As Kategorie In New Kategorie() {Kategorie.A, Kategorie.B, Kategorie.C, Kategorie.D, Kategorie.E}
            L.Add(Col(KategorieColumn(k), SqlDbType.Int))
        Next
        L.Add(Col("Bezeichnung", SqlDbType.NVarChar, 63))
        For Each hw As Hauptwert In [Enum].GetValues(GetType(Hauptwert))
            L.Add(Col(HauptwertDescrColumn(hw), SqlDbType.NVarChar, 123))
        Next
        Return New TableSpec(Name, L, Nothing, Nothing, True, False)
    End Function

    ''' <summary>
    ''' The tables of the database, each defined once; FFprep creates them from here.
    ''' </summary>
    Public Shared ReadOnly Tables As Dictionary(Of Integer, TableSpec) = CreateTables()

    Private Shared Function CreateTables() As Dictionary(Of Integer, TableSpec)
        Dim D As New Dictionary(Of Integer, TableSpec)
        D(TableIDs.Dok) = New TableSpec("DLM_Dokumente", DocumentFields(), Nothing, Nothing, True, True)
        Dim UserProps As New List(Of FieldSpec) From {
            DocField(FieldIDs.DokID, "DokID", SqlDbType.UniqueIdentifier),
            Col("Name", SqlDbType.NVarChar),
            Col("Type", SqlDbType.Int)}
        For i As Integer = 0 To cBenWert.Length - 1
            UserProps.Add(Col(cBenWert(i), New SqlDbType() {SqlDbType.Int, SqlDbType.Float, SqlDbType.DateTime, SqlDbType.Bit, SqlDbType.NVarChar}(i), 4000))
        Next
        UserProps.Add(DocField(FieldIDs.Changed, "Geaendert", SqlDbType.DateTime))
        D(TableIDs.DokUserProperty) = New TableSpec("DLM_Benutzereigenschaften", UserProps, Nothing, Nothing, True, True)
        D(TableIDs.AsmLink) = LinkTable("DLM_Links_Baugruppe")
        D(TableIDs.DftLink) = LinkTable("DLM_Links_Zeichnung")
        D(TableIDs.PrtLink) = LinkTable("DLM_Links_Bauteil")
        ' Removed documents, so that other running instances drop them too.
        D(TableIDs.Deleted) = New TableSpec("DLM_Geloescht", New List(Of FieldSpec) From {
            Col("Date", SqlDbType.DateTime), Col("PNMD5", SqlDbType.NVarChar)}, Nothing, Nothing, True, True)
        ' Who has which file open on which computer.
        D(TableIDs.OpenDocs) = New TableSpec("DLM_OpenDoks", New List(Of FieldSpec) From {
            Col("Dateiname", SqlDbType.NVarChar), Col("filename", SqlDbType.NVarChar, 400), Col("Rechner", SqlDbType.NVarChar, 63),
            Col("Anwender", SqlDbType.NVarChar), Col("EintragDB", SqlDbType.DateTime)}, "PRIMARY KEY ([filename], [Rechner])", Nothing, True, True)
        D(TableIDs.KatAssembly) = CategoryTable("DLM_Kategorien_Baugruppen")
        D(TableIDs.KatDraft) = CategoryTable("DLM_Kategorien_Draft")
        D(TableIDs.KatPart) = CategoryTable("DLM_Kategorien_Bauteile")
        ' Settings, one row per user (Anwender) and item (Eintrag).
        D(TableIDs.Config) = New TableSpec("Konfiguration", New List(Of FieldSpec) From {
            Col("Anwender", SqlDbType.NVarChar), Col("Eintrag", SqlDbType.NVarChar), Col("Wert", SqlDbType.NText)}, Nothing, Nothing, True, True)
        D(TableIDs.Blattformat) = New TableSpec("DLM_Blattformat", New List(Of FieldSpec) From {
            Col("Template", SqlDbType.NVarChar, 63), Col("Blattformat", SqlDbType.NVarChar, 63), Col("VersatzX", SqlDbType.Float),
            Col("VersatzY", SqlDbType.Float), Col("Schriftkopftabelle", SqlDbType.NVarChar, 63)}, Nothing, Nothing, True, True)
        ' Title-block fields and, under the names "Pflichtfeld[.ext]", the mandatory fields.
        D(TableIDs.Schriftkopf) = New TableSpec("DLM_Schriftkopf", New List(Of FieldSpec) From {
            Col("Name", SqlDbType.NVarChar, 63), Col("ID_Nr", SqlDbType.NVarChar, 63), Col("Bezeichnung", SqlDbType.NVarChar),
            Col("Ja_Nein", SqlDbType.Bit), Col("UrsprungX", SqlDbType.Float), Col("UrsprungY", SqlDbType.Float),
            Col("Breite", SqlDbType.Float), Col("Hoehe", SqlDbType.Float), Col("MaxZeichen", SqlDbType.Float),
            Col("L_Z_R", SqlDbType.NVarChar, 15), Col("Schriftart", SqlDbType.NVarChar, 63), Col("Schriftgrad", SqlDbType.Float),
            Col("Fett", SqlDbType.Bit), Col("Kursiv", SqlDbType.Bit), Col("Unterstrichen", SqlDbType.Bit), Col("Farbe", SqlDbType.Int)}, Nothing, Nothing, True, True)
        D(TableIDs.LastChange) = New TableSpec("DLM_Ini", New List(Of FieldSpec) From {
            Col("LetzteDBAktualisierung", SqlDbType.DateTime)}, Nothing, Nothing, True, True)
        Return D
    End Function

    ''' <summary>
    ''' DataSet names of the links: 0..2 are the link tables (assembly, draft, part), by which a
    ''' document finds what it uses; 3..5 the reverse relations, by which it finds who uses it.
    ''' </summary>
    Public Shared ReadOnly RelationName As String() = {Tables(TableIDs.AsmLink).Name, Tables(TableIDs.DftLink).Name, Tables(TableIDs.PrtLink).Name,
        "Verwendung_Baugruppe", "Verwendung_Zeichnung", "Verwendung_Bauteil"}

    ''' <summary>The documents table of the first generation (DLM_SldEdgeDoks), used by its old code.</summary>
    Public Shared ReadOnly SldEdgeDoksSpec As TableSpec = CreateSldEdgeDoksSpec()

    Private Shared Function CreateSldEdgeDoksSpec() As TableSpec
        Dim L As New List(Of FieldSpec) From {Col("DokID", SqlDbType.UniqueIdentifier)}
        For Each n As String In "DokuBez ArtikelNr Dateiname Typ filename DLM_SE Autor Bearbeiter InArbeit InArbeit_von Revision Revision_von Revision_Text Freigegeben Freigegeben_von EintragDB_Von Projekt Material Titel Thema Manager Firma Kategorie Stichwoerter Kommentar Vorlage EbeneA EbeneB EbeneC EbeneD EbeneE Benennung1 Benennung2 Benennung3 KategorieA KategorieB KategorieC KategorieD KategorieE Kategorisiert_von".Split(" "c)
            L.Add(Col(n, SqlDbType.NVarChar))
        Next
        L.Add(Col("RevBez", SqlDbType.NVarChar, 10))
        L.Add(Col("Status", SqlDbType.Int))
        For Each n As String In {"Erstellt", "Gespeichert", "EintragDB", "Kategorisiert"}
            L.Add(Col(n, SqlDbType.DateTime))
        Next
        L.Add(Col("Gewicht", SqlDbType.Decimal))
        For Each hw As Hauptwert In [Enum].GetValues(GetType(Hauptwert))
            L.Add(Col(HauptwertColumn(hw), SqlDbType.Decimal))
            L.Add(Col(HauptwertDescrColumn(hw), SqlDbType.NVarChar, 123))
        Next
        Return New TableSpec("DLM_SldEdgeDoks", L, Nothing, Nothing, True, True)
    End Function

    Private Shared ReadOnly DocFields As Dictionary(Of Integer, FieldSpec) = Tables(TableIDs.Dok).Fields.ToDictionary(Function(x) CInt(x.FieldID))

    ''' <summary>The field of the documents table with this id, or Nothing.</summary>
    Public Shared ReadOnly Property DoksTableFields(ByVal FieldID As FieldIDs) As FieldSpec
        Get
            Dim Result As FieldSpec = Nothing
            DocFields.TryGetValue(FieldID, Result)
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Database field name of a field id: the column of the documents table, else the name of
    ''' the id.
    ''' </summary>
    Public Shared Function DFN(ByVal FieldID As Integer) As String
        Dim Field As FieldSpec = Nothing
        If DocFields.TryGetValue(FieldID, Field) Then Return Field.Name
        Return [Enum].GetName(GetType(FieldIDs), FieldID)
    End Function

    ''' <summary>Translation id of the default title of a field's column.</summary>
    Public Shared Function tID(ByVal FieldID As FieldIDs) As Integer
        Return 2000 + FieldID
    End Function

    ''' <summary>Column of a category level, in the documents table and in the category tables.</summary>
    Public Shared Function KategorieColumn(ByVal k As Kategorie) As String
        Return "Kategorie_" & KategorieLetter(k)
    End Function

    Public Shared Function KategorieLetter(ByVal k As Kategorie) As String
        Return Chr(Asc("A"c) + k)
    End Function

    ''' <summary>Column (and user-defined property) of a main value.</summary>
    Public Shared Function HauptwertColumn(ByVal hw As Hauptwert) As String
        Return "hw" & KategorieLetter(hw).ToLower
    End Function

    Public Shared Function HauptwertPropertyName(ByVal hw As Hauptwert) As String
        Return HauptwertColumn(hw)
    End Function

    ''' <summary>Column of a main value's alias (DFN 69..75).</summary>
    Public Shared Function HauptwertDescrColumn(ByVal hw As Hauptwert) As String
        Return "Alias_" & KategorieLetter(hw).ToLower
    End Function
#End Region

#Region "Values"
    ''' <summary>
    ''' Key of a file in the database: MD5 of the lower-cased path, and for a family member
    ''' "!member" after it, so Checksum(file) &amp; "%" matches the file and all its members.
    ''' "/" counts as "\", as the file system takes both (the parts join paths with "\").
    ''' </summary>
    Public Shared Function Checksum(ByVal PathAndName As String) As String
        Dim Base As String = RemoveMemberName(PathAndName)
        Using md5 As MD5 = MD5.Create()
            Dim Hash As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(Base.Replace("/"c, "\"c).ToLowerInvariant))
            Return BitConverter.ToString(Hash).Replace("-", "") & PathAndName.Substring(Base.Length).ToLowerInvariant
        End Using
    End Function

    ''' <summary>"C:\a\b.asm!m1" gives "C:\a\b.asm"; a name without member stays as it is.</summary>
    Public Shared Function RemoveMemberName(ByVal PathAndName As String) As String
        Dim i As Integer = PathAndName.LastIndexOf("!"c)
        If i > PathAndName.LastIndexOf("\"c) AndAlso i > PathAndName.LastIndexOf("/"c) Then Return PathAndName.Substring(0, i)
        Return PathAndName
    End Function

    Public Shared Function isMember(ByVal PathAndName As String) As Boolean
        Return RemoveMemberName(PathAndName).Length < PathAndName.Length
    End Function

    Public Shared Function getString(ByVal Value As Object, ByVal [Default] As String) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return [Default]
        Return Value.ToString
    End Function

    Public Shared Function getDate(ByVal Value As Object, ByVal [Default] As Date) As Date
        If Value Is Nothing OrElse IsDBNull(Value) OrElse Not IsDate(Value) Then Return [Default]
        Return CDate(Value)
    End Function

    ''' <summary>Text of a field of a row as shown to the user; "" when it is empty or not in the row.</summary>
    Public Shared Function getDBFieldsDisplay(ByVal Row As DataRow, ByVal FieldID As FieldIDs, ByVal Config As Configuration.ConfigClass) As String
        Dim Column As String = DFN(FieldID)
        If Not Row.Table.Columns.Contains(Column) Then Return ""
        Return getString(Row(Column), "")
    End Function
#End Region

#Region "Previews"
    ''' <summary>Preview image (JPEG) of a CAD file, rendered by the CAD program.</summary>
    Public Shared Function CreatePreview(ByVal FileName As String, ByVal seApp As Object) As Byte()
        Dim ImageFile As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".jpg")
        Dim Doc As Object = seApp.Documents.Open(FileName)
        Try
            seApp.ActiveWindow.View.SaveAsImage(ImageFile, 320, 240)
        Finally
            Doc.Close(False)
        End Try
        Try
            Return IO.File.ReadAllBytes(ImageFile)
        Finally
            IO.File.Delete(ImageFile)
        End Try
    End Function

    ''' <summary>Stores the preview of a document in DLM_SldEdgeDoksPreview, replacing an older one.</summary>
    Public Shared Sub AddPreview(ByVal Image As Byte(), ByVal DokId As Object, ByVal FileName As String, ByVal Conn As SqlConnection)
        If Conn.State <> ConnectionState.Open Then Conn.Open()
        Using Cmd As New SqlCommand("DELETE FROM DLM_SldEdgeDoksPreview WHERE DokID = @DokID; INSERT INTO DLM_SldEdgeDoksPreview (DokID, StandPreview, Preview) VALUES (@DokID, 'OK', @Preview)", Conn)
            Cmd.Parameters.AddWithValue("@DokID", DokId)
            Cmd.Parameters.Add("@Preview", SqlDbType.Image).Value = Image
            Cmd.ExecuteNonQuery()
        End Using
    End Sub
#End Region

End Class
