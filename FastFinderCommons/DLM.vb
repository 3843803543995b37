Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class DLM

    Public Event ServerNameChanged(ByVal Sender As Object)

    Private _ServerName As String
    Private _LoginName As String
    Private _Connection As SqlConnection
    ' Parameter values per table name (SQLParam); they stay set until overwritten or cleared.
    Private ReadOnly Params As New Dictionary(Of String, Dictionary(Of String, Object))(StringComparer.OrdinalIgnoreCase)
    ' Readers handed out by mode 3, closed with their connections by mode 6.
    Private ReadOnly OpenReaders As New List(Of SqlDataReader)

    Public Sub New()
    End Sub

    Public Sub New(ByVal ServerName As String)
        _ServerName = ServerName
    End Sub

    ''' <summary>SQL Server ("host", "host\instance" or "host,port"); Nothing until a server is chosen.</summary>
    Public Property ServerName(Optional ByVal Interactive As Boolean = True) As String
        Get
            Return _ServerName
        End Get
        Set(ByVal Value As String)
            If Value = _ServerName Then Return
            _ServerName = Value
            If _Connection IsNot Nothing Then _Connection.Dispose() : _Connection = Nothing
            RaiseEvent ServerNameChanged(Me)
        End Set
    End Property

    ''' <summary>Login of the current user ("DOMAIN\name"), the key of the per-user settings.</summary>
    Public Property LoginName() As String
        Get
            If _LoginName Is Nothing Then Return DomainName & Environment.UserName
            Return _LoginName
        End Get
        Set(ByVal Value As String)
            _LoginName = Value
        End Set
    End Property

    ''' <summary>Name of the current user, as written into the "changed by" columns.</summary>
    Public ReadOnly Property UserName() As String
        Get
            Return Environment.UserName
        End Get
    End Property

    ''' <summary>Domain of the current user with the separator, e.g. "DOMAIN\".</summary>
    Public ReadOnly Property DomainName() As String
        Get
            Return Environment.UserDomainName & "\"
        End Get
    End Property

    ''' <summary>
    ''' Windows authentication, or SQL Server authentication where the settings say so; a login
    ''' that FFprep creates for that has its own name as password.
    ''' </summary>
    Private Function ConnectionString(ByVal Server As String, ByVal Database As String) As String
        Dim b As New SqlConnectionStringBuilder With {.DataSource = Server, .InitialCatalog = Database}
        If Configuration.SQLAuthenticate() Then
            b.UserID = LoginName
            b.Password = LoginName
        Else
            b.IntegratedSecurity = True
        End If
        Return b.ConnectionString
    End Function

    ''' <summary>A new open connection to the product database.</summary>
    Public Function OpenConnection() As SqlConnection
        Dim Conn As New SqlConnection(ConnectionString(ServerName, DatabaseName))
        Conn.Open()
        Return Conn
    End Function

    ''' <summary>The connection of this object to the product database, opened when it is closed.</summary>
    Public ReadOnly Property sqlConnection() As SqlConnection
        Get
            If _Connection Is Nothing Then _Connection = New SqlConnection(ConnectionString(ServerName, DatabaseName))
            If _Connection.State <> ConnectionState.Open Then _Connection.Open()
            Return _Connection
        End Get
    End Property

    ''' <summary>True when the login is a sysadmin of the server; False also when no server can be asked (none chosen yet).</summary>
    Public ReadOnly Property IsSysAdmin() As Boolean
        Get
            Try
                Return CInt(SQLExecute("SELECT IS_SRVROLEMEMBER('sysadmin')", 2, "master")) = 1
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

#Region "Parameters and command texts"
    ''' <summary>Sets parameter @FieldName of Table for the following commands on that table.</summary>
    Public Sub SQLParam(ByVal Table As TableSpec, ByVal FieldName As String, ByVal Value As Object)
        If Not Params.ContainsKey(Table.Name) Then Params(Table.Name) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Params(Table.Name)(FieldName) = Value
    End Sub

    Public Sub clearSQLParams()
        Params.Clear()
    End Sub

    Private Shared Function ParamName(ByVal FieldName As String) As String
        Return "@" & Regex.Replace(FieldName, "\W", "_")
    End Function

    Private Shared Function Columns(ByVal Table As TableSpec) As IEnumerable(Of String)
        Return From x In Table.Fields Where Not TypeOf x Is AdditionalField Select x.Name
    End Function

    Private Function SetColumns(ByVal Table As TableSpec) As IEnumerable(Of String)
        If Not Params.ContainsKey(Table.Name) Then Return New String() {}
        Return From x In Columns(Table) Where Params(Table.Name).ContainsKey(x)
    End Function

    Private Shared Function InsertText(ByVal Table As TableSpec, ByVal Names As IEnumerable(Of String)) As String
        Return String.Format("INSERT INTO {0} ({1}) VALUES ({2})", Table.Name, String.Join(", ", Names.Select(Function(x) "[" & x & "]")), String.Join(", ", Names.Select(AddressOf ParamName)))
    End Function

    Private Shared Function UpdateText(ByVal Table As TableSpec, ByVal Names As IEnumerable(Of String)) As String
        Return String.Format("UPDATE {0} SET {1}", Table.Name, String.Join(", ", Names.Select(Function(x) "[" & x & "] = " & ParamName(x))))
    End Function

    ''' <summary>INSERT of every column of the table; columns whose parameter is not set get NULL.</summary>
    Public Function CreateInsertCommandText(ByVal Table As TableSpec) As String
        Return InsertText(Table, Columns(Table))
    End Function

    ''' <summary>UPDATE of every column of the table (the caller appends the WHERE clause).</summary>
    Public Function CreateUpdateCommandText(ByVal Table As TableSpec) As String
        Return UpdateText(Table, Columns(Table))
    End Function

    ''' <summary>INSERT of the columns whose parameters are set.</summary>
    Public Function CreateInsertCommandFromSQLParams(ByVal Table As TableSpec) As String
        Return InsertText(Table, SetColumns(Table))
    End Function

    ''' <summary>UPDATE of the columns whose parameters are set (the caller appends the WHERE clause).</summary>
    Public Function CreateUpdateCommandFromSQLParams(ByVal Table As TableSpec) As String
        Return UpdateText(Table, SetColumns(Table))
    End Function

    ''' <summary>
    ''' Gives the command a value for each @name in its text: the value set for the first table
    ''' the text names that has one, NULL for a column of that table without value, else a value
    ''' set for any table.
    ''' </summary>
    Private Sub AddParameters(ByVal Cmd As SqlCommand)
        Dim Named = (From t In Tables.Values.Concat({SldEdgeDoksSpec}).Select(Function(x) x.Name).Concat(Params.Keys).Distinct(StringComparer.OrdinalIgnoreCase)
                     Let m = Regex.Match(Cmd.CommandText, "(?<![\w@])\[?" & Regex.Escape(t) & "\b", RegexOptions.IgnoreCase)
                     Where m.Success Order By m.Index Select t).ToList
        For Each Name As String In Regex.Matches(Cmd.CommandText, "(?<![\w@])@(\w+)").Cast(Of Match).Select(Function(x) x.Groups(1).Value).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim Found As Boolean = False, Value As Object = Nothing, Type As SqlDbType? = Nothing
            For Each t In Named.Concat(Params.Keys)
                Dim Field As FieldSpec = Nothing
                Dim Spec = Tables.Values.Concat({SldEdgeDoksSpec}).FirstOrDefault(Function(x) x.Name.Equals(t, StringComparison.OrdinalIgnoreCase))
                If Spec IsNot Nothing Then Field = Spec.Fields.FirstOrDefault(Function(x) ParamName(x.Name).Substring(1).Equals(Name, StringComparison.OrdinalIgnoreCase))
                If Field IsNot Nothing Then Type = Field.SqlDBType
                If Params.ContainsKey(t) Then
                    Dim Key = Params(t).Keys.FirstOrDefault(Function(x) ParamName(x).Substring(1).Equals(Name, StringComparison.OrdinalIgnoreCase))
                    If Key IsNot Nothing Then Value = Params(t)(Key) : Found = True : Exit For
                End If
                If Field IsNot Nothing AndAlso Named.Contains(t) Then Value = DBNull.Value : Found = True : Exit For
            Next
            If Not Found Then Continue For
            ' SQL Server's datetime holds no date before 1753.
            If Value Is Nothing OrElse (TypeOf Value Is Date AndAlso CDate(Value).Year < 1753) Then Value = DBNull.Value
            If IsDBNull(Value) AndAlso Type.HasValue Then
                Cmd.Parameters.Add("@" & Name, Type.Value).Value = Value
            Else
                Cmd.Parameters.AddWithValue("@" & Name, Value)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Runs CommandText on Database (of the server Server, else of ServerName) with the parameters
    ''' set by SQLParam. Mode 1: returns the number of rows affected; 2: the first value (Nothing
    ''' for no row or NULL); 3: an open SqlDataReader; 5: a SqlDataAdapter for the command;
    ''' 6: closes the readers handed out by mode 3.
    ''' </summary>
    Public Function SQLExecute(ByVal CommandText As String, ByVal Mode As Integer, Optional ByVal Database As String = DatabaseName, Optional ByVal Server As Object = Nothing) As Object
        If Mode = ExecuteMode.ExecClose Then
            For Each r As SqlDataReader In OpenReaders
                r.Close()
            Next
            OpenReaders.Clear()
            Return Nothing
        End If
        Dim Conn As New SqlConnection(ConnectionString(If(Server Is Nothing, ServerName, CStr(Server)), Database))
        Dim Cmd As New SqlCommand(CommandText, Conn)
        AddParameters(Cmd)
        ' The values set are used by this one command; the next command gets its own.
        Params.Clear()
        Select Case Mode
            Case ExecuteMode.ExecNonQuery, 2
                Try
                    Conn.Open()
                    If Mode = ExecuteMode.ExecNonQuery Then Return Cmd.ExecuteNonQuery()
                    Dim Result As Object = Cmd.ExecuteScalar()
                    Return If(IsDBNull(Result), Nothing, Result)
                Finally
                    Conn.Dispose()
                End Try
            Case ExecuteMode.ExecReader
                Conn.Open()
                Dim Reader As SqlDataReader = Cmd.ExecuteReader(CommandBehavior.CloseConnection)
                OpenReaders.RemoveAll(Function(x) x.IsClosed)
                OpenReaders.Add(Reader)
                Return Reader
            Case 5
                Return New SqlDataAdapter(Cmd)
            Case Else
                Throw New ArgumentException("SQLExecute mode " & Mode)
        End Select
    End Function

#Region "Revision of the database"
    ''' <summary>Time of the last change of the database (Tables(13)); Date.MinValue before the first.</summary>
    Public Function GetRevision() As DateTime
        Using Conn As New SqlConnection(ConnectionString(ServerName, DatabaseName)),
              Cmd As New SqlCommand("SELECT MAX(LetzteDBAktualisierung) FROM " & Tables(TableIDs.LastChange).Name, Conn)
            Conn.Open()
            Return getDate(Cmd.ExecuteScalar(), Date.MinValue)
        End Using
    End Function

    Public Sub SetRevision(ByVal d As DateTime)
        Dim Table As String = Tables(TableIDs.LastChange).Name
        Using Conn As New SqlConnection(ConnectionString(ServerName, DatabaseName)),
              Cmd As New SqlCommand("UPDATE " & Table & " SET LetzteDBAktualisierung = @d", Conn)
            Cmd.Parameters.Add("@d", SqlDbType.DateTime).Value = d
            Conn.Open()
            If Cmd.ExecuteNonQuery() = 0 Then
                Cmd.CommandText = "INSERT INTO " & Table & " (LetzteDBAktualisierung) VALUES (@d)"
                Cmd.ExecuteNonQuery()
            End If
        End Using
    End Sub

    Public Property LastDBChange() As DateTime
        Get
            Return GetRevision()
        End Get
        Set(ByVal Value As DateTime)
            SetRevision(Value)
        End Set
    End Property
#End Region

End Class
