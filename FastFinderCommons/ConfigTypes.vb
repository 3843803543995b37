Imports System.Runtime.Serialization

Partial Public Module Configuration

    ''' <summary>
    ''' Role of a user (ConfigItem.UserGroup). Values run from 0 without gaps because FFprep uses
    ''' them as combo box indexes; 0 is the restricted viewer. The other names are those of older
    ''' generations.
    ''' </summary>
    Public Enum UserGroup
        Viewer = 0
        Leser = Viewer
        Nobody = Viewer
        Anwender = 1
        Autor = Anwender
        User = Anwender
        Users = Anwender
        Pruefer = 2
        Prüfer = Pruefer
        Supervisor = Pruefer
        Administrator = 3
        Admin = Administrator
        FullAccess = Administrator
    End Enum

    ''' <summary>Delete right for documents of one status: none, the database entry, or also the file.</summary>
    Public Enum DeletePermission
        NotAllowed = 0
        [Nothing] = NotAllowed
        Disabled = NotAllowed
        keine = NotAllowed
        JustFromDB = 1
        Delete = JustFromDB
        User = JustFromDB
        nur_Refernz = JustFromDB
        DBandHDD = 2
        Disable = DBandHDD
        Admin = DBandHDD
        komplett = DBandHDD
    End Enum

    ''' <summary>Document groups of the views; the values run in tab order, -1 = none.</summary>
    Public Enum DocType
        Unknown = -1
        Part = 0
        Parts = Part
        Assemb = 1
        Assemblies = Assemb
        [Assembly] = Assemb
        Draft = 2
        Drawings = Draft
        Special1 = 3
        SpecialDoc1 = Special1
        Special2 = 4
        SpecialDoc2 = Special2
        Special3 = 5
        SpecialDoc3 = Special3
    End Enum

    ''' <summary>Category group: assembly, part or draft categories.</summary>
    Public Enum KatType
        Unknown = 0
        [Assembly] = 1
        Geraet = [Assembly]
        KatTypeBaugruppe = [Assembly]
        Part = 2
        Bauteil = Part
        KatTypeBauteil = Part
        Draft = 3
        Zeichnung = Draft
        KatTypeZeichnung = Draft
    End Enum

    ''' <summary>Solid Edge document types, with Solid Edge's values.</summary>
    Public Enum DocumentTypeConstants
        igPartDocument = 1
        igDraftDocument = 2
        igAssemblyDocument = 3
        igWeldmentDocument = 4
        igSheetMetalDocument = 5
        igWeldmentAssemblyDocument = 6
        igSyncPartDocument = 8
        igSyncSheetMetalDocument = 9
        igSyncAssemblyDocument = 10
    End Enum

    ''' <summary>Value type of a column; the values equal the SqlDbType of the column.</summary>
    Public Enum ColumnTypeConfig
        [String] = SqlDbType.NVarChar
        Float = SqlDbType.Float
        Bool = SqlDbType.Bit
    End Enum

    ''' <summary>Text ids of the column configuration control.</summary>
    Public Enum SK
        CC_PropBox = 1211
        GL_DBTable = 1212
        GL_Columntitle = 1213
        GL_ColWidth = 1214
        CC_CellFormat = 1215
        CC_ResetBtn = 1216
    End Enum

    ''' <summary>Languages offered by the language files.</summary>
    Public Enum Languages
        de
        en
        fr
        it
    End Enum

    ''' <summary>One configured document column. Arrays of it are ConfigItem.DocColumns.</summary>
    <Serializable> Public Class ColumnConfig
        ''' <summary>Database name of the column.</summary>
        Public MappingName As String = ""
        Public UserFriendlyName As String = ""
        Public Width As Integer = 100
        Public Visible As Boolean
        ''' <summary>Display format; "icon" shows the field's image, a bit column may have "Yes/No".</summary>
        Public CellStyleFormat As String = ""
        Public DBFieldID As DLM.FieldIDs
        Public [Type] As SqlDbType = SqlDbType.NVarChar
        ''' <summary>Solid Edge property behind the column, Nothing if none.</summary>
        <NonSerialized> Public SEProperty As DLM.SEProperty
        ' SEProperty as stored: its set and id
        Private _seSet As Integer, _seID As Object, _hasSE As Boolean

        <OnSerializing> Private Sub Saving(c As StreamingContext)
            _hasSE = SEProperty IsNot Nothing
            If _hasSE Then _seSet = SEProperty.SetNameId : _seID = SEProperty.ID
        End Sub

        <OnDeserialized> Private Sub Loaded(c As StreamingContext)
            If _hasSE Then SEProperty = New DLM.SEProperty(CType(_seSet, DLM.SEPropertySetNameIds), _seID)
        End Sub

        Public ReadOnly Property HeaderText As String
            Get
                Return UserFriendlyName
            End Get
        End Property
    End Class

    ''' <summary>A named, saved search filter of a user (a value: the lists hold copies); Global ones are offered to all users.</summary>
    <Serializable> Public Structure FilterFavorite
        Public Name As String
        Public [Global] As Boolean
        Public Owner As String
        Public Filter As FilterTypes.Filter
    End Structure

    ''' <summary>Rights of a user of the group Anwender; MayDeleteStatus is indexed by document status 0..5.</summary>
    <Serializable> Public Class AnwenderPermissions
        Public MayDeleteStatus As New List(Of DeletePermission)(New DeletePermission(5) {})
        Public MayKat As Boolean
        Public MayKatAll As Boolean
        Public UndoFreigabe As Boolean
        Public UndoFreigabeAll As Boolean
    End Class

    <Serializable> Public Class PrueferPermissions
        Public MayDeleteStatus As New List(Of DeletePermission)(New DeletePermission(5) {})
        Public MayKat As Boolean
        Public MayUndoFreigabe As Boolean
    End Class

    ''' <summary>Which document statuses 0..5 a viewer sees.</summary>
    <Serializable> Public Class ViewerPermissions
        Public MayViewStatus As Boolean() = {True, True, True, True, True, True}
    End Class

    ''' <summary>One part of a generated file name: the value of a document field.</summary>
    <Serializable> Public Class DNColumnConfig
        Public Visible As Boolean
        Public DBFieldID As DLM.FieldIDs
        Public Value As String = ""
    End Class

    ''' <summary>
    ''' Settings of the file name assistant: the method (ConfigItem.LfdNrBy) and, for names built
    ''' from properties, the name parts (ConfigItem.DNColumns).
    ''' </summary>
    Public Class DateinamenAssiConfigClass
        Public Enum Types
            CurrentLfdNumber = 0
            DateAndNumber = 1
            DateAndTime = 2
            Properties = 3
        End Enum

        Public TypeValue As Types
        Public TheColumns As New List(Of DNColumnConfig)

        Public Sub New()
        End Sub

        Public Sub New(Config As ConfigClass)
            GetFromConfig(Config)
        End Sub

        Public Sub GetFromConfig(Config As ConfigClass)
            TypeValue = CType(Config.AsInteger(ConfigItem.LfdNrBy, ""), Types)
            TheColumns = New List(Of DNColumnConfig)(CType(Config.AsObject(ConfigItem.DNColumns, ""), DNColumnConfig()))
        End Sub

        ''' <summary>Stores method and name parts as the settings of all users.</summary>
        Public Sub SaveToConfig(Config As ConfigClass)
            Config.AsInteger(ConfigItem.LfdNrBy, "") = TypeValue
            Config.AsObject(ConfigItem.DNColumns, "") = TheColumns.ToArray
        End Sub
    End Class

End Module
