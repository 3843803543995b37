Option Compare Text

Partial Friend Class FFDocument
    ''' <summary>
    ''' The wrapped document. Every field read and write in this class goes through its property
    ''' sets, and FileName, isSaved and Item read its FullName and Name.
    ''' </summary>
    Private _SEDocument As SolidEdgeFramework.SolidEdgeDocument
    ''' <summary>
    ''' When this holds a non-empty path, FileName uses it in place of the document's FullName. The
    ''' constructor starts it as "" so that the Length test in FileName works from the first read.
    ''' </summary>
    Private _nextFileName As String
    ''' <summary>
    ''' Cached result of FileName. It stays Nothing until FileName builds it for a path that differs
    ''' from _OldFullname.
    ''' </summary>
    Private _FileName As FastFinderCommons.Configuration.MyFileClass = Nothing
    ''' <summary>
    ''' The path the cached _FileName was built for. It starts as "", so if both nextFileName and
    ''' FullName are also "", the first comparison already matches and FileName returns Nothing.
    ''' </summary>
    Private _OldFullname As String = ""
    ''' <summary>
    ''' Backing field of mayKat, which stores and returns it without checks.
    ''' </summary>
    Private _MayKat As Boolean
    ''' <summary>
    ''' Starts True before any weight is read. Each getGewicht call sets it again, and it is False
    ''' only when the computed weight was 0 and the stored DLM_Gewicht fallback was used.
    ''' </summary>
    Private _GewichtIsUpToDate As Boolean = True

    ''' <summary>
    ''' Only stores the document and resets nextFileName. Nothing is read from the document at this
    ''' point, so building a wrapper is cheap, which Material relies on when it wraps a drawing's
    ''' model for a single field read.
    ''' </summary>
    Friend Sub New(ByVal pSEDocument As SolidEdgeFramework.SolidEdgeDocument)
        MyBase.New()
        _SEDocument = pSEDocument
        ' Must be a real string, not Nothing, because FileName calls _nextFileName.Length on every
        ' read.
        _nextFileName = ""
    End Sub

    Friend ReadOnly Property SEDocument() As SolidEdgeFramework.SolidEdgeDocument
        Get
            Return _SEDocument
        End Get
    End Property

    ''' <summary>
    ''' Setting a non-empty value makes the next FileName read rebuild MyFileClass for that path.
    ''' Setting "" makes FileName fall back to the document's own FullName.
    ''' </summary>
    Friend Property nextFileName() As String
        Get
            Return _nextFileName
        End Get
        Set(ByVal Value As String)
            _nextFileName = Value
        End Set
    End Property


    ''' <summary>
    ''' The MyFileClass is cached and rebuilt only when the path changes. The path is
    ''' nextFileName when it is non-empty, otherwise the document's FullName. Setting
    ''' nextFileName redirects the next read, and clearing it falls back to the document path.
    ''' </summary>
    Friend ReadOnly Property FileName() As FastFinderCommons.Configuration.MyFileClass
        Get
            If _nextFileName.Length > 0 Then
                ' String.Equals is an ordinal comparison and ignores Option Compare Text, so a
                ' path that differs only in letter case also rebuilds the cache.
                If Not _OldFullname.Equals(_nextFileName) Then
                    ' The TreatAsKomponent setting is read only when the cache is rebuilt. A
                    ' change to that setting alone does not refresh an already cached object for
                    ' the same path.
                    _FileName = New FastFinderCommons.Configuration.MyFileClass(_nextFileName, DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.TreatAsKomponent, Nothing), False)
                    _OldFullname = _nextFileName
                End If
            Else
                ' FullName is read on every call, so a document that was saved under a new name
                ' gets a fresh MyFileClass on the next read.
                If Not _OldFullname.Equals(_SEDocument.FullName) Then
                    _FileName = New FastFinderCommons.Configuration.MyFileClass(_SEDocument.FullName, DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.TreatAsKomponent, Nothing), False)
                    _OldFullname = _SEDocument.FullName
                End If
            End If
            Return _FileName
        End Get
    End Property

    ''' <summary>
    ''' Kopie also clears comment, revision and checked date. Revision details, status, approval
    ''' and archive fields are cleared on every save.
    ''' </summary>
    Friend Sub updateForSave(Optional ByVal Kopie As Boolean = False)
        ' A copy drops comment, revision designation and checked date on top of the resets every
        ' save does below.
        If Kopie Then
            ' Assigning Nothing goes through the Item setter's clearing branch: a Custom property
            ' is deleted, and a property in another set is overwritten only if it currently holds
            ' a value.
            Me(FastFinderCommons.DLM.FieldIDs.Kommentar) = Nothing
            Me(FastFinderCommons.DLM.FieldIDs.Revision) = Nothing
            Me(FastFinderCommons.DLM.FieldIDs.GeprüftAm) = Nothing
        End If
        ' A failed status change is ignored so that the field reset below still runs.
        Try
            SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusAvailable
        Catch ex As Exception
        End Try

        ' After this the DLMStatus getter returns -1, so getStatusByDLM turns False and Status
        ' reports the document status instead.
        Me(FastFinderCommons.DLM.FieldIDs.DLMStatus) = Nothing

        ' The configured user name wins and the DLM login is the fallback. Bearbeiter always
        ' receives the DLM login.
        Dim Name As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.BenutzerName, Nothing)
        If Name.Length = 0 Then
            Name = DB.GlobalDLM.UserName()
        End If
        ' The name goes through the string constructor, which trims it. For a text column an empty
        ' name gives an unset value, and the Item setter then takes its clearing branch instead of
        ' writing.
        Me(FastFinderCommons.DLM.FieldIDs.BearbeitetVon) = New SEPropType(Name, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.BearbeitetVon))
        ' Bearbeiter gets the DLM login even when a configured BenutzerName was used for
        ' BearbeitetVon.
        Me(FastFinderCommons.DLM.FieldIDs.Bearbeiter) = New SEPropType(DB.GlobalDLM.UserName, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.Bearbeiter))
        ' Every field cleared from here on goes through the same clearing branch of the Item
        ' setter as the Kopie resets.
        Me(FastFinderCommons.DLM.FieldIDs.RevisionDatum) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.RevisionVon) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.RevisionText) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.StatusDatum) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.StatusVon) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.FreigabeAm) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.FreigabeVon) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.ArchVerweis) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.ArchDatum) = Nothing
    End Sub

    ''' <summary>
    ''' Unlike updateForSave, revision designation, revision date, author, text and archive
    ''' fields are kept. The checked date is cleared only when configured.
    ''' </summary>
    Friend Sub updateForNewRevision()
        ' Same status reset as in updateForSave. A failure is swallowed so that the field updates
        ' below still run.
        Try
            SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusAvailable
        Catch ex As Exception
        End Try

        ' Clearing the DLM status makes Status fall back to the document status, the same as after
        ' updateForSave.
        Me(FastFinderCommons.DLM.FieldIDs.DLMStatus) = Nothing

        ' Same user-name rule as in updateForSave: the configured name, or the DLM login when that
        ' is empty.
        Dim Name As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.BenutzerName, Nothing)
        If Name.Length = 0 Then
            Name = DB.GlobalDLM.UserName()
        End If
        Me(FastFinderCommons.DLM.FieldIDs.BearbeitetVon) = New SEPropType(Name, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.BearbeitetVon))
        Me(FastFinderCommons.DLM.FieldIDs.Bearbeiter) = New SEPropType(DB.GlobalDLM.UserName, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.Bearbeiter))
        ' Status and approval fields are reset for the new revision, while the revision fields are
        ' left for RevBez, RevText and RevisionVon to fill.
        Me(FastFinderCommons.DLM.FieldIDs.StatusDatum) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.StatusVon) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.FreigabeAm) = Nothing
        Me(FastFinderCommons.DLM.FieldIDs.FreigabeVon) = Nothing

        ' The AsBoolean setting decides whether the checked date is cleared.
        If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.BeiRevisionGeprueftLeeren, Nothing) Then
            Me(FastFinderCommons.DLM.FieldIDs.GeprüftAm) = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for non-drawings, for drawings without model links, or when the first
    ''' link (index 1) cannot be resolved.
    ''' </summary>
    Friend ReadOnly Property FirstModel() As SolidEdgeFramework.SolidEdgeDocument
        Get
            ' Used by Material, getGewicht, getGewichts_Einheit, getGewichtseinheit and
            ' getGewichtsAnzeige. They all take their data from this model when the document is a
            ' drawing.
            If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then
                ' The implicit cast holds only because the type check above has already confirmed
                ' a drawing.
                Dim doc As SolidEdgeDraft.DraftDocument = SEDocument
                If doc.ModelLinks.Count > 0 Then
                    Try
                        ' ModelLinks is 1-based. A link whose model cannot be opened raises an
                        ' error here, which the Catch turns into Nothing.
                        FirstModel = doc.ModelLinks.Item(1).ModelDocument
                    Catch ex As Exception
                        FirstModel = Nothing
                    End Try
                    ' Exit Property returns whatever was assigned to FirstModel in the Try or the
                    ' Catch.
                    Exit Property
                End If
            End If
            FirstModel = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Collects the Custom properties that the user may edit freely. BenDef builds its list from
    ''' this and uses the same list to decide which properties it may delete. Order follows the
    ''' property set's own 1-based order, and an empty set gives an empty array, not Nothing.
    ''' </summary>
    Friend Function AllOtherCustom() As SolidEdgeFramework.Property()
        Dim returnValue As Collections.ArrayList = New Collections.ArrayList

        Dim propertySets As SolidEdgeFramework.PropertySets = _SEDocument.Properties
        ' The Custom set is looked up by name. If the set is missing, the error escapes this
        ' function, because the Try only wraps each single property.
        Dim customProperties As SolidEdgeFramework.Properties = propertySets.Item("Custom")

        Dim count As Integer = customProperties.Count

        ' The count is taken once before the loop. Property indexes are 1-based.
        For i As Integer = 1 To count
            Dim x As SolidEdgeFramework.Property = customProperties.Item(i)

            Try
                Dim AddX As Boolean = True

                ' Properties with these prefixes or names are managed by the add-in and are
                ' left out of the free user list.
                If (x.Name.StartsWith("ZusDoku_") Or
                    x.Name.StartsWith("DLM_") Or
                    x.Name.StartsWith("Hauptmerkmal ") Or
                    x.Name.StartsWith("Hauptwert ") Or
                    x.Name.StartsWith("Benennung ")) Then
                    AddX = False
                Else
                    ' Select Case string matching is case-insensitive under Option Compare
                    ' Text. StartsWith above is a String method and is not affected by it.
                    Select Case x.Name
                        ' The configured names are read again for each property, so configuration
                        ' changes apply on the next call. Each configured name is compared with
                        ' the same case-insensitive matching as the fixed names.
                        Case "Erstellt_Name",
                         "Erstellt_Datum",
                         "Bearbeiter",
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionTeilenummer, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionAenderungsindex, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionAenderungstext, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionVon, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionAm, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionGeprueftVon, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionGeprueftAm, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionFreigabeVon, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.KonstruktionFreigabeAm, Nothing),
                         DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.NameOfSENummer, Nothing)
                            AddX = False
                    End Select
                End If

                If AddX Then
                    ' Properties of type tillegalOLEDatum are skipped. Any error on one
                    ' property is logged, only that property is dropped, and the loop carries
                    ' on.
                    If x.Type = CustomProperty.tillegalOLEDatum Then
                        ' ungültiges Datum übergehen.
                    Else
                        ' Only the original Property objects are collected. BenDef copies their
                        ' name, value and type into CustomProperty wrappers.
                        returnValue.Add(x)
                    End If
                End If
            Catch ex As Exception
                ' The message is logged with the function name as a prefix, and the loop moves on
                ' to the next index.
                FastFinderCommons.Configuration.Err("AllOtherCustom: " & ex.Message)
            End Try
        Next
        ' ToArray with an element type returns a typed Property array that can be cast directly,
        ' not an Object array.
        AllOtherCustom = CType(returnValue.ToArray(GetType(SolidEdgeFramework.Property)), SolidEdgeFramework.Property())
    End Function

    Friend ReadOnly Property GetExtensionFromSEType() As String
        Get
            ' The extension comes from the document type, not from the file name, so an unsaved
            ' document also gets one.
            GetExtensionFromSEType = DB.GetExtensionFromDocumentTypeConstants(SEDocument.Type)
        End Get
    End Property

    ''' <summary>
    ''' A document counts as unsaved while FullName equals Name, that is, while no path is
    ''' attached.
    ''' </summary>
    Friend ReadOnly Property isSaved() As Boolean
        Get
            ' Under Option Compare Text this "=" is case-insensitive. A document with no path
            ' attached has the same FullName and Name.
            Return Not (_SEDocument.FullName = _SEDocument.Name)
        End Get
    End Property

    ''' <summary>
    ''' Plain stored flag. No other member of this class reads it.
    ''' </summary>
    Public Property mayKat() As Boolean
        Get
            Return _MayKat
        End Get
        Set(ByVal Value As Boolean)
            _MayKat = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds one field value both as text and typed according to its column. isSet is True only
    ''' when a value was present and parsed. Typed members that do not apply keep their
    ''' defaults.
    ''' </summary>
    Public Class SEPropType
        ''' <summary>
        ''' _isSet is False unless a constructor parsed or received a value.
        ''' </summary>
        Dim _isSet As Boolean
        ''' <summary>
        ''' _s always holds text, either formatted by the column's CellStyleFormat or the raw
        ''' trimmed input when parsing failed.
        ''' </summary>
        Dim _s As String
        Dim _i As Integer
        Dim _f As Double
        Dim _b As Boolean
        Dim _d As Date
        ''' <summary>
        ''' The field ID is kept so that Value and Equals can look up the column type again from the
        ''' current configuration.
        ''' </summary>
        Dim _fid As FastFinderCommons.DLM.FieldIDs
        Dim _cc As FastFinderCommons.Configuration.ColumnConfig

        ''' <summary>
        ''' An unset value: empty string, 0, False and date 1/1/1.
        ''' </summary>
        Public Sub New(ByVal fid As FastFinderCommons.DLM.FieldIDs)
            ' Used by the Item getter whenever a property is missing or cannot be converted, so
            ' callers can test isSet instead of checking for Nothing.
            _isSet = False
            _s = ""
            _i = 0
            _f = 0.0
            _b = False
            ' New Date(1, 1, 1) is the same instant as DateTime.MinValue, which the string
            ' constructor uses for empty or bad dates, so both unset forms compare equal.
            _d = New Date(1, 1, 1)
            _fid = fid
        End Sub

        Public Sub New(ByVal s As String, ByVal cc As FastFinderCommons.Configuration.ColumnConfig)
            ' Input is trimmed first. Text columns count as set only when non-empty. For other
            ' columns a parse failure leaves isSet False and keeps the raw trimmed text in
            ' asString. For example, " 12 " in an Int column gives 12 with formatted text,
            ' while "abc" gives 0, unset, with text "abc".
            s = s.Trim()
            ' For NVarChar columns _s keeps the trimmed input, and only non-empty text counts as
            ' set.
            If cc.Type = SqlDbType.NVarChar Then
                _s = s
                If _s.Length > 0 Then
                    _isSet = True
                End If

            Else
                ' Non-text columns first keep the raw text, so a failed parse below still leaves
                ' something readable in asString.
                _s = s
            End If

            If cc.Type = SqlDbType.Int Then
                Try
                    _i = CInt(s)
                    ' After a successful parse, the text is replaced by the formatted form. For
                    ' example, "7" with format "000" becomes "007".
                    _s = Format(_i, cc.CellStyleFormat)
                    _isSet = True
                Catch ex As Exception
                    _i = 0
                End Try
            ElseIf cc.Type = SqlDbType.Float Then
                Try
                    _f = CDbl(s)
                    _s = Format(_f, cc.CellStyleFormat)
                    _isSet = True
                Catch ex As Exception
                    _f = 0.0
                End Try

            ElseIf cc.Type = SqlDbType.Bit Then
                Try
                    _b = CBool(s)
                    ' Booleans are formatted through BoolFormatProvider with the column's format
                    ' string inserted into the composite format "{0:...}".
                    _s = String.Format(New FastFinderCommons.BoolFormatProvider, "{0:" + cc.CellStyleFormat + "}", _b)
                    _isSet = True
                Catch ex As Exception
                    _b = False
                End Try
            ElseIf cc.Type = SqlDbType.DateTime Then
                Try
                    ' An empty date stays unset with DateTime.MinValue instead of raising a
                    ' conversion error.
                    If s.Length > 0 Then
                        ' CDate parses according to the current culture, so the same text can give
                        ' different dates on differently configured machines.
                        _d = CDate(s)
                        _s = Format(_d, cc.CellStyleFormat)
                        _isSet = True
                    Else
                        _d = DateTime.MinValue
                    End If
                Catch ex As Exception
                    _d = DateTime.MinValue
                End Try
            End If
            ' The field ID always comes from the column configuration, so the value knows which
            ' column's type to use later.
            _fid = cc.DBFieldID
        End Sub
        ''' <summary>
        ''' Typed constructors always mark the value as set, even for 0, False or MinValue.
        ''' </summary>
        Public Sub New(ByVal i As Integer, ByVal cc As FastFinderCommons.Configuration.ColumnConfig)
            ' The integer is formatted with the column's CellStyleFormat first. Other typed
            ' members are filled only where the column type matches.
            _s = Format(i, cc.CellStyleFormat)
            ' When formatting only reproduces the format text itself, the plain number text is
            ' used instead.
            If _s.Equals(cc.CellStyleFormat) Then _s = i.ToString
            ' For Float and Bit columns the matching member is also filled, so Value returns a
            ' sensible typed result. For example, 3 in a Bit column gives True. NVarChar and
            ' DateTime columns get no extra conversion.
            If cc.Type = SqlDbType.Float Then
                _f = CDbl(i)
            ElseIf cc.Type = SqlDbType.Bit Then
                _b = (i <> 0)
            End If
            _i = i
            _isSet = True

            _fid = cc.DBFieldID
        End Sub
        ''' <summary>
        ''' For Int columns CInt rounds half to even, so 2.5 gives 2 and 3.5 gives 4. For Bit
        ''' columns any non-zero value, including 0.1, gives True.
        ''' </summary>
        Public Sub New(ByVal f As Double, cc As FastFinderCommons.Configuration.ColumnConfig)
            _s = Format(f, cc.CellStyleFormat)
            ' CInt rounds the Double for Int columns.
            If cc.Type = SqlDbType.Int Then _i = CInt(f)
            If cc.Type = SqlDbType.Bit Then
                If f = 0 Then
                    _b = False
                Else
                    _b = True
                End If
            End If
            _f = f
            _isSet = True
            _fid = cc.DBFieldID
        End Sub
        Public Sub New(ByVal b As Boolean, cc As FastFinderCommons.Configuration.ColumnConfig)
            ' This overload formats with Format, while the string constructor formats booleans
            ' through BoolFormatProvider. For Int and Float columns True maps to 1 and False to 0.
            _s = Format(b, cc.CellStyleFormat)
            If cc.Type = SqlDbType.Int Then
                If b Then
                    _i = 1
                Else
                    _i = 0
                End If
            ElseIf cc.Type = SqlDbType.Float Then
                If b Then
                    _f = 1.0
                Else : _f = 0.0
                End If
            End If
            _b = b
            _isSet = True
            _fid = cc.DBFieldID
        End Sub
        Public Sub New(ByVal d As Date, ByVal cc As FastFinderCommons.Configuration.ColumnConfig)
            ' Only the date member is filled. asInteger, asDouble and asBoolean keep their
            ' defaults whatever the column type is.
            _s = Format(d, cc.CellStyleFormat)
            _d = d
            _isSet = True
            _fid = cc.DBFieldID
        End Sub
        ''' <summary>
        ''' For a failed parse this holds the raw trimmed input, so a non-empty asString alone does
        ''' not prove the value is set.
        ''' </summary>
        Public ReadOnly Property asString() As String
            Get
                Return _s
            End Get
        End Property
        Public ReadOnly Property asInteger() As Integer
            Get
                Return _i
            End Get
        End Property
        Public ReadOnly Property asDouble() As Double
            Get
                Return _f
            End Get
        End Property
        Public ReadOnly Property asBoolean() As Boolean
            Get
                Return _b
            End Get
        End Property
        Public ReadOnly Property asDate() As Date
            Get
                Return _d
            End Get
        End Property
        Public ReadOnly Property isSet() As Boolean
            Get
                Return _isSet
            End Get
        End Property
        Public ReadOnly Property Value() As Object
            Get
                ' The column type is looked up again from the current configuration through
                ' the field ID. Char, Decimal and Image yield Nothing.
                Select Case DB.Config.DokColumnByFieldID(_fid).Type
                    ' The member returned follows the column type as configured now, not the type
                    ' the value was built with.
                    Case SqlDbType.NVarChar : Return _s
                    Case SqlDbType.Int : Return _i
                    Case SqlDbType.Float : Return _f
                    Case SqlDbType.DateTime : Return _d
                    Case SqlDbType.Bit : Return _b
                    Case SqlDbType.Char
                    Case SqlDbType.Decimal
                    Case SqlDbType.Image
                End Select
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' This is an overload taking SEPropType, not an override of Object.Equals. It compares
        ''' only the member matching the column type, and unsupported types compare False.
        ''' </summary>
        Public Function Equals(ByVal obj As SEPropType) As Boolean
            Select Case DB.Config.DokColumnByFieldID(_fid).Type
                ' The compared member is chosen by this instance's column type. obj's own column
                ' type is not consulted.
                Case SqlDbType.NVarChar : If obj.asString.Equals(_s) Then Return True
                Case SqlDbType.Int : If obj.asInteger = _i Then Return True
                Case SqlDbType.Float : If obj.asDouble = _f Then Return True
                Case SqlDbType.DateTime : If obj.asDate = _d Then Return True
                Case SqlDbType.Bit : If obj.asBoolean = _b Then Return True
                Case SqlDbType.Char
                Case SqlDbType.Decimal
                Case SqlDbType.Image
            End Select
            Return False
        End Function
        ''' <summary>
        ''' The Item setter and the typed getters use this ID only indirectly, through the Value and
        ''' Equals lookups.
        ''' </summary>
        Public ReadOnly Property FieldID() As FastFinderCommons.DLM.FieldIDs
            Get
                Return _fid
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The type codes are compared against SolidEdgeFramework.Property.Type values.
    ''' </summary>
    Public Class CustomProperty
        ''' <summary>
        ''' Two codes map to numbers and two to text. tUnKnown and tillegalOLEDatum are absent from
        ''' KnownTypes, so properties with those codes make the Item getter report an unknown type.
        ''' </summary>
        Public Const tUnKnown = -1
        Public Const tNumber = 3
        Public Const tNumber1 = 5
        Public Const tBoolean = 11
        Public Const tString = 30
        Public Const tString1 = 31
        Public Const tDate = 64
        Public Const tillegalOLEDatum = 7
        Private _name As String
        Private _value As Object
        Private _type As Integer

        ''' <summary>
        ''' BenDef uses this overload to copy a property's name, value and type without keeping a
        ''' reference to the property object.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Object, ByVal type As Integer)
            _name = name
            _value = value
            _type = type
        End Sub

        ''' <summary>
        ''' A missing property wraps as name "", value Nothing and type -1 (tUnKnown).
        ''' setGewicht relies on this to detect an absent DLM_Gewicht.
        ''' </summary>
        Public Sub New(ByVal p As SolidEdgeFramework.Property)
            ' The property object is read only in this constructor. Later changes to the wrapper
            ' never touch the document until BenDef's setter writes them back.
            If Not p Is Nothing Then
                _name = p.Name
                _value = p.Value
                _type = p.Type
            Else
                _name = ""
                ' Assigns through the Value property setter, which stores into _value just like
                ' the other branch does directly.
                Value = Nothing
                _type = -1
            End If
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        Public Property Type() As Integer
            Get
                Return _type
            End Get
            Set(ByVal Value As Integer)
                _type = Value
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return _value
            End Get
            Set(ByVal Value As Object)
                _value = Value
            End Set
        End Property

        Public Property ValueAsString() As String
            Get
                Return Value.ToString
            End Get
            Set(ByVal Value As String)
                ' Only tNumber is parsed as a number, with 0 on failure. tNumber1 falls to
                ' Case Else and stores the text as given.
                Select Case Type
                    ' Inside this setter the name Value means the incoming string parameter. The
                    ' stored property must be reached as Me.Value.
                    Case tNumber
                        Try
                            Me.Value = CDbl(Value)
                        Catch ex As Exception
                            Me.Value = CDbl("0")
                        End Try
                    Case tBoolean
                        Try
                            ' CBool accepts "True", "False" and numeric text. For example, "1"
                            ' gives True, while "ja" raises an error and stores False.
                            Me.Value = CBool(Value)
                        Catch ex As Exception
                            Me.Value = False
                        End Try
                    Case tString, tString1
                        Me.Value = Value

                    Case tDate
                        Try
                            ' An empty string is treated as "no date" and stored as
                            ' DateTime.MinValue without trying CDate.
                            If Value.Length > 0 Then
                                Me.Value = CDate(Value)
                            Else
                                Me.Value = DateTime.MinValue
                            End If
                        Catch ex As Exception
                            Me.Value = DateTime.MinValue
                        End Try
                    Case Else
                        Me.Value = Value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Codes outside the table show their number. For example, type -1 of a wrapped missing
        ''' property gives "Unbekannt (-1)".
        ''' </summary>
        Public ReadOnly Property TypeAsString() As String
            Get
                If KnownTypes().ContainsKey(Type) Then
                    Return KnownTypes().Item(Type)
                Else
                    Return String.Format("Unbekannt ({0})", Type)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Shared by all instances and filled lazily by KnownTypes, so callers must go through that
        ''' function rather than this field.
        ''' </summary>
        Private Shared _knowntypes As Hashtable = Nothing
        ''' <summary>
        ''' The table is built once, on first use, and shared by all instances.
        ''' </summary>
        Public Shared Function KnownTypes() As Hashtable
            If _knowntypes Is Nothing Then
                Dim x As New Hashtable
                x.Add(CustomProperty.tString, "Text")
                x.Add(CustomProperty.tString1, "Text")
                x.Add(CustomProperty.tNumber, "Zahl")
                x.Add(CustomProperty.tNumber1, "Zahl")
                x.Add(CustomProperty.tBoolean, "Ja oder Nein")
                x.Add(CustomProperty.tDate, "Datum")
                _knowntypes = x
            End If
            Return _knowntypes
        End Function
    End Class

    ''' <summary>
    ''' Default indexer behind every Me(fieldID) in this class. It maps a field ID to its configured
    ''' column. Fields without a property definition are derived from the file path or the document.
    ''' All others come from a Solid Edge property set and are converted to the column type.
    ''' </summary>
    Default Public Property Item(ByVal fid As FastFinderCommons.DLM.FieldIDs) As SEPropType
        Get
            Dim setNameId As FastFinderCommons.DLM.SEPropertySetNameIds
            ' The column configuration decides both where the value lives (SEProperty) and how it
            ' is typed and formatted (Type, CellStyleFormat).
            Dim cc As FastFinderCommons.Configuration.ColumnConfig = DB.Config.DokColumnByFieldID(fid)
            Dim propDef As FastFinderCommons.DLM.SEProperty = cc.SEProperty
            Dim setName As String
            Dim id As Object
            Dim prop As SolidEdgeFramework.Property
            ' Fields without a property definition come from the file path or the document
            ' itself, never from a property set.
            If propDef Is Nothing Then
                ' Reading FileName may rebuild the cached MyFileClass when the path has changed
                ' since the last read.
                Dim myFile As FastFinderCommons.Configuration.MyFileClass = FileName
                Select Case fid
                    Case FastFinderCommons.DLM.FieldIDs.Checksumme
                        Return New SEPropType(myFile.Checksum, cc)
                    Case FastFinderCommons.DLM.FieldIDs.DateiPfad
                        Return New SEPropType(myFile.FullName, cc)
                    Case FastFinderCommons.DLM.FieldIDs.DateiName
                        Return New SEPropType(myFile.FileNameWithMember, cc)
                    Case FastFinderCommons.DLM.FieldIDs.DateiEndung
                        Return New SEPropType(myFile.Extension, cc)
                    ' Ebene1 to Ebene5 map to indexes 0 to 4 of myFile.Ebene.
                    Case FastFinderCommons.DLM.FieldIDs.Ebene1,
                         FastFinderCommons.DLM.FieldIDs.Ebene2,
                         FastFinderCommons.DLM.FieldIDs.Ebene3,
                         FastFinderCommons.DLM.FieldIDs.Ebene4,
                         FastFinderCommons.DLM.FieldIDs.Ebene5
                        ' The outer Case lists exactly these five IDs, so one of the inner cases
                        ' always returns.
                        Select Case fid
                            Case FastFinderCommons.DLM.FieldIDs.Ebene1
                                Return New SEPropType(myFile.Ebene(0), cc)
                            Case FastFinderCommons.DLM.FieldIDs.Ebene2
                                Return New SEPropType(myFile.Ebene(1), cc)
                            Case FastFinderCommons.DLM.FieldIDs.Ebene3
                                Return New SEPropType(myFile.Ebene(2), cc)
                            Case FastFinderCommons.DLM.FieldIDs.Ebene4
                                Return New SEPropType(myFile.Ebene(3), cc)
                            Case FastFinderCommons.DLM.FieldIDs.Ebene5
                                Return New SEPropType(myFile.Ebene(4), cc)
                        End Select
                    Case FastFinderCommons.DLM.FieldIDs.SEVersionErstellt
                        ' Only the major part before the first dot is kept. For example,
                        ' "12.3.4" gives "12".
                        Return New SEPropType(_SEDocument.CreatedVersion.Split("."c)(0), cc)
                    Case FastFinderCommons.DLM.FieldIDs.SEVersion
                        ' DB.SEVersion is also compared with 107 in the Material setter, so it is
                        ' numeric. Which constructor it reaches is decided by overload resolution
                        ' on that type.
                        Return New SEPropType(DB.SEVersion, cc)
                    Case FastFinderCommons.DLM.FieldIDs.Status
                        ' Status may itself read the DLMStatus field through this indexer. It
                        ' passes an Integer, so the result is always marked as set, including -1.
                        Return New SEPropType(Status, cc)
                    Case Else
                        ' Any other path-derived field yields empty text. For a text column that
                        ' is an unset value.
                        Return New SEPropType("", cc)
                End Select
            Else
                setNameId = cc.SEProperty.SetNameId
            End If
            setName = FastFinderCommons.DLM.SEPropertySetNames(setNameId)
            ' The ID is fetched again through the configuration. It is the same ID as
            ' cc.SEProperty.ID.
            id = DB.Config.DokColumnByFieldID(fid).SEProperty.ID
            ' Custom properties are looked up by name, properties in other sets by ID.
            If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                prop = getPropertyObject(setName, id, True)
            Else
                prop = getPropertyObject(setName, id, False)
            End If
            If prop Is Nothing Then
                ' A missing property, or one with Value Nothing when looked up by ID, gives an
                ' unset value that carries the field ID.
                Return New SEPropType(fid)
            Else
                ' A property type missing from KnownTypes shows a message and yields an unset
                ' value instead of a conversion.
                If Not CustomProperty.KnownTypes().ContainsKey(prop.Type) Then
                    ' The message box appears on every read of such a field, so repeated reads
                    ' show it repeatedly.
                    FastFinderCommons.ExceptionBoxForm.ExceptionBox(String.Format("Unbekannt ({0})", prop.Type), Nothing)
                    Return New SEPropType(fid)
                Else
                    Select Case DB.Config.DokColumnByFieldID(fid).Type
                        Case SqlDbType.NVarChar
                            ' Any known property type is turned into text by CStr, and no
                            ' write-back happens for text columns.
                            Return New SEPropType(CStr(prop.Value), cc)
                        Case SqlDbType.DateTime
                            Dim dateValue As Date
                            Try
                                ' A value CDate cannot convert gives MinValue. For a non-date
                                ' Custom property the code below then deletes it without
                                ' recreating it.
                                dateValue = CDate(prop.Value)
                            Catch ex As Exception
                                dateValue = DateTime.MinValue
                            End Try
                            ' When the stored property type does not match the column type,
                            ' the converted value is written back, so this getter can change
                            ' the document. For Custom properties the property is deleted and
                            ' recreated only when the value is not the default: dates other
                            ' than MinValue, numbers other than 0, or True. A default value
                            ' therefore leaves the property absent.
                            If prop.Type <> CustomProperty.tDate Then
                                Try
                                    If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                                        unSet(setName, CStr(id))
                                        If dateValue <> DateTime.MinValue Then setPropertyByName(setName, CStr(id), dateValue)
                                    Else
                                        ' Properties in non-Custom sets cannot be deleted, so they
                                        ' are overwritten even when the converted value is
                                        ' MinValue.
                                        setPropertyByID(setName, id, dateValue)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Return New SEPropType(dateValue, cc)
                        Case SqlDbType.Float
                            Dim doubleValue As Double
                            Try
                                doubleValue = CDbl(prop.Value)
                            Catch ex As Exception
                                doubleValue = 0.0
                            End Try
                            ' Both number codes count as already numeric, so only other types are
                            ' rewritten.
                            If prop.Type <> CustomProperty.tNumber AndAlso prop.Type <> CustomProperty.tNumber1 Then
                                Try
                                    If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                                        unSet(setName, CStr(id))
                                        If doubleValue <> 0 Then setPropertyByName(setName, CStr(id), doubleValue)
                                    Else
                                        setPropertyByID(setName, id, doubleValue)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Return New SEPropType(doubleValue, cc)
                        Case SqlDbType.Int
                            Dim intValue As Integer
                            Try
                                ' CInt rounds half to even, so a stored 2.5 reads as 2, and if the
                                ' property is rewritten below, 2 replaces 2.5.
                                intValue = CInt(prop.Value)
                            Catch ex As Exception
                                intValue = 0
                            End Try
                            ' Int columns are also checked against tNumber, so an integer
                            ' field stored as that number type is not rewritten.
                            If prop.Type <> CustomProperty.tNumber Then
                                Try
                                    If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                                        unSet(setName, CStr(id))
                                        If intValue <> 0 Then setPropertyByName(setName, CStr(id), intValue)
                                    Else
                                        setPropertyByID(setName, id, intValue)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Return New SEPropType(intValue, cc)
                        Case SqlDbType.Bit
                            Dim boolValue As Boolean
                            Try
                                ' CBool treats any non-zero number as True and accepts
                                ' "True"/"False" text. Anything else gives False.
                                boolValue = CBool(prop.Value)
                            Catch ex As Exception
                                boolValue = False
                            End Try
                            If prop.Type <> CustomProperty.tBoolean Then
                                Try
                                    If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                                        unSet(setName, CStr(id))
                                        If boolValue Then setPropertyByName(setName, CStr(id), boolValue)
                                    Else
                                        setPropertyByID(setName, id, boolValue)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Return New SEPropType(boolValue, cc)
                        Case SqlDbType.Char
                        Case SqlDbType.Decimal
                        Case SqlDbType.Image
                    End Select
                    ' Char, Decimal and Image columns, plus any type outside the listed cases,
                    ' reach this message and an unset result.
                    FastFinderCommons.ExceptionBoxForm.ExceptionBox(String.Format("unbehandelter Type ({0})", DB.Config.DokColumnByFieldID(fid).Type), Nothing)
                    Return New SEPropType(fid)
                End If
            End If
        End Get
        Set(ByVal value As SEPropType)
            ' The setter resolves set name and ID the same way as the getter, but does not handle
            ' fields without a property definition.
            Dim setNameId As FastFinderCommons.DLM.SEPropertySetNameIds = DB.Config.DokColumnByFieldID(fid).SEProperty.SetNameId
            Dim setName As String = FastFinderCommons.DLM.SEPropertySetNames(setNameId)
            Dim id As Object = DB.Config.DokColumnByFieldID(fid).SEProperty.ID
            ' Fields configured with an empty property ID cannot be written, and every assignment
            ' to them does nothing.
            If id.ToString.Length = 0 Then Exit Property
            ' A value is written only when it is set and has text. For example, New SEPropType("",
            ' cc) for a text column is unset, so assigning it clears the field instead.
            If value IsNot Nothing AndAlso value.isSet AndAlso value.asString.Length > 0 Then
                ' This getter call may rewrite a property whose stored type does not match the
                ' column before the comparison below.
                Dim oldValue As SEPropType = Me(fid)
                If oldValue.isSet Then
                    ' Comparison uses the formatted text with an ordinal Equals, so a value that
                    ' differs only in letter case still counts as a change and is written.
                    If oldValue.asString.Equals(value.asString) Then Exit Property
                End If
                If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                    ' Non-text Custom properties are deleted before writing, so the property
                    ' is recreated with the type of the new value rather than keeping its old
                    ' type.
                    If Not DB.Config.DokColumnByFieldID(fid).Type = SqlDbType.NVarChar Then unSet(setName, CStr(id))
                    ' value.Value returns the member that matches the column type, so the property
                    ' is created with that .NET type.
                    setPropertyByName(setName, CStr(id), value.Value)
                Else
                    setPropertyByID(setName, id, value.Value)
                End If
            Else
                ' Clearing deletes a Custom property outright. A property in any other set
                ' cannot be deleted, so it is overwritten with Nothing, and only when it
                ' currently holds a value. Errors are ignored.
                If setNameId = FastFinderCommons.DLM.SEPropertySetNameIds.Custom Then
                    unSet(setName, CStr(id))
                Else
                    Try
                        ' Nothing is written when the field is already unset, which avoids
                        ' touching a property that has no value.
                        Dim oldValue As SEPropType = Me(fid)
                        If oldValue.isSet Then
                            If value Is Nothing Then
                                setPropertyByID(setName, id, Nothing)
                            Else
                                ' An unset value that is not Nothing is written through Value. For
                                ' a text column that writes "", because the string constructor
                                ' kept the trimmed text.
                                setPropertyByID(setName, id, value.Value)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' -1 means "no DLM status", including unparsable text. Setting -1 deletes or clears the
    ''' field.
    ''' </summary>
    Public Property DLMStatus() As Integer
        Get
            Try
                ' 0 is a valid status. Only -1 stands for "none", and getStatusByDLM accepts any
                ' value above it.
                Dim st As SEPropType = Me(FastFinderCommons.DLM.FieldIDs.DLMStatus)
                If st.isSet AndAlso st.asString.Length > 0 Then
                    Return CInt(st.asString)
                End If
                Return -1
            Catch ex As Exception
                Return -1
            End Try
        End Get
        Set(ByVal Value As Integer)
            If Value = -1 Then
                Me(FastFinderCommons.DLM.FieldIDs.DLMStatus) = Nothing
            Else
                ' The number is passed as text, and the string constructor parses it again for an
                ' Int column or keeps it as text for a text column.
                Me(FastFinderCommons.DLM.FieldIDs.DLMStatus) = New SEPropType(CStr(Value), DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.DLMStatus))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading Status when getStatusByDLM is True reads DLMStatus twice: once for the check and
    ''' once for the result.
    ''' </summary>
    Public ReadOnly Property Status() As Integer
        Get
            If getStatusByDLM Then
                Return DLMStatus
            Else
                Return CInt(SEDocument.Status)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The DLM status is used only while the document status is Available and a DLM status of 0
    ''' or more exists.
    ''' </summary>
    Public ReadOnly Property getStatusByDLM() As Boolean
        Get
            ' AndAlso skips reading the DLM field entirely when the document is not Available.
            Return _SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusAvailable AndAlso DLMStatus > -1
        End Get
    End Property

    Public Property RevBez() As String
        Get
            ' Returns the formatted text of the Revision field, which is "" when the field is
            ' unset.
            Return Me(FastFinderCommons.DLM.FieldIDs.Revision).asString
        End Get
        Set(ByVal value As String)
            ' The revision is stored first, so the RevBez reads below return the new (trimmed)
            ' value used to build property names.
            Me(FastFinderCommons.DLM.FieldIDs.Revision) = New SEPropType(value, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.Revision))
            ' Now is captured separately here and again for the date property below, so the two
            ' timestamps can differ slightly.
            Me(FastFinderCommons.DLM.FieldIDs.RevisionDatum) = New SEPropType(Now, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.RevisionDatum))
            ' Assigning RevisionVon writes the field and, when configured, the per-revision Custom
            ' property named with the RevBez just stored.
            RevisionVon = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.BenutzerName, Nothing)
            ' Reading RevisionVon here goes through its getter. With an empty configured name the
            ' field is unset, so the getter first tries the per-revision Custom property before
            ' the login is used.
            If RevisionVon.Length = 0 Then RevisionVon = DB.GlobalDLM.UserName
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.RevisionInPropertiesSchreiben, Nothing) Then
                ' The property name is prefix & RevBez & suffix. For example, "Rev_" & "B" &
                ' "" gives "Rev_B". Nothing is written when prefix and suffix are both empty,
                ' or when RevBez is empty, "0", " " or "_".
                Dim PropName As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevBezPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevBezSuffix, Nothing)
                ' The Custom property receives the untrimmed setter parameter, while RevBez in the
                ' name is the trimmed field text. Under Option Compare Text these comparisons
                ' ignore case.
                If PropName <> RevBez And RevBez.Length > 0 And RevBez <> "0" And RevBez <> " " And RevBez <> "_" Then setPropertyByName("Custom", PropName, value)
                PropName = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevDatumPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevDatumSuffix, Nothing)
                ' The revision date is written as text in dd.MM.yyyy form, not as a date
                ' property.
                If PropName <> RevBez And RevBez.Length > 0 And RevBez <> "0" And RevBez <> " " And RevBez <> "_" Then setPropertyByName("Custom", PropName, Format(Now, "dd.MM.yyyy"))
            End If
        End Set
    End Property

    Public Property RevText() As String
        Get
            ' The getter prefers the RevisionText field, and the per-revision Custom property is
            ' only a fallback.
            Dim st As SEPropType = Me(FastFinderCommons.DLM.FieldIDs.RevisionText)
            Dim text As String
            If st.isSet Then
                text = st.asString
            Else
                ' When the field is unset, the text is read from the revision-specific Custom
                ' property and copied into the field, so this getter can write to the
                ' document.
                Dim PropName As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevTextPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevTextSuffix, Nothing)
                ' A missing property returns the default "", so CStr never sees Nothing here.
                text = CStr(getPropertyByName("Custom", PropName, ""))
                If text.Length > 0 Then Me(FastFinderCommons.DLM.FieldIDs.RevisionText) = New SEPropType(text, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.RevisionText))
            End If
            Return text
        End Get
        Set(ByVal value As String)
            ' The field is written first, so the per-revision property written below always uses
            ' the current RevBez in its name.
            Me(FastFinderCommons.DLM.FieldIDs.RevisionText) = New SEPropType(value, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.RevisionText))
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.RevisionInPropertiesSchreiben, Nothing) Then
                Dim PropName As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevTextPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevTextSuffix, Nothing)
                If PropName <> RevBez And RevBez.Length > 0 And RevBez <> "0" And RevBez <> " " And RevBez <> "_" Then
                    ' The limit applies only to the per-revision property. The RevisionText field
                    ' above receives the full text.
                    Dim maxLength As Integer = DB.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.RevTextMaxLaenge, Nothing)
                    ' A maximum length of 0 means no limit. For example, with a maximum of 40,
                    ' a 55-character text is cut to its first 40 characters.
                    If maxLength = 0 Or value.Length <= maxLength Then
                        setPropertyByName("Custom", PropName, value)
                    Else
                        setPropertyByName("Custom", PropName, value.Substring(0, maxLength))
                    End If
                End If
            End If
        End Set
    End Property

    Public Property RevisionVon() As String
        Get
            ' Same pattern as RevText: the field first, then the per-revision Custom property,
            ' which is copied into the field when found.
            Dim st As SEPropType = Me(FastFinderCommons.DLM.FieldIDs.RevisionVon)
            Dim text As String
            If st.isSet Then
                text = st.asString
            Else
                Dim PropName As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevVonPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevVonSuffix, Nothing)
                text = CStr(getPropertyByName("Custom", PropName, ""))
                If text.Length > 0 Then Me(FastFinderCommons.DLM.FieldIDs.RevisionVon) = New SEPropType(text, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.RevisionVon))
            End If
            Return text
        End Get
        Set(ByVal value As String)
            ' The field stores the trimmed text, while the per-revision property below receives
            ' the value as passed.
            Me(FastFinderCommons.DLM.FieldIDs.RevisionVon) = New SEPropType(value, DB.Config.DokColumnByFieldID(FastFinderCommons.DLM.FieldIDs.RevisionVon))
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.RevisionInPropertiesSchreiben, Nothing) Then
                Dim PropName As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevVonPrefix, Nothing) & RevBez & DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.RevVonSuffix, Nothing)
                If PropName <> RevBez And RevBez.Length > 0 And RevBez <> "0" And RevBez <> " " And RevBez <> "_" Then setPropertyByName("Custom", PropName, value)
            End If
        End Set
    End Property

    Public Property Material() As String
        Get
            Select Case SEDocument.Type
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    Try
                        ' FirstModel returns Nothing for a drawing without a resolvable first
                        ' model link, which ends in "".
                        Dim model As SolidEdgeFramework.SolidEdgeDocument = FirstModel
                        If model IsNot Nothing Then
                            Dim modelType As SolidEdgeFramework.DocumentTypeConstants = model.Type
                            ' For a drawing, the material of the first model is reported only
                            ' when that model is a part-type document. Assemblies and drawings
                            ' without models give "".
                            If modelType = SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument Then
                                Return ""
                            End If
                            If modelType = SolidEdgeFramework.DocumentTypeConstants.igPartDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument Or
                                modelType = SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument Then
                                ' The model gets its own wrapper, so the model's Material field is
                                ' read through its own column configuration. Reading it may
                                ' rewrite the model's property if its stored type does not match
                                ' the column.
                                Dim modelDoc As New FFDocument(model)
                                Return modelDoc(FastFinderCommons.DLM.FieldIDs.Material).asString
                            End If
                            Return ""
                        End If
                        Return ""
                    Catch ex As Exception
                        FastFinderCommons.Configuration.Err("[Error Material: ]" & ex.Message)
                        Return ""
                    End Try
                Case Else
                    Try
                        ' For non-drawings, only mechanical modeling document types report a
                        ' material.
                        If DB.IsMechanicalModelingTypeFromDocumentTypeConstants(SEDocument.Type) Then
                            ' The Material field is read through Item, so it is formatted by the
                            ' column configuration like any other field.
                            Return Me(FastFinderCommons.DLM.FieldIDs.Material).asString
                        End If
                        Return ""
                    Catch ex As Exception
                        FastFinderCommons.Configuration.Err("[Error Material: ]" & ex.Message)
                        Return ""
                    End Try
            End Select
        End Get
        Set(ByVal value As String)
            Try
                ' From version 107 on, the value must be "table|material" with exactly one
                ' "|". For example, "T|M" applies material "M" from table "T", and "a|b|c" is
                ' rejected with a message.
                If Not DB.SEVersion < 107 Then
                    Dim matTable As SolidEdgeFramework.MatTable = DB.seApp.GetMaterialTable()
                    Dim parts() As String = value.Split("|"c)
                    ' GetUpperBound returns 1 only for exactly two parts. For example, "T" alone
                    ' gives 0 and shows the message instead of applying anything.
                    If parts.GetUpperBound(0) = 1 Then
                        matTable.ApplyMaterialToDoc(SEDocument, parts(0), parts(1))
                    Else
                        MsgBox(DB.trans.Late(1119, "Eine Materialtabelle muß angegeben werden. (Format : Materialtabelle|Material)"), MsgBoxStyle.Information)
                    End If
                Else
                    ' Before version 107 the whole value is passed as one material name without a
                    ' table.
                    DB.seApp.GetMaterialTable().ApplyMaterial(SEDocument, value)
                End If
                ' The command is started after either branch, including the branch that only
                ' showed the format message.
                DB.seApp.StartCommand(32876)
            Catch ex As Exception
                ' Any error, for example from the material table, is shown with the document path
                ' and the requested value.
                FastFinderCommons.ExceptionBoxForm.ExceptionBox("Material " & SEDocument.FullName & " : " & value, ex)
            End Try
        End Set
    End Property

#Region "Gewicht"

    ''' <summary>
    ''' Returns the mass from the part's physical properties, or 0 when none is available.
    ''' getGewicht treats that 0 as "not available".
    ''' </summary>
    Private Function getGewichtPartDocument(ByVal SEPartDocument As SolidEdgePart.PartDocument) As Double

        Dim Density As Double
        Dim Accuracy As Double
        Dim Volume As Double
        Dim Area As Double
        Dim Mass As Double
        Dim RelativeAccuracy As Double
        ' Arrays are pre-sized buffers that the API fills. Their contents are not used here.
        Dim MomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim ProductsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim PrincipleMomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 5) ' 0 - 4
        Dim CentroidsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim CoordinateSystem As System.Array = System.Array.CreateInstance(GetType(Double), 8) ' 0 - 7
        Dim X0 As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        ' Status starts at -1 so that a model whose call fails cannot pass the Status check.
        Dim Status As Integer = -1

        ' Status 1 reads each model and returns the first mass reported with Status 1. Status
        ' 2 reads the user-entered properties. Any other status, or a failure, gives 0.
        If SEPartDocument.PhysicalPropertiesStatus = 1 Then
            ' Models are 1-based. A failing model is skipped and the next one is tried.
            For i As Integer = 1 To SEPartDocument.Models.Count
                Dim model As SolidEdgePart.Model = SEPartDocument.Models.Item(i)
                Try
                    model.GetPhysicalProperties(Status,
                                                 Density,
                                                 Accuracy,
                                                 Volume,
                                                 Area,
                                                 Mass,
                                                 MomentsOfInertia,
                                                 ProductsOfInertia,
                                                 PrincipleMomentsOfInertia,
                                                 CentroidsOfInertia,
                                                 CoordinateSystem,
                                                 X0,
                                                 RelativeAccuracy)
                    If Status = 1 Then
                        Return Mass
                    End If
                Catch ex As Exception

                End Try
            Next
        End If
        ' The physical-properties status is read again here. After a status-1 loop with no valid
        ' model this test is False, and the function returns 0.
        If SEPartDocument.PhysicalPropertiesStatus = 2 Then
            Try
                SEPartDocument.GetUserPhysicalProperties(Volume,
                                                        Area,
                                                        Mass,
                                                        MomentsOfInertia,
                                                        ProductsOfInertia,
                                                        PrincipleMomentsOfInertia,
                                                        CentroidsOfInertia,
                                                        CoordinateSystem,
                                                        X0)
                Return Mass
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the assembly mass only when the physical properties are up to date and user-defined.
    ''' Every other case gives 0.
    ''' </summary>
    Private Function getGewichtAssemblyDocument(ByVal SEAssemblyDocument As SolidEdgeAssembly.AssemblyDocument) As Double
        Dim Volume As Double
        Dim Area As Double
        Dim Mass As Double
        Dim MomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim ProductsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim PrincipleMomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 5) ' 0 - 4
        Dim CentroidsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim CoordinateSystem As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim RadiiOfGyration As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim PrincipleRadiiOfGyration As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim CoincidentMasses As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim IsUpToDate As Boolean
        Dim IsUserDefined As Boolean
        ' Out-of-date properties are not recomputed here. They give 0.
        If SEAssemblyDocument.PhysicalProperties.IsUpToDate Then
            SEAssemblyDocument.PhysicalProperties.GetAssemblyPhysicalProperties(Mass,
                                                                                Volume,
                                                                                Area,
                                                                                MomentsOfInertia,
                                                                                ProductsOfInertia,
                                                                                PrincipleMomentsOfInertia,
                                                                                CentroidsOfInertia,
                                                                                CoordinateSystem,
                                                                                RadiiOfGyration,
                                                                                PrincipleRadiiOfGyration,
                                                                                CoincidentMasses,
                                                                                IsUpToDate,
                                                                                IsUserDefined)
            ' Only a user-defined assembly mass is reported. A computed one returns 0, which
            ' sends getGewicht to its DLM_Gewicht fallback.
            If IsUserDefined Then
                Return Mass
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same flow as the part version. Here Status starts at 0 and is checked after the Try, so the
    ''' check also runs when the call failed.
    ''' </summary>
    Private Function getGewichtSheetMetalDocument(ByVal SESheetMetalDocument As SolidEdgePart.SheetMetalDocument) As Double
        Dim Density As Double
        Dim Accuracy As Double
        Dim Volume As Double
        Dim Area As Double
        Dim Mass As Double
        Dim RelativeAccuracy As Double
        Dim MomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim ProductsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim PrincipleMomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 5) ' 0 - 4
        Dim CentroidsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim CoordinateSystem As System.Array = System.Array.CreateInstance(GetType(Double), 8) ' 0 - 7
        Dim X0 As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim Status As Integer
        If SESheetMetalDocument.PhysicalPropertiesStatus = 1 Then
            For i As Integer = 1 To SESheetMetalDocument.Models.Count
                Dim model As SolidEdgePart.Model = SESheetMetalDocument.Models.Item(i)
                Try
                    model.GetPhysicalProperties(Status,
                                             Density,
                                             Accuracy,
                                             Volume,
                                             Area,
                                             Mass,
                                             MomentsOfInertia,
                                             ProductsOfInertia,
                                             PrincipleMomentsOfInertia,
                                             CentroidsOfInertia,
                                             CoordinateSystem,
                                             X0,
                                             RelativeAccuracy)
                Catch ex As Exception
                End Try
                If Status = 1 Then
                    Return Mass
                End If
            Next
        End If
        If SESheetMetalDocument.PhysicalPropertiesStatus = 2 Then
            Try
                SESheetMetalDocument.GetUserPhysicalProperties(Volume,
                                                               Area,
                                                               Mass,
                                                               MomentsOfInertia,
                                                               ProductsOfInertia,
                                                               PrincipleMomentsOfInertia,
                                                               CentroidsOfInertia,
                                                               CoordinateSystem,
                                                               X0)
                Return Mass
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' For status 1 it returns the CenterOfMassZ output of the first weldment model that reports
    ''' Status 1. For status 2 it returns the CenterOfMassZ output of the user properties.
    ''' </summary>
    Private Function getGewichtWeldmentDocument(ByVal SEWeldmentDocument As SolidEdgePart.WeldmentDocument) As Double
        Dim CenterOfMassX As Double
        Dim CenterOfMassY As Double
        Dim CenterOfMassZ As Double
        Dim MomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim ProductsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim PrincipleMomentsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 5) ' 0 - 4
        Dim CentroidsOfInertia As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim CoordinateSystem As System.Array = System.Array.CreateInstance(GetType(Double), 8) ' 0 - 7
        Dim X0 As System.Array = System.Array.CreateInstance(GetType(Double), 2) ' 0 - 1
        Dim Status As Integer
        Dim x As Double
        ' Per-model values are read for status 1 and user values for status 2. Any other
        ' status gives 0.
        If SEWeldmentDocument.PhysicalPropertiesStatus = 1 Then
            ' The weldment document exposes its models through WeldmentModels, which is also
            ' 1-based.
            For i As Integer = 1 To SEWeldmentDocument.WeldmentModels.Count
                Dim model As SolidEdgePart.WeldmentModel = SEWeldmentDocument.WeldmentModels.Item(i)
                Try
                    model.GetPhysicalProperties(Status,
                                             CenterOfMassX,
                                             CenterOfMassY,
                                             CenterOfMassZ,
                                             MomentsOfInertia,
                                             ProductsOfInertia,
                                             PrincipleMomentsOfInertia,
                                             CentroidsOfInertia,
                                             CoordinateSystem,
                                             X0,
                                             x)
                Catch ex As Exception
                End Try
                If Status = 1 Then
                    Return CenterOfMassZ
                End If
            Next
        End If
        If SEWeldmentDocument.PhysicalPropertiesStatus = 2 Then
            Try
                SEWeldmentDocument.GetUserPhysicalProperties(CenterOfMassX,
                                                        CenterOfMassY,
                                                        CenterOfMassZ,
                                                        MomentsOfInertia,
                                                        ProductsOfInertia,
                                                        PrincipleMomentsOfInertia,
                                                        CentroidsOfInertia,
                                                        CoordinateSystem,
                                                        X0)
                Return CenterOfMassZ
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Only meaningful after a weight has been read through getGewichtNormiert,
    ''' getGewichtInGewichtsEinheit or getGewichtsAnzeige. Before that it reports the initial True.
    ''' </summary>
    Public ReadOnly Property isGewichtUpToDate() As Boolean
        Get
            Return _GewichtIsUpToDate
        End Get
    End Property

    ''' <summary>
    ''' Dispatches on the document type to the matching helper. For a drawing it recurses into the
    ''' first model, and any error or unknown type gives 0.
    ''' </summary>
    Private Function getGewicht(ByVal SEDoc As SolidEdgeFramework.SolidEdgeDocument) As Double
        Dim returnValue As Double = 0
        Dim t As Integer = SEDoc.Type
        Try
            Select Case t
                Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
                    returnValue = getGewichtPartDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    ' A drawing has no mass of its own, so the weight of its first linked
                    ' model is used.
                    Dim smd As SolidEdgeFramework.SolidEdgeDocument = FirstModel
                    If smd Is Nothing Then
                        returnValue = 0
                    Else
                        returnValue = getGewicht(smd)
                    End If
                Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument
                    returnValue = getGewichtAssemblyDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
                    returnValue = getGewichtSheetMetalDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
                    returnValue = 0
                Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentDocument
                    returnValue = getGewichtWeldmentDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igWeldmentAssemblyDocument
                    returnValue = getGewichtAssemblyDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument
                    returnValue = getGewichtPartDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument
                    returnValue = getGewichtSheetMetalDocument(SEDoc)
                Case SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument
                    returnValue = getGewichtAssemblyDocument(SEDoc)
                Case Else
                    returnValue = 0
            End Select
        Catch ex As Exception
            returnValue = 0
        End Try
        ' The flag is set for every call, so it reflects only the most recent weight read.
        _GewichtIsUpToDate = True
        ' A computed weight of 0 means "not available". isGewichtUpToDate then turns False and
        ' the stored DLM_Gewicht value is used, defaulting to 0.
        If returnValue = 0 Then
            _GewichtIsUpToDate = False
            ' getPropertyByName always reads this wrapper's document, not SEDoc. The default 0
            ' applies when DLM_Gewicht is absent.
            returnValue = getPropertyByName("Custom", "DLM_Gewicht", 0)
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Each read computes the weight again. Nothing is cached between calls.
    ''' </summary>
    Public ReadOnly Property getGewichtNormiert() As Double
        Get
            Return getGewicht(SEDocument)
        End Get
    End Property
    ''' <summary>
    ''' A fixed index into UnitsOfMeasure, shared by the unit code, the unit name and the precision
    ''' lookups, so all three read the same entry.
    ''' </summary>
    Private Function getPositionOfMass() As Integer
        getPositionOfMass = 5
    End Function

    Public ReadOnly Property getGewichts_Einheit() As Integer
        Get
            ' A drawing takes the mass unit from its first model. Without a model it falls
            ' back to 5, marked as kg.
            If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then
                Dim smd As SolidEdgeFramework.SolidEdgeDocument = FirstModel
                If Not (smd Is Nothing) Then
                    ' The unit code is taken from the model's UnitsOfMeasure, not from the
                    ' drawing.
                    getGewichts_Einheit = smd.UnitsOfMeasure.Item(getPositionOfMass).Units
                Else
                    getGewichts_Einheit = 5 ' kg
                End If
            Else
                getGewichts_Einheit = SEDocument.UnitsOfMeasure.Item(getPositionOfMass).Units
            End If
        End Get
    End Property
    Public ReadOnly Property getGewichtInGewichtsEinheit() As Double
        Get
            ' The normalized weight is treated as kilograms. For example, 2.5 with unit 6
            ' gives 2500, and with unit 2 gives 2.5 / 0.45359237, about 5.51. Unknown units
            ' return Nothing, which becomes 0 as a Double.
            Dim u As Integer = getGewichts_Einheit
            Dim g As Double = getGewichtNormiert
            ' These unit codes are the same ones getGewichtseinheit turns into unit names, so
            ' value and label match.
            Select Case u
                Case 6 ' g
                    Return 1000 * g
                Case 5 ' kg
                    Return g
                Case 7 ' Mg
                    Return 0.001 * g
                Case 4 ' metrische Tonne
                    Return g * 0.001102311311
                Case 2 ' lbm
                    Return g / 0.45359237
                Case 1 ' SlInch
                    Return g * 0.005710147155
                Case 0 ' Slug
                    Return g / 14.5939
                Case 3 ' Tonne (US)
                    Return g * 0.000984206528
                Case 8 ' Tonne
                    Return g * 0.001
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    Public Sub setGewicht()
        ' The existing property is wrapped first. A missing one gives type -1 and Value Nothing.
        Dim valueDLM_Gewicht As New CustomProperty(getPropertyObject("Custom", "DLM_Gewicht", True))
        ' A missing DLM_Gewicht wraps as type -1. Any type other than tNumber causes a delete
        ' and re-create, so the property ends up numeric. A numeric property is rewritten only
        ' when its value changed. The weight is computed before the delete, whose fallback read
        ' would otherwise find nothing.
        Dim g As Double = Me.getGewichtNormiert
        If valueDLM_Gewicht.Type <> CustomProperty.tNumber Then
            unSet("Custom", "DLM_Gewicht")
            setPropertyByName("Custom", "DLM_Gewicht", g)
        Else
            ' The comparison uses exact Double equality. Any tiny difference in the computed
            ' weight causes a rewrite.
            If Not CDbl(valueDLM_Gewicht.Value) = g Then
                setPropertyByName("Custom", "DLM_Gewicht", g)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns the unit code of the shared UnitsOfMeasure entry into the label shown by
    ''' getGewichtsAnzeige. An unknown code gives "".
    ''' </summary>
    Private Function getGewichtseinheit(ByVal SEDoc As SolidEdgeFramework.SolidEdgeDocument) As String
        Select Case SEDoc.UnitsOfMeasure.Item(getPositionOfMass).Units
            Case 6
                Return "g"
            Case 5
                Return "kg"
            Case 7
                Return "Mg"
            Case 4
                Return "NettoTonne"
            Case 2
                Return "lbm"
            Case 1
                Return "SlInch"
            Case 0
                Return "Slug"
            Case 3
                Return "Tonne(US)"
            Case 8
                Return "Tonne"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' A drawing without a resolvable model gets "", which matches the fallback precision 0 in
    ''' getGewichtsAnzeige.
    ''' </summary>
    Private Function getGewichtseinheit() As String
        If SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then
            Dim smd As SolidEdgeFramework.SolidEdgeDocument = FirstModel
            If Not (smd Is Nothing) Then
                getGewichtseinheit = getGewichtseinheit(smd)
            Else
                getGewichtseinheit = ""
            End If
        Else
            getGewichtseinheit = getGewichtseinheit(SEDocument)
        End If
    End Function

    Public ReadOnly Property getGewichtsAnzeige() As String
        Get
            Dim p As Integer
            Select Case SEDocument.Type
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    Dim smd As SolidEdgeFramework.SolidEdgeDocument = FirstModel
                    If Not (smd Is Nothing) Then
                        ' A drawing takes the precision from its first model, so number and label
                        ' come from the same model.
                        p = smd.UnitsOfMeasure.Item(getPositionOfMass).Precision
                    Else
                        p = 0
                    End If
                Case Else
                    p = SEDocument.UnitsOfMeasure.Item(getPositionOfMass).Precision
            End Select
            Dim t As String
            t = "0."
            ' The number pattern has one "0" per decimal place of the unit's precision. For
            ' example, precision 2 gives "0.00" and a display like "2.50 kg". A drawing
            ' without a model uses precision 0 and an empty unit.
            For i As Integer = 1 To p
                t = t & "0"
            Next
            ' The converted weight is combined with the unit label. With precision 0 the pattern
            ' is "0.", which shows no decimal places.
            getGewichtsAnzeige = Format(getGewichtInGewichtsEinheit, t) & " " & getGewichtseinheit()
        End Get
    End Property
#End Region
    Public Function getHauptwert(hw As FastFinderCommons.DLM.Hauptwert, Optional ByRef FromVariables As Boolean = False) As Double
        Try
            Dim Variables As SolidEdgeFramework.Variables = SEDocument.Variables
            ' The variable name for the value comes from HauptwertColumn, while the fallback
            ' Custom property name comes from HauptwertPropertyName, so the two names can differ.
            Dim VariableName As String = FastFinderCommons.DLM.HauptwertColumn(hw)
            Try
                ' A value found in the document variables is multiplied by 1000, and
                ' FromVariables reports that source. Otherwise the Custom property is used,
                ' and a missing property gives CDbl(Nothing), which is 0.
                getHauptwert = CDbl(Variables.Translate(VariableName).Value) * 1000
                ' FromVariables is ByRef, so the caller learns which source supplied the value. It
                ' is reset to False before the fallback.
                FromVariables = True
                Exit Function
            Catch ex2 As Exception
            End Try
        Catch ex As Exception

        End Try
        FromVariables = False
        Try
            getHauptwert = CDbl(getPropertyByName("Custom", FastFinderCommons.DLM.HauptwertPropertyName(hw), Nothing))
        Catch ex As Exception
            ' A property whose value CDbl cannot convert, such as non-numeric text, gives 0.
            getHauptwert = 0
        End Try
    End Function

    Public Property ZusDoku() As String()
        Get
            ' Always returns 100 entries, ZusDoku_00 to ZusDoku_99, with Nothing for missing
            ' ones.
            Dim lastTry As Integer = 99
            Dim answer(lastTry) As String
            For i As Integer = 0 To lastTry
                ' Names use two digits. For example, index 7 gives "ZusDoku_07".
                answer(i) = getPropertyByName("Custom", "ZusDoku_" & Format(i, "00"), Nothing)
            Next
            Return answer
        End Get
        Set(ByVal Value() As String)
            ' Entries 0 to Length - 1 are written, and Nothing deletes an entry. Existing
            ' entries at or beyond Length are left untouched.
            Dim count As Integer = Value.Length - 1
            ' An empty array gives -1 here, so nothing is written or deleted.
            For i As Integer = 0 To count
                Dim PropName As String = "ZusDoku_" & Format(i, "00")
                If Value(i) Is Nothing Then
                    ' Deleting through unSet means a missing entry is not an error.
                    unSet("Custom", PropName)
                Else
                    setPropertyByName("Custom", PropName, Value(i))
                End If
            Next
        End Set
    End Property

    Public Property NichtSchneiden() As Boolean
        Get
            ' Only part and sheet metal types carry this flag. Other types read False and
            ' ignore writes.
            If hasNichtSchneiden(SEDocument.Type) Then
                ' The flag is read by ID from the ExtendedSummaryInformation set. A property with
                ' Value Nothing counts as absent and gives False.
                Return getPropertyByID("ExtendedSummaryInformation", 14, False)
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If hasNichtSchneiden(SEDocument.Type) Then
                setPropertyByID("ExtendedSummaryInformation", 14, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Part, sheet metal and their synchronous variants are accepted. Weldment and every other type
    ''' return False.
    ''' </summary>
    Friend Function hasNichtSchneiden(ByVal Type As SolidEdgeFramework.DocumentTypeConstants) As Boolean
        Try
            If Type = SolidEdgeFramework.DocumentTypeConstants.igPartDocument Or
                Type = SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument Or
                 Type = SolidEdgeFramework.DocumentTypeConstants.igSyncPartDocument Or
                  Type = SolidEdgeFramework.DocumentTypeConstants.igSyncSheetMetalDocument Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property getMassstab() As String
        Get
            ' Only views on the active sheet of a drawing are read, at most 50 of them.
            If SEDocument.Type <> SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then Return ""

            ' The cast is valid only because non-drawings returned "" above.
            Dim draftDoc As SolidEdgeDraft.DraftDocument = CType(SEDocument, SolidEdgeDraft.DraftDocument)
            Dim drViewVar As SolidEdgeDraft.DrawingView
            Dim n As Integer
            ' Room for 51 entries, indexes 0 to 50, so the first 50 views fit.
            Dim varScaleFact(50) As Double
            Dim vC As Integer
            vC = draftDoc.ActiveSheet.DrawingViews.Count
            If vC > 50 Then
                MsgBox("Es werden maximal 50 Ansichten verarbeitet!", MsgBoxStyle.Exclamation, "50 Ansichten")
                vC = 50
            End If

            Dim Massstab As String
            Dim lngLength As Integer

            For n = 1 To vC
                Try

                    drViewVar = draftDoc.ActiveSheet.DrawingViews.Item(n)

                Catch exc As System.Exception
                    FastFinderCommons.Configuration.Err(exc.Message)
                End Try

                drViewVar = draftDoc.ActiveSheet.DrawingViews.Item(n)

                ' Scale factors are stored 0-based, so view n goes to index n - 1.
                varScaleFact(n - 1) = drViewVar.ScaleFactor
            Next n
            Dim i As Integer, j As Integer
            ' With a single view no duplicate check is needed.
            If vC > 1 Then
                For j = 0 To vC - 1
                    For i = j + 1 To vC
                        ' Scales are compared after adding 0.005, multiplying by 100 and
                        ' rounding to Integer. Later views with the same rounded scale are
                        ' zeroed, keeping the first occurrence.
                        If CInt((varScaleFact(i) + CDbl(0.005)) * 100) = CInt((varScaleFact(j) + CDbl(0.005)) * 100) Then
                            varScaleFact(i) = 0
                        End If
                    Next
                Next
            End If

            Massstab = ""
            For i = 0 To vC - 1
                ' Zeroed entries, whether duplicates or zero scales, are skipped. Scales above
                ' 1 print as "n:1", others as "1:n". For example, 2 and 0.5 give "2:1; 1:2".
                If varScaleFact(i) <> 0 Then
                    If varScaleFact(i) > 1 Then
                        Massstab = Massstab & Format(varScaleFact(i), "0.##") & ":1; "
                    Else
                        ' A scale of exactly 1 is not above 1, so it takes this branch and prints
                        ' "1:1". The "0.##" pattern drops trailing zeros, so 0.25 prints "1:4".
                        Massstab = Massstab & "1:" & Format(1 / varScaleFact(i), "0.##") & "; "
                    End If
                End If
            Next

            lngLength = Massstab.Length
            ' Removes the trailing "; " separator.
            If lngLength > 2 Then Massstab = Massstab.Substring(0, lngLength - 2)

            Return Massstab
        End Get
    End Property

    Public Sub setMassstab()
        ' Writes the text as it is. For a non-drawing that is "".
        setPropertyByName("Custom", "DLM_Massstab", getMassstab)
    End Sub

    Public Property BenDef() As CustomProperty()
        Get
            Dim answer As New ArrayList
            For Each prop As SolidEdgeFramework.Property In AllOtherCustom()
                ' Values and types are copied, so the returned wrappers are detached from the
                ' document.
                Dim value As Object = prop.Value
                Dim thistype As Integer = prop.Type
                answer.Add(New CustomProperty(prop.Name, value, thistype))
            Next
            BenDef = CType(answer.ToArray(GetType(CustomProperty)), CustomProperty())
        End Get
        Set(ByVal Value As CustomProperty())
            Dim oldNames As New ArrayList
            ' Only names returned by AllOtherCustom are candidates for deletion, so properties
            ' managed by the add-in are never removed here. Names in the new list are always
            ' written, and old names missing from it are deleted.
            For Each prop As CustomProperty In BenDef
                oldNames.Add(prop.Name)
            Next
            For Each prop As CustomProperty In Value
                If oldNames.Contains(prop.Name) Then
                    oldNames.Remove(prop.Name)
                End If
                ' Every entry of the new list is written, even when its value is unchanged.
                setPropertyByName("Custom", prop.Name, prop.Value)
            Next
            For Each name As String In oldNames
                unSet("Custom", name)
            Next
        End Set
    End Property

    Friend Function getCustomProperty(ByVal Name As String, Optional ByVal DefaultValue As String = "") As Object
        ' The default is returned as given when the property is missing, so callers receive "" by
        ' default rather than Nothing.
        Return getProperty("Custom", Name, DefaultValue, True)
    End Function

    Friend Sub setCustomProperty(ByVal Name As String, Value As Object)
        ' Writes by name into the Custom set, the same path BenDef and ZusDoku use.
        setPropertyByName("Custom", Name, Value)
    End Sub

    ''' <summary>
    ''' By name, existence is checked by scanning the names first. By ID, a property whose Value
    ''' is Nothing counts as absent. Any error returns Nothing.
    ''' </summary>
    Private Function getPropertyObject(ByVal SetName As String, ByVal IDName As Object, ByVal ByName As Boolean) As SolidEdgeFramework.Property
        Try
            Dim propertySets As SolidEdgeFramework.PropertySets = _SEDocument.Properties
            Dim propertySet As SolidEdgeFramework.Properties = propertySets.Item(SetName)
            If ByName Then
                If hasPropertyByName(propertySet, CStr(IDName)) Then
                    ' The property is fetched by name only after the scan confirmed it exists, so
                    ' a missing name gives Nothing instead of an error.
                    Return propertySet.Item(IDName)
                Else
                    Return Nothing
                End If
            Else
                ' A property is fetched by ID here to test its value, and fetched again by ID to
                ' return it.
                Dim v As SolidEdgeFramework.Property = propertySet.PropertyByID(IDName)
                If v.Value Is Nothing Then
                    Return Nothing
                Else
                    Return propertySet.PropertyByID(IDName)
                End If
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Shared read path for all getters: the property value, or the caller's default when the
    ''' property is absent.
    ''' </summary>
    Private Function getProperty(ByVal SetName As String, ByVal IDName As Object, ByVal DefaultValue As Object, ByVal ByName As Boolean) As Object
        Dim prop As SolidEdgeFramework.Property = getPropertyObject(SetName, IDName, ByName)
        If prop Is Nothing Then
            Return DefaultValue
        Else
            Return prop.Value
        End If
    End Function

    Private Function getPropertyByName(ByVal SetName As String, ByVal Name As String, ByVal DefaultValue As Object) As Object
        Return getProperty(SetName, Name, DefaultValue, True)
    End Function

    Private Function getPropertyByID(ByVal SetName As String, ByVal ID As Object, ByVal DefaultValue As Object) As Object
        Return getProperty(SetName, ID, DefaultValue, False)
    End Function

    ''' <summary>
    ''' Scans every property of the set in 1-based order until a name matches, so the cost grows
    ''' with the number of properties.
    ''' </summary>
    Private Function hasPropertyByName(ByVal properties As SolidEdgeFramework.Properties, ByVal Name As String) As Boolean
        Dim count As Integer = properties.Count
        For i As Integer = 1 To count
            Dim x As SolidEdgeFramework.Property = properties.Item(i)
            ' Option Compare Text makes this "=" case-insensitive, so "dlm_gewicht" matches
            ' "DLM_Gewicht".
            If x.Name = Name Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Writes by name through setProperty with ByName True. Custom properties are addressed this
    ''' way.
    ''' </summary>
    Private Sub setPropertyByName(ByVal SetName As String, ByVal Name As String, ByVal Value As Object)
        setProperty(SetName, Name, Value, True)
    End Sub

    ''' <summary>
    ''' Writes by ID through setProperty with ByName False. Properties in the other sets are
    ''' addressed this way.
    ''' </summary>
    Private Sub setPropertyByID(ByVal SetName As String, ByVal ID As Object, ByVal Value As Object)
        setProperty(SetName, ID, Value, False)
    End Sub


    ''' <summary>
    ''' Unlike unSet, this has no Try, so a missing property set raises an error to the caller.
    ''' </summary>
    Private Function isSet(ByVal SetName As String, ByVal Name As String) As Boolean
        Dim propertySets As SolidEdgeFramework.PropertySets = _SEDocument.Properties
        Dim propertySet As SolidEdgeFramework.Properties = propertySets.Item(SetName)
        Return hasPropertyByName(propertySet, Name)
    End Function
    ''' <summary>
    ''' A missing property is a no-op, and errors are ignored.
    ''' </summary>
    Private Sub unSet(ByVal SetName As String, ByVal Name As String)
        Try
            Dim propertySets As SolidEdgeFramework.PropertySets = _SEDocument.Properties
            Dim propertySet As SolidEdgeFramework.Properties = propertySets.Item(SetName)
            ' The existence check comes before the lookup, so an absent name is skipped instead of
            ' raising an error.
            If hasPropertyByName(propertySet, Name) Then
                Dim prop As SolidEdgeFramework.Property = propertySet.Item(Name)
                ' Deleting removes the property completely. setPropertyByName later creates it
                ' again with the type of the value it is given, which the Item setter relies on
                ' for non-text Custom fields.
                prop.Delete()

            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
