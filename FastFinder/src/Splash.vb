''' <summary>
''' Shows a borderless status window with a message, reusing one shared instance created on first
''' use and resized to fit its label. Separately, an instance can be shown after a delay. Timer1
''' fires once to show it and starts Timer2, which checks every 100 ms whether HideNow was called
''' and then hides the window. The mutex serialises Show and Hide.
''' </summary>
Friend Class Splash

    Private Mutex As New System.Threading.Mutex(False)
    Private Shared Instance As Splash = Nothing


    Friend Shared Sub ShowSplash(ByVal Message As String)
        If Instance Is Nothing Then Instance = New Splash

        Instance.Label1.Text = Message
        ' The width adds fixed margins of 12 and 34 pixels to the label width. The height is at
        ' least 32 plus 12, so a 20-pixel label gives 44.
        Instance.Width = Instance.Label1.Width + 12 + 34
        Instance.Height = Math.Max(Instance.Label1.Height, 32) + 12

        If Not Instance.Visible Then Instance.Show()
        Instance.Refresh()
    End Sub

    Friend Shared Sub HideSplash()
        If Instance Is Nothing Then Exit Sub

        Instance.Hide()
    End Sub

    Private ShallHide As Boolean


    Friend Sub New()
        MyBase.New()

        InitializeComponent()

        FormBorderStyle = FormBorderStyle.None
    End Sub

    ''' <summary>
    ''' Resets the hide flag so that an earlier HideNow call does not hide the window again straight
    ''' away.
    ''' </summary>
    Friend Sub ShowAfter(ByVal MilliSeconds As Double)
        ShallHide = False

        Timer1.AutoReset = False
        Timer1.Interval = MilliSeconds
        Timer1.Enabled = True
    End Sub

    Friend Sub HideNow()
        ShallHide = True
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Mutex.WaitOne()
        Me.Show()
        Mutex.ReleaseMutex()

        Timer2.Interval = 100
        Timer2.AutoReset = True
        Timer2.Enabled = True
    End Sub

    Private Sub Timer2_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer2.Elapsed
        If ShallHide Then
            Mutex.WaitOne()
            Me.Hide()
            Mutex.ReleaseMutex()
        End If
    End Sub

End Class
