Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Module Configuration

    ''' <summary>
    ''' The settings of all users, kept in the database table "Konfiguration" (columns Anwender,
    ''' Eintrag, Wert): one row per user and setting. Anwender "" (GlobalUser) holds the settings
    ''' that apply to every user without an own entry; a setting nobody has set has its built-in
    ''' default. Load reads the rows of all users; a user name Nothing in the accessors means the
    ''' user the settings were loaded for. Save writes the rows changed since Load.
    ''' </summary>
    Public Class ConfigClass
        Public Const GlobalUser As String = ""
        ''' <summary>Prefix of the data table columns made from custom property names.</summary>
        Public Const UserDefinedColumnPrefix As String = "UserDef "

        ''' <summary>The configuration loaded first in this program.</summary>
        Friend Shared Current As ConfigClass

        Public Event ValueChanged(Sender As ConfigClass, which As ConfigItem)
        Public Event ValueChangedEx(Sender As ConfigClass, which As ConfigItem, UserName As String, NewValue As Object)

        Public Property Trans As New TranslationClass
        Private _loadedUser As String = ""
        Private _values As New Dictionary(Of String, Dictionary(Of ConfigItem, Object))(StringComparer.OrdinalIgnoreCase)
        ''' <summary>Changed entries since Load, by user and setting.</summary>
        Private _changed As New Dictionary(Of String, KeyValuePair(Of String, ConfigItem))(StringComparer.OrdinalIgnoreCase)
        Private _eventsOn As Boolean = True
        Private _defaultColumns As ColumnConfig()

#Region "Load and Save"

        ''' <summary>
        ''' Loads the settings of all users from the server of the registry; UserName is the login
        ''' that accessors without a user name mean ("" or Nothing: the settings of all users). A DLM
        ''' given instead of the login is read from, for its login.
        ''' </summary>
        Public Sub Load(Optional UserName As Object = Nothing)
            Dim d As DLM = TryCast(UserName, DLM)
            If d Is Nothing Then d = New DLM(SQLServerNameOfRegistry) Else UserName = d.LoginName
            Using conn As SqlConnection = d.OpenConnection()
                Load(conn, CStr(UserName))
            End Using
        End Sub

        Public Sub Load(conn As SqlConnection, UserName As String)
            Dim values As New Dictionary(Of String, Dictionary(Of ConfigItem, Object))(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SqlCommand("SELECT Anwender, Eintrag, Wert FROM " & DLM.Tables(DLM.TableIDs.Config).Name, conn)
                Using r As SqlDataReader = cmd.ExecuteReader()
                    While r.Read
                        Dim which As ConfigItem
                        If Not [Enum].TryParse(CStr(r(1)), True, which) Then Continue While
                        Try
                            Own(values, If(TryCast(r(0), String), ""))(which) = FromText(CStr(r(2)))
                        Catch ex As Exception
                            Err("Configuration " & CStr(r(0)) & "/" & CStr(r(1)) & ": " & ex.Message)
                        End Try
                    End While
                End Using
            End Using
            _values = values
            _changed.Clear()
            _loadedUser = If(UserName, "")
            If Current Is Nothing Then Current = Me
            If _eventsOn Then RaiseEvent ValueChanged(Me, ConfigItem.AllItems)
        End Sub

        ''' <summary>Writes the entries set or unset since Load into the database of dlm.</summary>
        Public Sub Save(dlm As DLM)
            If _changed.Count = 0 Then Return
            Using conn As SqlConnection = dlm.OpenConnection(), tr As SqlTransaction = conn.BeginTransaction()
                For Each c As KeyValuePair(Of String, ConfigItem) In _changed.Values
                    Dim Eintrag As String = StorageName(c.Value)
                    Using cmd As New SqlCommand("DELETE FROM " & DLM.Tables(DLM.TableIDs.Config).Name & " WHERE Anwender = @Anwender AND Eintrag = @Eintrag", conn, tr)
                        cmd.Parameters.Add("@Anwender", SqlDbType.NVarChar, 255).Value = c.Key
                        cmd.Parameters.Add("@Eintrag", SqlDbType.NVarChar, 255).Value = Eintrag
                        cmd.ExecuteNonQuery()
                    End Using
                    Dim v As Object = Nothing
                    If Not TryOwn(c.Key, c.Value, v) Then Continue For
                    Using cmd As New SqlCommand("INSERT INTO " & DLM.Tables(DLM.TableIDs.Config).Name & " (Anwender, Eintrag, Wert) VALUES (@Anwender, @Eintrag, @Wert)", conn, tr)
                        cmd.Parameters.Add("@Anwender", SqlDbType.NVarChar, 255).Value = c.Key
                        cmd.Parameters.Add("@Eintrag", SqlDbType.NVarChar, 255).Value = Eintrag
                        cmd.Parameters.Add("@Wert", SqlDbType.NText).Value = ToText(v)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
            End Using
            _changed.Clear()
        End Sub

        ''' <summary>The first name of a setting's group, under which it is stored.</summary>
        Private Shared Function StorageName(which As ConfigItem) As String
            For Each f As Reflection.FieldInfo In GetType(ConfigItem).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).OrderBy(Function(x) x.MetadataToken)
                If CType(f.GetValue(Nothing), ConfigItem) = which Then Return f.Name
            Next
            Return which.ToString
        End Function

        ''' <summary>A value as text: a type letter, ":" and the value; other objects serialised in Base64.</summary>
        Friend Shared Function ToText(v As Object) As String
            Dim ic As CultureInfo = CultureInfo.InvariantCulture
            Select Case True
                Case v Is Nothing : Return "N:"
                Case TypeOf v Is String : Return "S:" & CStr(v)
                Case TypeOf v Is Boolean : Return "B:" & CStr(v)
                Case TypeOf v Is Integer : Return "I:" & CInt(v).ToString(ic)
                Case TypeOf v Is Long : Return "L:" & CLng(v).ToString(ic)
                Case TypeOf v Is Double : Return "F:" & CDbl(v).ToString("R", ic)
                Case TypeOf v Is Date : Return "D:" & CDate(v).ToString("o", ic)
            End Select
            Using m As New MemoryStream
                Dim bf As New BinaryFormatter
                bf.Serialize(m, v)
                Return "O:" & Convert.ToBase64String(m.ToArray)
            End Using
        End Function

        Friend Shared Function FromText(s As String) As Object
            Dim ic As CultureInfo = CultureInfo.InvariantCulture
            Dim t As String = s.Substring(2)
            Select Case s.Substring(0, 2)
                Case "N:" : Return Nothing
                Case "S:" : Return t
                Case "B:" : Return Boolean.Parse(t)
                Case "I:" : Return Integer.Parse(t, ic)
                Case "L:" : Return Long.Parse(t, ic)
                Case "F:" : Return Double.Parse(t, ic)
                Case "D:" : Return Date.Parse(t, ic, DateTimeStyles.RoundtripKind)
            End Select
            Using m As New MemoryStream(Convert.FromBase64String(t))
                Dim bf As New BinaryFormatter
                Return bf.Deserialize(m)
            End Using
        End Function

#End Region

#Region "Values"

        Private Shared Function Own(values As Dictionary(Of String, Dictionary(Of ConfigItem, Object)), UserName As String) As Dictionary(Of ConfigItem, Object)
            Dim d As Dictionary(Of ConfigItem, Object) = Nothing
            If Not values.TryGetValue(UserName, d) Then
                d = New Dictionary(Of ConfigItem, Object)
                values(UserName) = d
            End If
            Return d
        End Function

        Private Function TryOwn(UserName As String, which As ConfigItem, ByRef v As Object) As Boolean
            Dim d As Dictionary(Of ConfigItem, Object) = Nothing
            Return _values.TryGetValue(UserName, d) AndAlso d.TryGetValue(which, v)
        End Function

        ''' <summary>The user's own value, else the value for all users, else the default.</summary>
        Private Function GetValue(which As ConfigItem, UserName As String) As Object
            If UserName Is Nothing Then UserName = _loadedUser
            ' "Use global settings for the columns" lets every user see the columns of all users.
            If which = ConfigItem.DocColumns AndAlso UserName.Length > 0 AndAlso AsBoolean(ConfigItem.UseGlobalDokColumns, "") Then UserName = ""
            Dim v As Object = Nothing
            If TryOwn(UserName, which, v) OrElse TryOwn("", which, v) Then Return v
            Return DefaultValue(which)
        End Function

        Private Sub SetValue(which As ConfigItem, UserName As String, value As Object)
            If UserName Is Nothing Then UserName = _loadedUser
            Own(_values, UserName)(which) = value
            Changed(which, UserName, value)
        End Sub

        Private Sub Changed(which As ConfigItem, UserName As String, value As Object)
            _changed(UserName & vbTab & CInt(which)) = New KeyValuePair(Of String, ConfigItem)(UserName, which)
            If Not _eventsOn Then Return
            RaiseEvent ValueChanged(Me, which)
            RaiseEvent ValueChangedEx(Me, which, UserName, value)
        End Sub

        Default Public Property Item(which As ConfigItem, Optional UserName As String = Nothing) As Object
            Get
                Return GetValue(which, UserName)
            End Get
            Set(value As Object)
                SetValue(which, UserName, value)
            End Set
        End Property

        Public Property AsObject(which As ConfigItem, Optional UserName As String = Nothing) As Object
            Get
                Return GetValue(which, UserName)
            End Get
            Set(value As Object)
                SetValue(which, UserName, value)
            End Set
        End Property

        ''' <summary>The setting as text; "" when it has none.</summary>
        Public Property AsString(which As ConfigItem, Optional UserName As String = Nothing) As String
            Get
                Return Convert.ToString(GetValue(which, UserName), CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                SetValue(which, UserName, value)
            End Set
        End Property

        Public Property AsBoolean(which As ConfigItem, Optional UserName As String = Nothing) As Boolean
            Get
                Dim v As Object = GetValue(which, UserName)
                Try
                    Return v IsNot Nothing AndAlso Not "".Equals(v) AndAlso CBool(v)
                Catch ex As Exception
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                SetValue(which, UserName, value)
            End Set
        End Property

        Public Property AsInteger(which As ConfigItem, Optional UserName As String = Nothing) As Integer
            Get
                Dim v As Object = GetValue(which, UserName)
                Try
                    Return If(v Is Nothing OrElse "".Equals(v), 0, CInt(v))
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(value As Integer)
                SetValue(which, UserName, value)
            End Set
        End Property

        ''' <summary>True when the user (or "" for all users) has an own entry.</summary>
        Public Function IsSet(which As ConfigItem, UserName As String) As Boolean
            Return TryOwn(If(UserName, _loadedUser), which, Nothing)
        End Function

        ''' <summary>Removes the user's own entry, so the value for all users or the default applies.</summary>
        Public Sub Unset(which As ConfigItem, UserName As String)
            If UserName Is Nothing Then UserName = _loadedUser
            Dim d As Dictionary(Of ConfigItem, Object) = Nothing
            If _values.TryGetValue(UserName, d) AndAlso d.Remove(which) Then Changed(which, UserName, Nothing)
        End Sub

        Public Sub enableConfigChangedEvent()
            _eventsOn = True
        End Sub

        Public Sub disableConfigChangedEvent()
            _eventsOn = False
        End Sub

        ''' <summary>The built-in default of a setting; objects are new ones on every call.</summary>
        Public Function DefaultValue(which As ConfigItem) As Object
            Select Case which
                Case ConfigItem.UserGroup : Return CInt(UserGroup.Anwender)
                Case ConfigItem.AnwenderPermissions : Return New AnwenderPermissions
                Case ConfigItem.PrueferPermissions : Return New PrueferPermissions
                Case ConfigItem.ViewerPermissions : Return New ViewerPermissions
                Case ConfigItem.DocColumns : Return FromText(ToText(DefaultColumns()))
                Case ConfigItem.FilterFavorits : Return New FilterFavorite() {}
                Case ConfigItem.FilterfavoritesList : Return New List(Of FilterFavorite)
                Case ConfigItem.SearchFilter : Return New List(Of FilterTypes.Filter)
                Case ConfigItem.SimpleSearchFields : Return New FilterTypes.Filter() {}
                Case ConfigItem.History : Return New Hashtable
                Case ConfigItem.SeInsPart : Return New String() {}
                Case ConfigItem.DNColumns : Return New DNColumnConfig() {}
                Case ConfigItem.HeadersHeight : Return Enumerable.Repeat(23, 10).ToArray
                Case ConfigItem.ColorOfFilteredBACKGROUND : Return Color.LightYellow
                Case ConfigItem.ColorOfFilteredTEXT : Return Color.Black
                Case ConfigItem.LastDokGruppe : Return -1
                Case ConfigItem.RevBaseIndex : Return "A"
                Case ConfigItem.RevTrennZchn : Return "-"
                Case ConfigItem.cMaxScanTime : Return 10
                Case ConfigItem.BrowserTimeout : Return 30
                Case ConfigItem.TimeoutLong : Return 5
                Case ConfigItem.CompletionTime : Return 3
                Case ConfigItem.CheckUpdateDBInterval : Return 60
                Case ConfigItem.P4SE_NR_OF_COPIES : Return 1
                Case ConfigItem.Show_Selection_BoxesInUsage : Return True
            End Select
            ' status names, as FFedge shows them
            Dim i As Integer = Array.IndexOf({ConfigItem.Status_0, ConfigItem.Status_1, ConfigItem.Status_2, ConfigItem.Status_3, ConfigItem.Status_4, ConfigItem.Status_5}, which)
            If i >= 0 Then Return Trans.Late(555 + i, {"Verfügbar", "In Arbeit", "Wird geprüft", "Freigegeben", "Festgeschrieben", "Ungültig"}(i))
            Return Nothing
        End Function

        ''' <summary>One column per field of the documents table, named in the current language; ids (Guid) are not shown.</summary>
        Private Function DefaultColumns() As ColumnConfig()
            If _defaultColumns Is Nothing Then
                Dim l As New List(Of ColumnConfig)
                For Each f As DLM.FieldSpec In DLM.Tables(0).Fields
                    Dim c As ColumnConfig = NewColumn(f.FieldID, f)
                    c.Visible = Not TypeOf f Is DLM.AdditionalField AndAlso f.SqlDBType <> SqlDbType.UniqueIdentifier
                    l.Add(c)
                Next
                _defaultColumns = l.ToArray
            End If
            Return _defaultColumns
        End Function

        Private Function NewColumn(fid As DLM.FieldIDs, f As DLM.FieldSpec) As ColumnConfig
            Dim c As New ColumnConfig With {.DBFieldID = fid, .MappingName = DLM.DFN(fid)}
            c.UserFriendlyName = Trans.Late(DLM.tID(fid), c.MappingName)
            If f IsNot Nothing Then c.Type = f.SqlDBType
            If TypeOf f Is DLM.SEPropertyField Then c.SEProperty = CType(f, DLM.SEPropertyField).SEProperty
            Return c
        End Function

#End Region

#Region "Users and columns"

        Public ReadOnly Property LoadedUserName As String
            Get
                Return _loadedUser
            End Get
        End Property

        ''' <summary>The users with own entries ("" for the settings of all users).</summary>
        Public Function LoadedUsers() As List(Of String)
            Return _values.Where(Function(u) u.Value.Count > 0).Select(Function(u) u.Key).ToList
        End Function

        ''' <summary>True when the loaded user has own entries.</summary>
        Public ReadOnly Property HasOwnEntries As Boolean
            Get
                Return _loadedUser.Length > 0 AndAlso LoadedUsers.Contains(_loadedUser, StringComparer.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>The first of the watched folders, "" when none is set.</summary>
        Public Function FirstWatchFolder() As String
            Return If(AsString(ConfigItem.WatchFolder).Split(";"c).Select(Function(w) w.Trim).FirstOrDefault(Function(w) w.Length > 0), "")
        End Function

        Public Function UserGroupDescription(g As UserGroup) As String
            Select Case g
                Case UserGroup.Viewer : Return Trans.Late(1103, "Betrachter")
                Case UserGroup.Anwender : Return Trans.Late(1104, "Anwender")
                Case UserGroup.Pruefer : Return Trans.Late(1105, "Prüfer")
                Case Else : Return Trans.Late(1106, "Administrator")
            End Select
        End Function

        ''' <summary>
        ''' The loaded user's column of a field; for a field without a configured column one made
        ''' from the documents table.
        ''' </summary>
        Public Function DokColumnByFieldID(fid As DLM.FieldIDs) As ColumnConfig
            For Each c As ColumnConfig In Columns()
                If c.DBFieldID = fid Then Return c
            Next
            Return NewColumn(fid, DLM.Tables(0).Fields.FirstOrDefault(Function(f) f.FieldID = fid))
        End Function

        ''' <summary>
        ''' The loaded user's column of a database column name; for other names a column with field
        ''' id "unknown" and no name.
        ''' </summary>
        Public Function DoKColumnByName(Name As String) As ColumnConfig
            For Each c As ColumnConfig In Columns()
                If String.Equals(c.MappingName, Name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return New ColumnConfig With {.DBFieldID = DLM.FieldIDs.unknown, .MappingName = Name}
        End Function

        Public Function get_DoKColumnByName(Name As String) As ColumnConfig
            Return DoKColumnByName(Name)
        End Function

        Private Function Columns() As ColumnConfig()
            Dim v As Object = Nothing
            Dim u As String = If(AsBoolean(ConfigItem.UseGlobalDokColumns, ""), "", _loadedUser)
            If TryOwn(u, ConfigItem.DocColumns, v) OrElse TryOwn("", ConfigItem.DocColumns, v) Then Return CType(v, ColumnConfig())
            Return DefaultColumns()
        End Function

        ''' <summary>Display name of a field: its column title.</summary>
        Public Function UserFriendlyName(fid As DLM.FieldIDs) As String
            Return DokColumnByFieldID(fid).UserFriendlyName
        End Function

        ''' <summary>The favourites other users have made public.</summary>
        Public Function GetPublicFilterFavoritesOfOtherUsers() As List(Of FilterFavorite)
            Dim l As New List(Of FilterFavorite)
            For Each u As String In LoadedUsers()
                If String.Equals(u, _loadedUser, StringComparison.OrdinalIgnoreCase) Then Continue For
                For Each which As ConfigItem In {ConfigItem.FilterFavorits, ConfigItem.FilterfavoritesList}
                    Dim v As Object = Nothing
                    If TryOwn(u, which, v) AndAlso v IsNot Nothing Then l.AddRange(CType(v, IEnumerable).Cast(Of FilterFavorite).Where(Function(f) f.Global))
                Next
            Next
            Return l
        End Function

#End Region

    End Class

End Module
