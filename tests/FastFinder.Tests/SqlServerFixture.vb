Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer, built before this project) on a free port
''' with an empty data folder, points the product's server-name setting at it and ends it after
''' the tests of the collection. Its sysadmin login is the product's default login name
''' (domain\user) with that name as password, as the product's SQL authentication logs in.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    Public ReadOnly Login As String = Environment.UserDomainName & "\" & Environment.UserName
    Public ReadOnly ServerName As String
    Public ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "ff-sql-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process
    ''' <summary>The user's server-name setting, given back when the tests end.</summary>
    Private ReadOnly UsersServerName As String = FastFinderCommons.Configuration.SQLServerNameOfRegistry

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim Port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Server = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --data ""{2}"" --sa ""{3}"" --password ""{3}""", StubPath(), Port, DataFolder, Login)) With {.UseShellExecute = False})
        Dim Until As Date = Now.AddSeconds(30)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Server.HasExited OrElse Now > Until Then Throw New InvalidOperationException("The SQL Server stand-in did not start.", ex)
                Threading.Thread.Sleep(100)
            End Try
        Loop
        ServerName = "localhost," & Port
        FastFinderCommons.Configuration.SQLServerNameOfRegistry = ServerName
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\BraleVo\FastFinder")
            k.SetValue("SQLAuthenticate", 1)
        End Using
    End Sub

    ''' <summary>The stand-in's build output beside this assembly's: with FF_OUT under FF_OUT, else in stubs/SqlServer.</summary>
    Private Shared Function StubPath() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim config As String = New DirectoryInfo(dir).Parent.Name
        For Each p As String In {Path.Combine(dir, "..", "..", "..", "..", "SqlServerStub", "bin", config, "net10.0", "SqlServerStub.dll"),
                                 Path.Combine(dir, "..", "..", "..", "..", "..", "stubs", "SqlServer", "bin", config, "net10.0", "SqlServerStub.dll")}
            If File.Exists(p) Then Return Path.GetFullPath(p)
        Next
        Throw New FileNotFoundException("SqlServerStub.dll is not built.")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlClient.SqlConnection.ClearAllPools()
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        If UsersServerName IsNot Nothing Then FastFinderCommons.Configuration.SQLServerNameOfRegistry = UsersServerName
        Try
            Directory.Delete(DataFolder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

<CollectionDefinition("SqlServer")>
Public Class SqlServerCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class
