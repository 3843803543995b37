Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
''' Settings, translation and logging shared by every part of the product.
''' </summary>
Partial Public Module Configuration

    ''' <summary>Registry key of the product for the current user; it holds the SQL server name.</summary>
    Friend Const RegPath As String = "Software\BraleVo\FastFinder"
    Public Const neueZeile As String = vbCrLf

    Public twTraceListenerName As String
    Public twTraceListener As TextWriterTraceListener
    ''' <summary>Contains "debug" when debug messages are wanted (FFSync argument "debug").</summary>
    Public DbgLevel As String = ""

    Public Function FFCVersion() As String
        Return "8.7.4.269"
    End Function

#Region "Logging"

    ''' <summary>
    ''' Writes to the trace listeners, which include the listener each program adds for its log
    ''' file. Messages of level "debug" are written only when DbgLevel contains "debug".
    ''' </summary>
    Public Sub Dbg(Level As String, Message As String)
        If Level.ToLower = "debug" AndAlso Not DbgLevel.ToLower.Contains("debug") Then Return
        Log(Level, Message)
    End Sub

    Public Sub Err(Message As String)
        Log("Error", Message)
    End Sub

    Public Sub Info(Message As String)
        Log("Info", Message)
    End Sub

    ''' <summary>A result message: logged and written to the console (FFSync runs there).</summary>
    Public Sub Msg(Message As String)
        Log("Msg", Message)
        Console.WriteLine(Message)
    End Sub

    Private Sub Log(Level As String, Message As String)
        Trace.WriteLine(String.Format("{0:yyyy-MM-dd HH:mm:ss} {1}: {2}", Now, Level, Message))
        Trace.Flush()
    End Sub

#End Region

#Region "Server"

    ''' <summary>
    ''' SQL server name kept in the registry (HKCU\Software\BraleVo\FastFinder, value
    ''' "SQLServer"); Nothing while none has been chosen.
    ''' </summary>
    Public Property SQLServerNameOfRegistry As String
        Get
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(RegPath)
                If k Is Nothing Then Return Nothing
                Return CType(k.GetValue("SQLServer"), String)
            End Using
        End Get
        Set(value As String)
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(RegPath)
                k.SetValue("SQLServer", If(value, ""))
            End Using
        End Set
    End Property

    ''' <summary>
    ''' True when the programs log in to the SQL server with SQL Server logins instead of Windows
    ''' logins: registry value "SQLAuthenticate" (1 or 0); without it, wherever Windows logins
    ''' are not to be had (not on Windows).
    ''' </summary>
    Public Function SQLAuthenticate() As Boolean
        Dim dflt As Integer = If(Environment.OSVersion.Platform = PlatformID.Win32NT, 0, 1)
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(RegPath)
            If k Is Nothing Then Return dflt <> 0
            Return CInt(k.GetValue("SQLAuthenticate", dflt)) <> 0
        End Using
    End Function

    ''' <summary>Asks for a server name; Nothing when cancelled.</summary>
    Public Function InputServerName(Owner As IWin32Window, trans As TranslationClass, Current As String) As String
        Dim s As String = InputBox.EingabeText(trans, trans.Late(410, "Servername") & ":", True, trans.Late(423, "Wechseln"), Current)
        If s Is Nothing OrElse s.Trim.Length = 0 Then Return Nothing
        Return s.Trim
    End Function

#End Region

#Region "Files and programs"

    ''' <summary>
    ''' True for Solid Edge documents. Takes a file name (a "!member" suffix is ignored) or an
    ''' extension with or without the dot.
    ''' </summary>
    Public Function IsSEExtension(FileNameOrExtension As String) As Boolean
        Dim n As String = DLM.RemoveMemberName(FileNameOrExtension).ToLower
        Dim ext As String = IO.Path.GetExtension(n)
        If ext.Length = 0 Then ext = "." & n.TrimStart("."c)
        Return Array.IndexOf({".par", ".psm", ".pwd", ".asm", ".dft"}, ext) >= 0
    End Function

    ''' <summary>
    ''' True when Extension (without the dot) equals a whole entry of a configured extension list
    ''' such as "doc; txt": "doc" does not match a list that holds only "docx".
    ''' </summary>
    Public Function ListHasExtension(List As String, Extension As String) As Boolean
        For Each Item As String In System.Text.RegularExpressions.Regex.Split(List.ToLower, "[^\p{L}\p{N}_-]+")
            If Item.Length > 0 AndAlso Item = Extension Then Return True
        Next
        Return False
    End Function

    ''' <summary>The running Solid Edge, started when none runs.</summary>
    Public Function StartSE() As Object
        Dim app As Object
        Try
            app = GetObject(, "SolidEdge.Application")
        Catch ex As Exception
            app = CreateObject("SolidEdge.Application")
        End Try
        app.Visible = True
        Return app
    End Function

    ''' <summary>
    ''' Opens a document: Solid Edge documents (also "name!member") in Solid Edge, other files
    ''' with their program. Failures are thrown to the caller.
    ''' </summary>
    Public Sub Start(FileName As String)
        If IsSEExtension(FileName) Then
            StartSE().Documents.Open(FileName)
        Else
            OpenWith(FileName, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Starts Program (quoted or not) with Arguments followed by the quoted Files; with Files
    ''' Nothing, Program is a file that is opened with its own program.
    ''' </summary>
    Public Sub OpenWith(Program As String, Arguments As String, Files As List(Of String))
        Dim args As String = If(Arguments, "")
        If Files IsNot Nothing Then
            For Each f As String In Files
                args &= " """ & f & """"
            Next
        End If
        ' Off Windows a file is handed to the desktop's opener, as the shell does on Windows.
        If Files Is Nothing AndAlso Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not Program.Trim(""""c).EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
            args = """" & Program.Trim(""""c) & """ " & args
            Program = "xdg-open"
        End If
        Process.Start(Program.Trim(""""c), args.Trim)
    End Sub

#End Region

    Private _imgs As Images

    ''' <summary>Image lists shared by the views; made on first use.</summary>
    Public ReadOnly Property imgs As Images
        Get
            If _imgs Is Nothing Then _imgs = New Images
            Return _imgs
        End Get
    End Property

    ''' <summary>
    ''' A grid column for a configured column: image column for "icon" columns of fields with an
    ''' image list, otherwise a text column. Named by the field's database name.
    ''' </summary>
    Public Function ColumnStyleFromConfig(C As ColumnConfig) As Object
        Dim col As DataGridViewColumn
        If C.CellStyleFormat.ToLower = "icon" AndAlso imgs.ImageLists.ContainsKey(C.DBFieldID) Then
            col = New DataGridViewMyImageColumn With {.FieldID = C.DBFieldID}
        Else
            col = New DataGridViewMyTextBoxColumn
            col.DefaultCellStyle.Format = C.CellStyleFormat
        End If
        col.Name = DLM.DFN(C.DBFieldID)
        col.DataPropertyName = col.Name
        col.HeaderText = C.UserFriendlyName
        col.Width = C.Width
        col.Visible = C.Visible
        Return col
    End Function

    ''' <summary>The configuration loaded first in this program (used by unc for the watched paths).</summary>
    Friend ReadOnly Property Config As ConfigClass
        Get
            Return ConfigClass.Current
        End Get
    End Property

End Module
