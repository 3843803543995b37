''' <summary>
''' Lists the documents that OpenDocs.Lookup reports as in edit for the given DLM and returns the
''' one the user picks. Execute sets translated captions and adds one row per document: name,
''' machine, user, time (with the date prepended unless it is today) and full path. Icon 1 marks
''' .asm, 2 marks .dft and 0 anything else, from the image list set on Load. Each column takes the
''' wider of its header (-2) and content (-1) width. The form is shown modally and returns the first
''' selected row's path only on OK, otherwise Nothing.
''' </summary>
Friend Class OpenDocsForm
    Private Sub OpenDocsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load
        ListView1.SmallImageList = Main.imgs.imgDLMviewer
    End Sub    ' OpenDocsForm_Load

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
    End Sub    ' New

    Friend Function Execute(ByVal dlm As FastFinderCommons.DLM) As String
        ColumnName.Text = Main.trans.late(175, "Name")
        ColumnMachine.Text = Main.trans.late(176, "Rechner")
        ColumnUser.Text = Main.trans.late(177, "Benutzer")
        ColumnTimestamp.Text = Main.trans.late(178, "Zeitangabe")
        ColumnPath.Text = Main.trans.late(179, "Pfad- und Dateiname")
        Button2.Text = Main.trans.late(180, "Schließen")
        Button1.Text = Main.trans.late(181, "Wechseln zu")
        Me.Text = Main.trans.late(182, "In Solid Edge geöffnete Dokumente")
        With ListView1
            .BeginUpdate()
            Try
                For Each oi As FastFinderCommons.OpenDocs.Info In FastFinderCommons.OpenDocs.Lookup(dlm, Nothing)
                    If oi.Status = FastFinderCommons.OpenDocs.Status.inEdit Then
                        Dim item As ListViewItem = .Items.Add(System.IO.Path.GetFileName(oi.Filename))
                        item.SubItems.Add(oi.Machine)
                        item.SubItems.Add(oi.Username)
                        Dim AgeString As String = oi.Timestamp.ToShortTimeString
                        If oi.Timestamp.Date <> Date.Today Then
                            AgeString = oi.Timestamp.ToShortDateString & " " & AgeString
                        End If
                        item.SubItems.Add(AgeString)
                        item.SubItems.Add(oi.Filename)
                        Select Case LCase(System.IO.Path.GetExtension(oi.Filename))
                            Case ".asm"
                                item.ImageIndex = 1
                            Case ".dft"
                                item.ImageIndex = 2
                            Case Else
                                item.ImageIndex = 0
                        End Select
                        item = Nothing
                    End If
                Next    ' oi
            Finally
                .EndUpdate()
                For Each CI As ColumnHeader In .Columns
                    CI.Width = -2
                    Dim HeaderSize As Int32 = CI.Width
                    CI.Width = -1
                    If HeaderSize > CI.Width Then
                        CI.Width = -2
                    End If
                Next    ' CI
            End Try

        End With    ' ListView1
        If ShowDialog() = Windows.Forms.DialogResult.OK AndAlso _
                ListView1.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            Return item.SubItems(ColumnPath.Index).Text
        End If
        Return Nothing    ' return value
    End Function    ' Execute

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Button1.Click
        ListView1_ItemActivate(ListView1, Nothing)
    End Sub    ' Button1_Click

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ListView1.SelectedIndexChanged
        Button1.Enabled = (ListView1.SelectedItems.Count > 0)
    End Sub    ' ListView1_SelectedIndexChanged

    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ListView1.ItemActivate
        If ListView1.SelectedItems.Count > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub    ' ListView1_ItemActivate
End Class
