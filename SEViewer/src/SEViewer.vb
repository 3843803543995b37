' Opens each file named on the command line in its own tab and shows it in a Solid Edge ActiveX
' viewer control. Load sets up a trace log, builds the tabs through AddFile and then loads the
' first tab. A tab's viewer gets its file only when that tab is first selected. Resize events
' refit the current viewer and save the window size under the current user's registry key. Shown
' restores the saved size. The DuringInit and loaded flags stop the handlers from acting while
' startup is still in progress.
Imports System.IO
Imports FastFinderCommons

Partial Public Class SEViewer
    Inherits System.Windows.Forms.Form

#Region "declarations"
    ''' <summary>
    ''' DuringInit stays True until Load has built every tab, so the tab-change and resize code does
    ''' nothing while tabs are being added.
    ''' </summary>
    Dim DuringInit As Boolean = True
    ''' <summary>
    ''' Width, height and maximized state are read from the registry as strings in Load and applied
    ''' in Shown. Each one is empty when the value is missing or cannot be read.
    ''' </summary>
    Dim sWidth As String
    Dim sHeight As String
    Dim sMaximized As String
#End Region

#Region "main"
    ''' <summary>
    ''' main routine
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.SEViewer)
    End Sub

    ''' <summary>
    ''' Set True only at the end of Load. SEViewerResize writes to the registry only after that, so
    ''' size changes during startup do not overwrite the saved values.
    ''' </summary>
    Dim loaded As Boolean = False

    Private Sub SEViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failure while setting up logging is swallowed, so the viewer still starts without a
        ' log.
        Try
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\BraleVo\FastFinder")
            Configuration.twTraceListenerName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\BraleVo\FastFinder\SEViewerLog.txt"
            ' Creating and closing the file empties the log on every start. AppendText then opens
            ' it for writing.
            File.Create(Configuration.twTraceListenerName).Close()
            Configuration.twTraceListener = New System.Diagnostics.TextWriterTraceListener(File.AppendText(Configuration.twTraceListenerName))
            Debug.Listeners.Add(Configuration.twTraceListener)
        Catch ex As Exception
        End Try

        loaded = False

        Dim sFilename As String = ""
        ' Only the result of the last AddFile counts. With no arguments it stays True and the
        ' process ends. With arguments a.par and b.dft, a failure on a.par followed by success on
        ' b.dft leaves False, and the form is shown.
        Dim bError As Boolean = True
        For Each FileName In My.Application.CommandLineArgs
            If sFilename.Length = 0 Then sFilename = Path.GetFileName(FileName)
            bError = AddFile(FileName)
        Next

        ' End terminates the whole process, not only this form.
        If bError Then
            End
            Exit Sub
        End If

        Me.Text = Path.GetFileName(sFilename) & " (Solid Edge Viewer)"
        TabControl1.SelectedIndex = 0
        DuringInit = False
        ' Called directly because any index change while DuringInit was True was ignored. This
        ' loads the first tab's viewer.
        TabControl1_SelectedIndexChanged(TabControl1, Nothing)

        ' CreateSubKey opens or creates each key level. GetValue with default "" turns a missing
        ' value into an empty string.
        With Microsoft.Win32.Registry.CurrentUser
            Try
                sWidth = .CreateSubKey("Software").CreateSubKey("BraleVo").CreateSubKey("FastFinder").GetValue("SEViewerWidth", "").ToString
            Catch ex As Exception
                sWidth = ""
            End Try
            Try
                sHeight = .CreateSubKey("Software").CreateSubKey("BraleVo").CreateSubKey("FastFinder").GetValue("SEViewerHeight", "").ToString
            Catch ex As Exception
                sHeight = ""
            End Try
            Try
                sMaximized = .CreateSubKey("Software").CreateSubKey("BraleVo").CreateSubKey("FastFinder").GetValue("SEViewerMaximized", "").ToString
            Catch ex As Exception
                sMaximized = ""
            End Try

        End With
        loaded = True
    End Sub

    ''' <summary>
    ''' Returns True on failure and False on success. On failure no tab is added, because
    ''' TabPages.Add comes after the control is created.
    ''' </summary>
    Private Function AddFile(Filename As String, Optional Prefix As String = "") As Boolean
        Try
            Dim sName As String = Prefix & Path.GetFileName(Filename)
            Dim TP As New TabPage(sName)
            ' A missing file still gets a tab, coloured red. Its viewer is never given a file,
            ' because the tab handler exits when the file does not exist.
            If File.Exists(Filename) = False Then TP.BackColor = Color.Red
            ' The full path kept in Tag is read back by the tab-change and resize code.
            TP.Tag = Filename
            ' Only ".dft" files get the draft control. Every other extension gets the part
            ' control. It is made at once, so that a viewer that cannot be made (no ActiveX)
            ' takes the fallback below.
            If Path.GetExtension(Filename).ToLower.Equals(".dft") Then
                Dim AxSEDraftX1 As New AxSEDRAFTXLib.AxSEDraftX
                AxSEDraftX1.CreateControl()
                TP.Controls.Add(AxSEDraftX1)
                AxSEDraftX1.Dock = DockStyle.Fill
            Else
                Dim SEpartX1 As New AxSEPARTXLib.AxSEpartX
                SEpartX1.CreateControl()
                TP.Controls.Add(SEpartX1)
                SEpartX1.Dock = DockStyle.Fill
            End If
            TabControl1.TabPages.Add(TP)
        Catch ex As Exception
            ' The error is logged, and the file, if it exists, is passed to Configuration.OpenWith
            ' instead.
            Configuration.Info("Start OCX: " & ex.Message)
            If File.Exists(Filename) Then
                Configuration.OpenWith(Filename, "", Nothing)
            End If
            Return True
        End Try
        Return False
    End Function
#End Region

#Region "Events"
    ''' <summary>
    ''' Initialize the current Tab
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If DuringInit Then Exit Sub
        Dim CurTab = TabControl1.SelectedTab
        If CurTab Is Nothing Then Exit Sub
        CurTab.SuspendLayout()
        ' Controls.Item(0) relies on the viewer being the first control AddFile put on the tab.
        Dim Filename As String = CurTab.Tag
        Try
            If File.Exists(Filename) = False Then
                Exit Sub
            End If
            Try
                Select Case Path.GetExtension(Filename).ToLower
                    Case ".dft"
                        Dim AxSEDraftX1 As AxSEDRAFTXLib.AxSEDraftX = CurTab.Controls.Item(0)
                        ' An empty file property marks the tab's first visit. Setup runs once per
                        ' tab, and later visits only call Fit.
                        If AxSEDraftX1.DraftFile.Length = 0 Then
                            AxSEDraftX1.DraftFile = Filename
                            AxSEDraftX1.BorderStyle = 0
                            AxSEDraftX1.ShowToolbar = True
                            AxSEDraftX1.AutoFit = True
                            AxSEDraftX1.BackColor = Color.White
                        End If
                        AxSEDraftX1.Fit()
                    Case Else
                        Dim SEpartX1 As AxSEPARTXLib.AxSEpartX = CurTab.Controls.Item(0)
                        If SEpartX1.PartFile.Length = 0 Then
                            SEpartX1.PartFile = Filename
                            SEpartX1.BorderStyle = 0
                            SEpartX1.ShowToolbar = True
                            SEpartX1.AutoFit = True
                            SEpartX1.ShowWebPartsButtons = False
                            SEpartX1.BackColor = Color.White
                        End If
                        SEpartX1.Fit()
                End Select
            Catch ex As Exception
                ' If the viewer fails to load the file, the file is handed to
                ' Configuration.OpenWith.
                Configuration.Info("Open OCX: " & ex.Message)
                Configuration.OpenWith(Filename, "", Nothing)
            End Try
        Catch ex As Exception
        Finally
            ' Runs even on the early Exit Sub for a missing file, so every SuspendLayout is
            ' matched.
            CurTab.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' resizing is True between ResizeBegin and ResizeEnd, so a drag refits and saves only once, at
    ''' ResizeEnd.
    ''' </summary>
    Dim resizing As Boolean = False
    Dim minimized As Boolean = False

    Private Sub SEViewer_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        If resizing Then Exit Sub
        ' Minimizing sets the flag, and the next size change, the restore, is skipped. Neither
        ' minimizing nor restoring refits or saves.
        If WindowState = FormWindowState.Minimized Then
            minimized = True
            Exit Sub
        End If
        If minimized Then
            minimized = False
            Exit Sub
        End If
        SEViewerResize()
    End Sub

    Private Sub SEViewer_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        resizing = False
        SEViewerResize()
    End Sub

    Private Sub SEViewer_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        resizing = True
    End Sub

    ''' <summary>
    ''' Refits the selected tab's viewer, then saves the window state once loaded is True.
    ''' </summary>
    Private Sub SEViewerResize()
        If DuringInit = False Then
            Dim CurTab = TabControl1.SelectedTab
            If CurTab IsNot Nothing Then
                CurTab.SuspendLayout()
                Dim Filename As String = CurTab.Tag
                Try
                    If File.Exists(Filename) = False Then
                        ' Exit Try skips to Finally, which resumes layout.
                        Exit Try
                    End If
                    Try
                        Select Case Path.GetExtension(Filename).ToLower
                            Case ".dft"
                                Dim AxSEDraftX1 As AxSEDRAFTXLib.AxSEDraftX = CurTab.Controls.Item(0)
                                ' Each sheet is activated and fitted in turn so all sheets match
                                ' the new size. The sheet that was active is then activated again.
                                Dim Active = AxSEDraftX1.ActiveSheet
                                For Each SV In AxSEDraftX1.Sheets
                                    SV.Activate()
                                    AxSEDraftX1.Fit()
                                Next
                                Active.Activate()
                            Case Else
                                Dim SEpartX1 As AxSEPARTXLib.AxSEpartX = CurTab.Controls.Item(0)
                                SEpartX1.Fit()
                        End Select
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                Finally
                    CurTab.ResumeLayout()
                End Try
            End If
        End If
        ' Registry writes are skipped until Load has finished.
        If loaded = False Then Exit Sub

        Using Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\BraleVo\FastFinder")
            If WindowState = FormWindowState.Maximized Then
                ' When maximized, only the flag is written, so the last normal width and height
                ' are kept.
                Key.SetValue("SEViewerMaximized", "YES")
            Else
                ' Concatenating with "" turns the integer into a string value.
                Key.SetValue("SEViewerWidth", Me.Width & "")
                Key.SetValue("SEViewerHeight", Me.Height & "")
                Key.SetValue("SEViewerMaximized", "")
            End If
        End Using
    End Sub

    Private Sub SEViewer_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Any non-empty value, such as "YES", maximizes the window and ignores the stored size.
        If sMaximized.Length > 0 Then
            WindowState = FormWindowState.Maximized
            Exit Sub
        End If
        If (sWidth.Length > 0 And sHeight.Length > 0) Then
            Try
                ' The strings convert implicitly to integers. A non-numeric value throws, the
                ' error is ignored, and the default size is kept. Setting Size raises SizeChanged,
                ' which saves the size again now that loaded is True.
                Me.Size = New Size(sWidth, sHeight)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

End Class
