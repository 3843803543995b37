' Starts the FastFinder viewer, allowing only one instance. If another process with the same name
' is running, it looks for a top-level window whose title starts with "FFViewer", maximizes it and
' brings it to the front, then ends this process. Otherwise it passes the shared translation
' object and configuration to the configuration and filter code, creates the main form and loads
' the licence from configuration. The form runs only when the licence is valid and GlobalDLM has a
' server name. The RECT and WINDOWINFO structures mirror native Win32 layouts for the user32
' calls.
Imports FastFinderCommons

''' <summary>
''' Top-Level application code
''' </summary>
Friend Module Main
    ''' <summary>
    ''' Assigned in g from the licence item in the configuration, and Nothing before that.
    ''' </summary>
    Public Lic As Licence
    Public WithEvents Config As New Configuration.ConfigClass            'Local config file
    Public trans As New Configuration.TranslationClass
    Friend imgs As New Images
    Friend WithEvents GlobalDLM As DLM
    Friend WithEvents _ADO_DB As ADO_DB


    ''' <summary>
    ''' Window handles are passed as Integer. The ANSI text functions write the title into a
    ''' preallocated String buffer.
    ''' </summary>
    Private Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hWnd As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer

    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Boolean
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Boolean

    ''' <summary>
    ''' Starting from the desktop window, GW_CHILD returns the first top-level window, and
    ''' GW_HWNDNEXT then steps through its siblings until 0 is returned.
    ''' </summary>
    Private Const GW_HWNDFIRST As Short = 0
    Private Const GW_HWNDNEXT As Short = 2
    Private Const GW_CHILD As Short = 5
    Private Const WM_SYSCOMMAND As Short = &H112S
    Private Const SC_CLOSE As Short = &HF060S


    Private Declare Function SendNotifyMessage Lib "user32" Alias "SendNotifyMessageA" (ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Sequential layout keeps the four edges in native RECT order. The structure stores edges, not
    ''' width and height, so those are always derived.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> Public Structure RECT

        Private _Left, _Top, _Right, _Bottom As Integer

        Public Sub New(ByVal Rectangle As Rectangle)
            Me.New(Rectangle.Left, Rectangle.Top, Rectangle.Right, Rectangle.Bottom)
        End Sub

        Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal Right As Integer, ByVal Bottom As Integer)
            _Left = Left
            _Top = Top
            _Right = Right
            _Bottom = Bottom
        End Sub

        ''' <summary>
        ''' Moves the rectangle horizontally and keeps its width. For example, with Left 10 and
        ''' Right 50, setting X to 30 makes Right 70 and Left 30, so the width stays 40.
        ''' </summary>
        Public Property X() As Integer
            Get
                Return _Left
            End Get
            Set(ByVal value As Integer)
                _Right += value - _Left
                _Left = value
            End Set
        End Property

        ''' <summary>
        ''' Moves the rectangle vertically and keeps its height, the same way X does.
        ''' </summary>
        Public Property Y() As Integer
            Get
                Return _Top
            End Get
            Set(ByVal value As Integer)
                _Bottom += value - _Top
                _Top = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike X and Y, the edge setters move only one side, so they change the size.
        ''' </summary>
        Public Property Left() As Integer
            Get
                Return _Left
            End Get
            Set(ByVal value As Integer)
                _Left = value
            End Set
        End Property

        Public Property Top() As Integer
            Get
                Return _Top
            End Get
            Set(ByVal value As Integer)
                _Top = value
            End Set
        End Property

        Public Property Right() As Integer
            Get
                Return _Right
            End Get
            Set(ByVal value As Integer)
                _Right = value
            End Set
        End Property

        Public Property Bottom() As Integer
            Get
                Return _Bottom
            End Get
            Set(ByVal value As Integer)
                _Bottom = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps Top fixed and moves Bottom, so a negative value puts Bottom above Top.
        ''' </summary>
        Public Property Height() As Integer
            Get
                Return _Bottom - _Top
            End Get
            Set(ByVal value As Integer)
                _Bottom = value + _Top
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return _Right - _Left
            End Get
            Set(ByVal value As Integer)
                _Right = value + _Left
            End Set
        End Property

        ''' <summary>
        ''' Right and Bottom are shifted before Left and Top are overwritten, because the shift uses
        ''' the old Left and Top. This keeps the size unchanged.
        ''' </summary>
        Public Property Location() As Point
            Get
                Return New Point(Left, Top)
            End Get
            Set(ByVal value As Point)
                _Right += value.X - _Left
                _Bottom += value.Y - _Top
                _Left = value.X
                _Top = value.Y
            End Set
        End Property

        ''' <summary>
        ''' Keeps the top-left corner fixed and moves the right and bottom edges.
        ''' </summary>
        Public Property Size() As Size
            Get
                Return New Size(Width, Height)
            End Get
            Set(ByVal value As Size)
                _Right = value.Width + _Left
                _Bottom = value.Height + _Top
            End Set
        End Property

        ''' <summary>
        ''' Rectangle holds a width and a height while RECT holds far edges. The two conversions
        ''' translate between them, so a round trip keeps the same edges.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal Rectangle As RECT) As Rectangle
            Return New Rectangle(Rectangle.Left, Rectangle.Top, Rectangle.Width, Rectangle.Height)
        End Operator

        Public Shared Widening Operator CType(ByVal Rectangle As Rectangle) As RECT
            Return New RECT(Rectangle.Left, Rectangle.Top, Rectangle.Right, Rectangle.Bottom)
        End Operator

        Public Shared Operator =(ByVal Rectangle1 As RECT, ByVal Rectangle2 As RECT) As Boolean
            Return Rectangle1.Equals(Rectangle2)
        End Operator

        Public Shared Operator <>(ByVal Rectangle1 As RECT, ByVal Rectangle2 As RECT) As Boolean
            Return Not Rectangle1.Equals(Rectangle2)
        End Operator

        Public Overrides Function toString() As String
            Return "{Left: " & _Left & "; " & "Top: " & _Top & "; Right: " & _Right & "; Bottom: " & _Bottom & "}"
        End Function

        ''' <summary>
        ''' Two rectangles are equal only when all four edges match.
        ''' </summary>
        Public Overloads Function Equals(ByVal Rectangle As RECT) As Boolean
            Return Rectangle.Left = _Left AndAlso Rectangle.Top = _Top AndAlso Rectangle.Right = _Right AndAlso Rectangle.Bottom = _Bottom
        End Function

        ''' <summary>
        ''' A Rectangle is compared by first converting it to RECT. Any other type is never equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal [Object] As Object) As Boolean
            If TypeOf [Object] Is RECT Then
                Return Equals(DirectCast([Object], RECT))
            ElseIf TypeOf [Object] Is Rectangle Then
                Return Equals(New RECT(DirectCast([Object], Rectangle)))
            End If

            Return False
        End Function

    End Structure

    ''' <summary>
    ''' Field order and types must match the native WINDOWINFO structure, because GetWindowInfo
    ''' fills it by reference.
    ''' </summary>
    Public Structure WINDOWINFO
        Public cbSize As Integer
        Public rcWindow As RECT
        Public rcClient As RECT
        Public dwStyle As Integer
        Public dwExStyle As Integer
        Public dwWindowStatus As UInteger
        Public cxWindowBorders As UInteger
        Public cyWindowBorders As UInteger
        Public atomWindowType As UShort
        Public wCreatorVersion As Short
    End Structure
    Private Declare Auto Function GetWindowInfo Lib "user32.dll" (ByVal hwnd As Integer, ByRef pwi As WINDOWINFO) As Boolean


    ''' <summary>
    ''' The process list includes this process, so a count above one means at least one other
    ''' process with the same name exists.
    ''' </summary>
    Private Function OtherFFViewerStarted() As Boolean
        'Prüfen ob die FFViewer.exe schon aufgerufen wurde. Die Instanzen können sich immer gegenseitig zum beenden auffordern. (Siehe Sub SetupTasks)
        Dim currName As String = Process.GetCurrentProcess.ProcessName
        Dim proc() As Process = Process.GetProcessesByName(currName)
        If proc.Length > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The window scan runs only when another process exists. The first title starting with
    ''' "ffviewer", ignoring case, wins. This runs before this process creates its own form, so its
    ''' own window cannot match. If a process exists but no matching window is found, it returns
    ''' False and startup continues.
    ''' </summary>
    Private Function _OtherFFViewerStarted() As Boolean
        'Sucht nach Fenstern die FFViewer im Titel tragen (was ja immer der Fall ist). Dadurch können mehrere Instanzen zum beenden aufgefordert werden.
        If OtherFFViewerStarted() Then
            Try
                Dim hWndTemp As Integer
                Dim hWndMain As Integer = GetDesktopWindow()
                hWndTemp = GetWindow(hWndMain, GW_CHILD)

                While Not hWndTemp = 0
                    ' One extra character is reserved for the terminating null that GetWindowText
                    ' writes. The trim then drops that last character. For example, a title of
                    ' length 8 gives a 9-space buffer, which is trimmed back to 8 characters.
                    Dim nLength As Integer = GetWindowTextLength(hWndTemp) + 1
                    Dim buffer As String = Space(nLength)
                    nLength = GetWindowText(hWndTemp, buffer, nLength)
                    buffer = Left(buffer, Len(buffer) - 1)

                    If buffer.ToLower.StartsWith("FFViewer".ToLower) Then
                        ' Command 5 shows the window and command 3 maximizes it before it is
                        ' brought to the foreground.
                        ShowWindow(hWndTemp, 5)
                        ShowWindow(hWndTemp, 3)
                        SetForegroundWindow(hWndTemp)
                        Return True
                    End If

                    hWndTemp = GetWindow(hWndTemp, GW_HWNDNEXT)
                End While
            Catch ex As Exception
                Debug.WriteLine(Now & ": Fehler beim ermitteln laufender FFViewer-Instanzen: " & ex.Message)
            End Try
        End If
        Return False
    End Function


    <STAThread()> _
    Friend Sub g()
        ' End stops the whole process at once, so nothing below runs for a duplicate start.
        If _OtherFFViewerStarted() Then End

        ' The translation object and configuration are shared before the form is created, so the
        ' filter code and the form use the same configuration.
        Config.trans = Main.trans
        FastFinderCommons.FilterTypes.Filter.Config = Config
        Dim mainForm As New FFViewer
        Lic = New Licence(Config.AsObject(Configuration.ConfigItem.Lizenz), True)
        ' With an invalid licence, the user sees a message and g returns without running the form.
        If Lic.isInValid Then
            MsgBox(trans.late(19, "Sie haben keine gültige FastFinder Lizenz für diese Version von Solid Edge."), , trans.late(20, "Keine Lizenz"))
        Else
            ' Without a server name, the form is never run and the user is asked to start again.
            If Not GlobalDLM.ServerName Is Nothing Then
                Application.Run(mainForm)
            Else
                MsgBox(trans.late(636, "Das Programm wird beendet. Bitte erneut starten!"), MsgBoxStyle.Exclamation, trans.late(637, "Ende"))
            End If

        End If
    End Sub

End Module
