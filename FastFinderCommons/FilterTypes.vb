Imports System.Globalization

''' <summary>
''' Search filters of the document views. A filter gives a DataView.RowFilter expression for a
''' table and a text for the user. Filters are kept in the settings (search fields, favourites),
''' so every filter class is serialisable.
''' </summary>
Namespace FilterTypes

    ''' <summary>How a FilterCombinator joins its filters; the other names stand for the same two values.</summary>
    Public Enum CombinatorType
        [AND] = 0
        _AND = [AND]
        And_ = [AND]
        [OR] = 1
    End Enum

    <Serializable> Public MustInherit Class Filter
        ''' <summary>Settings of the program: field names for the descriptions.</summary>
        Public Shared Config As Configuration.ConfigClass

        ''' <summary>The DataView.RowFilter expression for Table; "" selects every row.</summary>
        Public MustOverride Function RowFilter(ByVal Table As DataTable) As String

        Public MustOverride ReadOnly Property Description() As String

        ''' <summary>A copy that can be changed without changing this filter.</summary>
        Public Overridable Function Copy() As Filter
            Return CType(MemberwiseClone(), Filter)
        End Function

        Public Overrides Function ToString() As String
            Return Description
        End Function

        ''' <summary>Column reference for an expression: [name], as text for a column of another type.</summary>
        Friend Shared Function Column(ByVal Table As DataTable, ByVal Name As String) As String
            Dim c As String = "[" & Name.Replace("\", "\\").Replace("]", "\]") & "]"
            If Table IsNot Nothing AndAlso Table.Columns.Contains(Name) AndAlso Table.Columns(Name).DataType IsNot GetType(String) Then c = "CONVERT(" & c & ", 'System.String')"
            Return c
        End Function

        ''' <summary>A string literal.</summary>
        Friend Shared Function Quote(ByVal s As String) As String
            Return "'" & s.Replace("'", "''") & "'"
        End Function

        ''' <summary>Text for a LIKE pattern, its wildcards and brackets taken literally.</summary>
        Friend Shared Function LikeText(ByVal s As String) As String
            Dim b As New Text.StringBuilder
            For Each ch As Char In s
                If "*%[]".IndexOf(ch) >= 0 Then b.Append("[").Append(ch).Append("]") Else b.Append(ch)
            Next
            Return b.ToString.Replace("'", "''")
        End Function

        ''' <summary>The name of a field for the user.</summary>
        Friend Shared Function FieldName(ByVal Field As DLM.FieldIDs) As String
            Dim s As String = Nothing
            If Config IsNot Nothing Then s = Config.UserFriendlyName(Field)
            If String.IsNullOrEmpty(s) Then s = DLM.DFN(Field)
            Return s
        End Function
    End Class

    ''' <summary>A condition on one field of the documents.</summary>
    <Serializable> Public MustInherit Class FilterField
        Inherits Filter
        Public Field As DLM.FieldIDs
        Public Value As Object

        ''' <summary>Column of the field in the tables.</summary>
        Public Overridable ReadOnly Property MappingName() As String
            Get
                Return DLM.DFN(Field)
            End Get
        End Property

        ''' <summary>Name of the field for the user (the field lists show it).</summary>
        Public Overridable ReadOnly Property FieldDescription() As String
            Get
                Return FieldName(Field)
            End Get
        End Property
    End Class

    <Serializable> Public Class FilterStringField
        Inherits FilterField

        ''' <summary>
        ''' Contains and BeginsWith look for a part; Equal and Equals compare the whole text, an
        ''' empty text also matching an empty field; Exact compares the whole text of filled fields;
        ''' Has looks for one entry of a list separated by ";" or ",". The search field steps
        ''' through the values in this order.
        ''' </summary>
        Public Enum CompareType
            Contains = 0
            BeginsWith = 1
            Equal = 2
            Exact = 3
            Has = 4
            [Equals] = 5
        End Enum

        ''' <summary>User fields the simple search offers; the values are their field ids.</summary>
        Public Enum FieldType
            Registrant = DLM.FieldIDs.Autor
            Approver = DLM.FieldIDs.FreigabeVon
            Checkers = DLM.FieldIDs.prüfer
            ReservedBy = DLM.FieldIDs.BearbeitetVon
            Redliner = DLM.FieldIDs.RevisionVon
            IsReferencedBy = DLM.FieldIDs.Bearbeiter
            LongNumberModifiedBy = DLM.FieldIDs.StatusVon
            ObjectVersionCheckedOutBy = DLM.FieldIDs.Changer
        End Enum

        ''' <summary>Value standing for the user who runs the program, whoever saved the filter.</summary>
        <Serializable> Public Class CurrentUser
            Public ReadOnly Property FilterValue() As String
                Get
                    Return Environment.UserName
                End Get
            End Property
            Public Overrides Function ToString() As String
                Return FilterValue
            End Function
        End Class

        Public Shared ReadOnly CurrentUserValue As New CurrentUser
        Public Compare As CompareType

        Public Sub New(ByVal Field As DLM.FieldIDs, ByVal Value As Object, ByVal Compare As CompareType)
            Me.Field = Field
            Me.Value = Value
            Me.Compare = Compare
        End Sub

        Public Shared Function CompareDescription(ByVal c As CompareType, ByVal Negated As Boolean) As String
            Dim s As String
            Select Case c
                Case CompareType.Contains : s = "enthält"
                Case CompareType.BeginsWith : s = "beginnt mit"
                Case CompareType.Exact : s = "ist genau"
                Case CompareType.Has : s = "hat den Eintrag"
                Case Else : s = "ist gleich"
            End Select
            If Negated Then s = "nicht: " & s
            Return s
        End Function

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Return Condition(Column(Table, MappingName), Compare, If(Value, "").ToString)
        End Function

        Friend Shared Function Condition(ByVal c As String, ByVal Compare As CompareType, ByVal v As String) As String
            Dim n As String = "ISNULL(" & c & ", '')"
            Select Case Compare
                Case CompareType.Contains : Return n & " LIKE '*" & LikeText(v) & "*'"
                Case CompareType.BeginsWith : Return n & " LIKE '" & LikeText(v) & "*'"
                Case CompareType.Exact : Return c & " = " & Quote(v)
                Case CompareType.Has
                    Return String.Format("({0} = {1} OR (';' + {0} + ';') LIKE '*;{2};*' OR (',' + {0} + ',') LIKE '*,{2},*')", n, Quote(v), LikeText(v))
                Case Else : Return n & " = " & Quote(v)
            End Select
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Return String.Format("{0} {1} '{2}'", FieldDescription, CompareDescription(Compare, False), Value)
            End Get
        End Property
    End Class

    ''' <summary>A custom property of the documents, a column UserDefinedColumnPrefix &amp; name of the loaded tables.</summary>
    <Serializable> Public Class FilterUserDefinedStringField
        Inherits FilterStringField
        Public PropertyName As String

        Public Sub New(ByVal PropertyName As String, ByVal Value As Object, ByVal Compare As FilterStringField.CompareType)
            MyBase.New(DLM.FieldIDs.NONE, Value, Compare)
            Me.PropertyName = PropertyName
        End Sub

        Public Overrides ReadOnly Property MappingName() As String
            Get
                Return Configuration.ConfigClass.UserDefinedColumnPrefix & PropertyName
            End Get
        End Property

        Public Overrides ReadOnly Property FieldDescription() As String
            Get
                Return PropertyName
            End Get
        End Property

        ''' <summary>Names of the custom properties that have a column in Table, sorted.</summary>
        Public Shared Function Get_AllNames(ByVal Table As DataTable) As String()
            Dim p As String = Configuration.ConfigClass.UserDefinedColumnPrefix
            Return (From c As DataColumn In Table.Columns Where c.ColumnName.StartsWith(p) Order By c.ColumnName Select c.ColumnName.Substring(p.Length)).ToArray
        End Function
    End Class

    ''' <summary>One text looked for in several fields: a row matches when one of them matches.</summary>
    <Serializable> Public Class FilterStringFields
        Inherits Filter

        Public Enum CompareType
            Contains = 0
            BeginsWith = 1
            Equal = 2
        End Enum

        Public Fields As List(Of DLM.FieldIDs)
        Public Value As Object
        Public Compare As CompareType

        Public Sub New(ByVal Fields As IEnumerable(Of DLM.FieldIDs), ByVal Value As Object, ByVal Compare As CompareType)
            Me.Fields = New List(Of DLM.FieldIDs)(Fields)
            Me.Value = Value
            Me.Compare = Compare
        End Sub

        ''' <summary>Key of the input history: the columns joined by ";".</summary>
        Public ReadOnly Property MappingName() As String
            Get
                Return String.Join(";", Fields.Select(Function(f) DLM.DFN(f)))
            End Get
        End Property

        Public Shared Function CompareDescription(ByVal c As CompareType, ByVal Negated As Boolean) As String
            Return FilterStringField.CompareDescription(CType(c, FilterStringField.CompareType), Negated)
        End Function

        ''' <summary>Columns missing in Table are left out; with none left no row matches.</summary>
        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Dim l As New List(Of String)
            For Each f As DLM.FieldIDs In Fields
                If Table Is Nothing OrElse Table.Columns.Contains(DLM.DFN(f)) Then l.Add("(" & FilterStringField.Condition(Column(Table, DLM.DFN(f)), CType(Compare, FilterStringField.CompareType), If(Value, "").ToString) & ")")
            Next
            If l.Count = 0 Then Return "false"
            Return String.Join(" OR ", l)
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Return String.Format("{0} {1} '{2}'", String.Join(", ", Fields.Select(AddressOf FieldName)), CompareDescription(Compare, False), Value)
            End Get
        End Property

        Public Overrides Function Copy() As Filter
            Dim c As FilterStringFields = CType(MyBase.Copy(), FilterStringFields)
            c.Fields = New List(Of DLM.FieldIDs)(Fields)
            Return c
        End Function
    End Class

    <Serializable> Public Class FilterNumberField
        Inherits FilterField

        ''' <summary>Comparisons; the search field steps through them from 0 on.</summary>
        Public Enum CompareType
            [Equals] = 0
            NotEquals = 1
            Greater = 2
            EqualsGreater = 3
            Lower = 4
            NotEqualsLower = 5
        End Enum

        ''' <summary>Number fields the simple search offers; the values are their field ids.</summary>
        Public Enum FieldType
            Status = DLM.FieldIDs.Status
        End Enum

        Public Compare As CompareType

        Public Sub New(ByVal Field As DLM.FieldIDs, ByVal Value As Object, ByVal Compare As CompareType)
            Me.Field = Field
            Me.Value = Value
            Me.Compare = Compare
        End Sub

        Private Shared ReadOnly Operators As String() = {"=", "<>", ">", ">=", "<", "<="}

        ''' <summary>A value that is no number sets no condition; a bit column compares with True for numbers other than 0.</summary>
        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Dim d As Double
            If Value Is Nothing OrElse Not Double.TryParse(Convert.ToString(Value, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return ""
            Dim c As String = Column(Nothing, MappingName)
            Dim v As String = d.ToString("R", CultureInfo.InvariantCulture)
            If Table IsNot Nothing AndAlso Table.Columns.Contains(MappingName) AndAlso Table.Columns(MappingName).DataType Is GetType(Boolean) Then v = If(d <> 0, "true", "false")
            Return c & " " & Operators(Compare) & " " & v
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Return String.Format("{0} {1} {2}", FieldDescription, Operators(Compare), Value)
            End Get
        End Property
    End Class

    <Serializable> Public Class FilterDateField
        Inherits FilterField

        ''' <summary>Date fields the simple search offers; the values are their field ids.</summary>
        Public Enum FieldType
            Changed = DLM.FieldIDs.Changed
            CreationTime = DLM.FieldIDs.CreationTime
            LastSaveTime = DLM.FieldIDs.LastSaveTime
            FreigabeAm = DLM.FieldIDs.FreigabeAm
        End Enum

        ''' <summary>Periods up to now (today, the last 7 days, month, year), or StartDate..EndDate.</summary>
        Public Enum PeriodType
            Day = 0
            Week = 1
            Month = 2
            Year = 3
            ABSOLUTE = 4
        End Enum

        Public Period As PeriodType
        Public StartDate As Date = Date.Today
        ''' <summary>Last day of the period; Nothing for no end.</summary>
        Public EndDate As Date

        Public Sub New(ByVal Field As DLM.FieldIDs, ByVal Period As PeriodType)
            Me.Field = Field
            Me.Period = Period
        End Sub

        Public Shared Function PeriodTypeDescription(ByVal p As PeriodType) As String
            Select Case p
                Case PeriodType.Day : Return "heute"
                Case PeriodType.Week : Return "in den letzten 7 Tagen"
                Case PeriodType.Month : Return "im letzten Monat"
                Case PeriodType.Year : Return "im letzten Jahr"
                Case Else : Return "im Zeitraum"
            End Select
        End Function

        ''' <summary>Start (inclusive) and end (exclusive, Nothing for none) of the period.</summary>
        Private Sub Range(ByRef From As Date, ByRef Till As Date)
            Till = Nothing
            Select Case Period
                Case PeriodType.Day : From = Date.Today
                Case PeriodType.Week : From = Date.Today.AddDays(-6)
                Case PeriodType.Month : From = Date.Today.AddMonths(-1)
                Case PeriodType.Year : From = Date.Today.AddYears(-1)
                Case Else
                    From = StartDate.Date
                    If EndDate <> Nothing Then Till = EndDate.Date.AddDays(1)
            End Select
        End Sub

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Dim From, Till As Date
            Range(From, Till)
            Dim c As String = Column(Nothing, MappingName)
            Dim s As String = String.Format(CultureInfo.InvariantCulture, "{0} >= #{1:MM/dd/yyyy HH:mm:ss}#", c, From)
            If Till <> Nothing Then s &= String.Format(CultureInfo.InvariantCulture, " AND {0} < #{1:MM/dd/yyyy HH:mm:ss}#", c, Till)
            Return s
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                If Period <> PeriodType.ABSOLUTE Then Return FieldDescription & " " & PeriodTypeDescription(Period)
                If EndDate = Nothing Then Return String.Format("{0} ab {1:d}", FieldDescription, StartDate)
                Return String.Format("{0} von {1:d} bis {2:d}", FieldDescription, StartDate, EndDate)
            End Get
        End Property
    End Class

    ''' <summary>Value is a CheckState: Checked selects set fields, Unchecked unset ones, Indeterminate all.</summary>
    <Serializable> Public Class FilterBooleanField
        Inherits FilterField

        Public Sub New(ByVal Field As DLM.FieldIDs, ByVal Value As CheckState)
            Me.Field = Field
            Me.Value = Value
        End Sub

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Select Case CType(Value, CheckState)
                Case CheckState.Checked : Return "ISNULL(" & Column(Nothing, MappingName) & ", false) = true"
                Case CheckState.Unchecked : Return "ISNULL(" & Column(Nothing, MappingName) & ", false) = false"
                Case Else : Return ""
            End Select
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Select Case CType(Value, CheckState)
                    Case CheckState.Checked : Return FieldDescription
                    Case CheckState.Unchecked : Return "nicht " & FieldDescription
                    Case Else : Return FieldDescription & " beliebig"
                End Select
            End Get
        End Property
    End Class

    ''' <summary>Rows whose field holds one of the texts of a list.</summary>
    <Serializable> Public Class FilterIn
        Inherits FilterField
        Public Filters As List(Of String)

        Public Sub New(ByVal Field As DLM.FieldIDs, ByVal Values As IEnumerable(Of String))
            Me.Field = Field
            Filters = New List(Of String)(Values)
        End Sub

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            If Filters.Count = 0 Then Return "false"
            Return Column(Table, MappingName) & " IN (" & String.Join(", ", Filters.Distinct.Select(AddressOf Quote)) & ")"
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Return String.Format("{0} in ({1})", FieldDescription, String.Join(", ", Filters))
            End Get
        End Property

        Public Overrides Function Copy() As Filter
            Dim c As FilterIn = CType(MyBase.Copy(), FilterIn)
            c.Filters = New List(Of String)(Filters)
            Return c
        End Function
    End Class

    ''' <summary>Joins filters with AND or OR; without filters it selects every row.</summary>
    <Serializable> Public Class FilterCombinator
        Inherits Filter

        Public Enum CombinatorType
            [And] = FilterTypes.CombinatorType.AND
            [Or] = FilterTypes.CombinatorType.OR
        End Enum

        Public Filters As ArrayList
        Public Combinator As FilterTypes.CombinatorType

        Public Sub New(ByVal Filters As IEnumerable, ByVal Combinator As FilterTypes.CombinatorType)
            Me.Filters = New ArrayList
            For Each f As Filter In Filters
                Me.Filters.Add(f)
            Next
            Me.Combinator = Combinator
        End Sub

        Public Sub New(ByVal Filter1 As Filter, ByVal Filter2 As Filter, ByVal Combinator As FilterTypes.CombinatorType)
            Me.New(New Filter() {Filter1, Filter2}, Combinator)
        End Sub

        Private ReadOnly Property Word() As String
            Get
                Return If(Combinator = FilterTypes.CombinatorType.OR, "OR", "AND")
            End Get
        End Property

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            Dim l As New List(Of String)
            For Each f As Filter In Filters
                Dim s As String = f.RowFilter(Table)
                If s.Length > 0 Then l.Add("(" & s & ")")
            Next
            Return String.Join(" " & Word & " ", l)
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Dim l As New List(Of String)
                For Each f As Filter In Filters
                    l.Add(f.Description)
                Next
                If l.Count = 1 Then Return l(0)
                Return "(" & String.Join(If(Combinator = FilterTypes.CombinatorType.OR, " oder ", " und "), l) & ")"
            End Get
        End Property

        Public Overrides Function Copy() As Filter
            Dim c As FilterCombinator = CType(MyBase.Copy(), FilterCombinator)
            c.Filters = New ArrayList
            For Each f As Filter In Filters
                c.Filters.Add(f.Copy)
            Next
            Return c
        End Function
    End Class

    ''' <summary>Rows the inner filter does not select; without inner filter every row.</summary>
    <Serializable> Public Class FilterNegation
        Inherits Filter
        Public Filter As Filter

        Public Sub New(ByVal Filter As Filter)
            Me.Filter = Filter
        End Sub

        Public Overrides Function RowFilter(ByVal Table As DataTable) As String
            If Filter Is Nothing Then Return ""
            Dim s As String = Filter.RowFilter(Table)
            If s.Length = 0 Then Return "false"
            Return "NOT (" & s & ")"
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                If Filter Is Nothing Then Return "nicht (...)"
                Return "nicht (" & Filter.Description & ")"
            End Get
        End Property

        Public Overrides Function Copy() As Filter
            Dim c As FilterNegation = CType(MyBase.Copy(), FilterNegation)
            If Filter IsNot Nothing Then c.Filter = Filter.Copy
            Return c
        End Function
    End Class

End Namespace
