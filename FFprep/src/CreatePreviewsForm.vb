Imports System.IO
Imports FFprep.AddToDBForm
Imports FastFinderCommons

Public Class CreatePreviewsForm
    ''' <summary>
    ''' Work queue consumed from the front by Timer1_Tick; it is set only while the dialog is shown.
    ''' </summary>
    Private TODOList As ArrayList
    Dim seApp As SolidEdgeFramework.Application
    Dim conn As SqlClient.SqlConnection
    Dim PreviewsCreatedCount As Integer
    Dim PreviewsErrors As New ArrayList
    Private StartTime As Date
    ''' <summary>
    ''' When True, Solid Edge is started before each file and quit after it.
    ''' </summary>
    Private RestartSE As Boolean

    Public Sub Execute(ByVal conn As SqlClient.SqlConnection, ByVal CreateAll As Boolean)
        Dim SqlSelect As String

        If CreateAll Then
            SqlSelect = "SELECT DokID, Filename FROM DLM_SldEdgeDoks"
        Else
            ' The LEFT JOIN plus ISNULL turns a missing preview row into 'UPDATE', so documents
            ' with no preview row, or with any StandPreview other than 'OK', are selected.
            SqlSelect = "SELECT DLM_SldEdgeDoks.DokID, DLM_SldEdgeDoks.Filename FROM DLM_SldEdgeDoks LEFT JOIN DLM_SldEdgeDoksPreview ON (DLM_SldEdgeDoks.DokID = DLM_SldEdgeDoksPreview.DokID) WHERE ISNULL(DLM_SldEdgeDoksPreview.StandPreview, 'UPDATE') <> 'OK'"
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim Files As ArrayList = New ArrayList
        Try
            Dim SelectCommand As New SqlClient.SqlCommand(SqlSelect, conn)
            Dim Reader As SqlClient.SqlDataReader = SelectCommand.ExecuteReader()
            Try
                While Reader.Read
                    Files.Add(New AddToDBForm.FileSuccess(CType(Reader.Item("Filename"), String), CType(Reader.Item("DokId"), Guid)))
                End While
            Finally
                ' Closing the reader in Finally frees the connection, which later ticks reuse for
                ' Dlm.AddPreview.
                Reader.Close()
            End Try
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Execute(conn, Files)

    End Sub

    Private Sub Execute(ByVal conn As SqlClient.SqlConnection, ByVal Files As ArrayList)

        Dim Msg As String
        Msg = "Solid Edge nach jedem erstellten Preview neu starten?"
        ' DefaultButton2 makes No the default answer; Cancel returns before Solid Edge is touched.
        Select Case MsgBox(Msg, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)
            Case MsgBoxResult.Cancel
                Exit Sub
            Case MsgBoxResult.Yes
                RestartSE = True
            Case MsgBoxResult.No
                RestartSE = False
        End Select

        If RestartSE Then
            ' Restart mode only checks here that Solid Edge can be launched and then quits it,
            ' since each tick starts its own instance; the GC calls release COM references before
            ' Quit.
            If Not starte_SE(seApp) Then Exit Sub
            GC.Collect()
            GC.WaitForPendingFinalizers()
            seApp.Quit()
        Else
            If Not starte_SE(seApp) Then Exit Sub
        End If

        Me.conn = conn
        PreviewsCreatedCount = 0
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Files.Count
        LabelFilesRemaining.Text = ""
        LabelTimeRemaining.Text = ""
        LabelFilename.Text = ""
        TODOList = Files
        StartTime = Now()

        Timer1.Enabled = True
        ' ShowDialog blocks until a tick finds the list empty or Button3 closes the form; the
        ' state is cleared afterwards.
        Me.ShowDialog()

        Me.conn = Nothing
        TODOList = Nothing
    End Sub


    Public Sub Execute(ByVal conn As SqlClient.SqlConnection, ByVal Files As ArrayList, ByRef SuccessCount As Integer, ByRef Errors As ArrayList)
        ' The clone is a shallow copy, so the ticks remove entries without draining the caller's
        ' list.
        Execute(conn, CType(Files.Clone, ArrayList))
        SuccessCount = PreviewsCreatedCount
        Errors = CType(PreviewsErrors.Clone, ArrayList)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Timer1.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Timer1.Enabled = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer stays off while a file is processed, so a slow preview cannot cause
        ' overlapping ticks; it is re-enabled after the work.
        Timer1.Enabled = False
        Try
            If TODOList.Count > 0 Then
                Dim FileSuccess As AddToDBForm.FileSuccess = CType(TODOList(0), AddToDBForm.FileSuccess)
                TODOList.RemoveAt(0)

                LabelFilename.Text = FileSuccess.Filename
                ' Adding 1 counts the file being processed, e.g. 3 queued entries show 3 after the
                ' first is removed.
                LabelFilesRemaining.Text = String.Format("Verbleibende Dokumente: {0}", TODOList.Count + 1)

                ' Maximum is Files.Count, so the bar reaches it exactly on the last file.
                ProgressBar1.Value += 1
                Me.Refresh()

                If RestartSE Then
                    If Not starte_SE(seApp) Then Exit Sub
                End If
                Try
                    Dim preview() As Byte
                    preview = Dlm.CreatePreview(FileSuccess.Filename, seApp)
                    Dim bild As Bitmap
                    bild = New Bitmap(New MemoryStream(preview, False))
                    ' The old image is disposed only after the PictureBox holds the new one, so a
                    ' disposed image is never displayed.
                    Dim altesBild As Image = PictureBox1.Image
                    PictureBox1.Image = bild
                    If altesBild IsNot Nothing Then altesBild.Dispose()
                    Dlm.AddPreview(preview, FileSuccess.DokId, FileSuccess.Filename, conn)
                    PreviewsCreatedCount += 1
                Catch ex As Exception
                    ' A failure is recorded with its message and the queue continues with the next
                    ' file.
                    PreviewsErrors.Add(New AddToDBForm.FileError(FileSuccess.Filename, ex.Message))
                End Try

                LabelTimeRemaining.Text = "Verbleibende Zeit: " & AddToDBForm.TimeRemainingString(StartTime, ProgressBar1)

                Timer1.Enabled = True

                ' Quitting after the timer is re-enabled lets the next tick start a fresh
                ' instance.
                If RestartSE Then
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    seApp.Quit()
                End If
            Else
                Me.Close()
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Launches edge.exe, then polls GetObject once per second for up to 60 seconds until a running
    ''' instance is found. A final GetObject throws if none appeared, and any exception, including a
    ''' failed Process.Start, yields False.
    ''' </summary>
    Private Function starte_SE(ByRef SEAppObj As SolidEdgeFramework.Application) As Boolean
        Try
            Dim SEPrc As Process = Process.Start("edge.exe")
            For i As Integer = 1 To 60
                Threading.Thread.Sleep(1000)
                Try
                    SEAppObj = CType(GetObject(, "SolidEdge.Application"), SolidEdgeFramework.Application)
                    Exit For
                Catch ex As Exception
                End Try
            Next
            If SEAppObj Is Nothing Then
                SEAppObj = CType(GetObject(, "SolidEdge.Application"), SolidEdgeFramework.Application)
            End If
            SEAppObj.Visible = True
            SEAppObj.DisplayAlerts = False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Repeats GetObject until it succeeds, or returns Nothing once the user picks anything but
    ''' Retry.
    ''' </summary>
    Private Function Get_SolidEdge() As Object
        Do
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Try
                Return GetObject(, "SolidEdge.Application")
            Catch ex As Exception
                Dim erg As MsgBoxResult
                erg = MsgBox("Die Verbindung zu Solid Edge konnte nicht hergestellt werden. Bitte starten Sie Solid Edge.", _
                  MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation, "Solid Edge nicht gefunden")
                If erg <> MsgBoxResult.Retry Then
                    Return Nothing
                End If
            Finally
                Me.Cursor = Cursors.Default
            End Try
        Loop
    End Function

    Private Sub _CreatePreviews()
        Dim SEApp As SolidEdgeFramework.Application = Nothing

        If Not starte_SE(SEApp) Then Exit Sub

        SEApp.DisplayAlerts = False
        If Not SEApp.Visible Then SEApp.Visible = True
    End Sub

    Private Sub CreatePreviewsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Timer1.Enabled = False
    End Sub
End Class
