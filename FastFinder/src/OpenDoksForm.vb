' Shows a modal dialog listing the documents that OpenDoks.Lookup reports as open for the given
' dlm, and returns the full path of the one the user picks. Execute sets the translated captions,
' fills the list, sizes the columns and then shows the dialog. The button and item activation both
' close it with OK only when a row is selected, and Execute then reads the path from that row;
' otherwise it returns Nothing.
Imports FastFinderCommons


Friend Class OpenDoksForm

  Friend Sub New()

    ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
    Me.InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem Aufruf InitializeComponent() hinzu.
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog

  End Sub

  Private Sub OpenDoksForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.ListView1.SmallImageList = imgs.imgsMainView
  End Sub

  Friend Function Execute(ByVal dlm As DLM) As String


    Me.ColumnName.Text = trans.late(175, "Name")
    Me.ColumnMachine.Text = trans.late(176, "Rechner")
    Me.ColumnUser.Text = trans.late(177, "Benutzer")
    Me.ColumnTimestamp.Text = trans.late(178, "Zeitangabe")
    Me.ColumnPath.Text = trans.late(179, "Pfad- und Dateiname")

    Me.Button2.Text = trans.late(180, "Schließen")
    Me.Button1.Text = trans.late(181, "Wechseln zu")
    Me.Text = trans.late(182, "In Solid Edge geöffnete Dokumente")

    With Me.ListView1
      .BeginUpdate()
      Try

        Dim lastUpdate As String
        For Each oid As FastFinderCommons.OpenDoks.Info In FastFinderCommons.OpenDoks.Lookup(dlm, Nothing)
          ' Entries with any other status are skipped.
          If oid.Status = OpenDoks.Status.doksOpen Then
            With .Items.Add(IO.Path.GetFileName(oid.Filename))
              .SubItems.Add(oid.Machine)
              .SubItems.Add(oid.Username)

              lastUpdate = oid.Timestamp.ToShortTimeString
              ' Only the time is shown for today's entries; an entry from an earlier day gets its
              ' short date in front of the time.
              If Not oid.Timestamp.Date = Date.Today Then lastUpdate = oid.Timestamp.ToShortDateString & " " & lastUpdate

              .SubItems.Add(lastUpdate)
              .SubItems.Add(oid.Filename)

              ' The extension is lower-cased, so ".ASM" also gets image 1; these indices refer to
              ' imgsMainView set on load.
              Select Case IO.Path.GetExtension(oid.Filename).ToLower
                Case ".asm" : .ImageIndex = 1
                Case ".dft" : .ImageIndex = 2
                Case Else : .ImageIndex = 0
              End Select

            End With
          End If
        Next
      Finally
        .EndUpdate()
        ' Width -2 fits the header and -1 fits the content; the wider wins, e.g. a 90 px header
        ' over 40 px content goes back to -2.
        For Each ch As ColumnHeader In .Columns
          ch.Width = -2
          Dim itemSize As Integer = ch.Width
          ch.Width = -1
          If itemSize > ch.Width Then ch.Width = -2
        Next
      End Try
    End With

    If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
      If Me.ListView1.SelectedItems.Count > 0 Then
        With Me.ListView1.SelectedItems.Item(0)
          ' Reading by ColumnPath.Index works because subitems were added in column order, with
          ' the path last.
          Return .SubItems.Item(Me.ColumnPath.Index).Text
        End With
      End If
    End If

    Return Nothing

  End Function

  Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' Reuses the activation handler, so the button and a double-click act alike.
    Me.ListView1_ItemActivate(Me.ListView1, Nothing)
  End Sub

  Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    Me.Button1.Enabled = (Me.ListView1.SelectedItems.Count > 0)
  End Sub

  Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
    If Me.ListView1.SelectedItems.Count > 0 Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
    End If
  End Sub
End Class
