' Lists the documents whose status is INUSE in a modal list view and returns the full path of the
' one the user picks, or Nothing. Execute attaches the handlers, sets the captions, fills the list
' from OpenDoks.ListOfOpenDocuments, sizes the columns and shows the dialog. Activating an item or
' pressing the switch button closes the dialog with OK. The remove button deletes entries from the
' open-document list. Clicking a header sorts the list through the nested comparer.
Imports FastFinderCommons


Public Class ShowOpenDocuments

    Private _dlm As DLM
    Friend Function Execute(ByVal dlm As FastFinderCommons.DLM) As String

        ' The DLM is kept for BtnRemove_Click, which runs after Execute has returned to
        ' ShowDialog.
        _dlm = dlm

        ' The handlers are attached on every call, so Execute should run once per form instance.
        AddHandler ListView1.ColumnClick, AddressOf ListView1_ColumnClick
        AddHandler ListView1.SelectedIndexChanged, AddressOf ListView1_SelectedIndexChanged
        AddHandler ListView1.ItemActivate, AddressOf ListView1_ItemActivate
        AddHandler WechselZu.Click, AddressOf WechselZu_Click
        AddHandler btnRemove.Click, AddressOf BtnRemove_Click

        ListView1.SmallImageList = Configuration.imgs.imgsMainView

        ColumnName.Text = trans.Late(175, "Name")
        ColumnMachine.Text = trans.Late(176, "Rechner")
        ColumnUser.Text = trans.Late(177, "Benutzer")
        ColumnTimestamp.Text = trans.Late(178, "Zeitangabe")
        ColumnPath.Text = trans.Late(179, "Pfad- und Dateiname")
        Button2.Text = trans.Late(180, "Schließen")
        WechselZu.Text = trans.Late(181, "Wechseln zu")

        Me.Text = trans.Late(182, "In Solid Edge geöffnete Dokumente")
        Me.ShowInTaskbar = False
        With ListView1
            .BeginUpdate()
            Try
                For Each ot As OpenDoks.OpenDokInfo In OpenDoks.ListOfOpenDocuments(dlm, Nothing)
                    If ot.Status = OpenDoks.Status.INUSE Then
                        Dim lviN As ListViewItem = .Items.Add(IO.Path.GetFileName(ot.Filename))
                        ' Tag keeps the whole OpenDokInfo, which BtnRemove_Click reads to get the
                        ' file name.
                        lviN.Tag = ot
                        lviN.SubItems.Add(ot.Machine)
                        lviN.SubItems.Add(ot.Username)
                        Dim s As String = ot.Timestamp.ToShortTimeString
                        ' Entries from today show only the time. Any other day gets the short date
                        ' in front, for example the date followed by 14:05.
                        If ot.Timestamp.Date <> Date.Today Then s = ot.Timestamp.ToShortDateString & " " & s
                        lviN.SubItems.Add(s)
                        lviN.SubItems.Add(ot.Filename)

                        ' The extension is lower-cased, so ".ASM" also gets image 1. Unknown
                        ' extensions fall back to image 0 of imgsMainView.
                        Select Case IO.Path.GetExtension(ot.Filename).ToLower
                            Case ".asm"
                                lviN.ImageIndex = 1
                            Case ".dft"
                                lviN.ImageIndex = 2
                            Case Else
                                lviN.ImageIndex = 0
                        End Select
                    End If
                Next
            Catch ex As Exception
            Finally
                ' The Finally block runs even if loading threw, and the Catch block swallows the
                ' error. Columns are then sized for whatever rows were added.
                .EndUpdate()
                For Each ch As ColumnHeader In .Columns
                    ' Each column is measured twice: -2 fits the header and -1 fits the longest
                    ' item. The wider one is kept. For example, a header of 80 pixels and content
                    ' of 50 gives w = 80 > 50, so the width goes back to -2.
                    ch.Width = -2
                    Dim w As Integer = ch.Width
                    ch.Width = -1
                    If w > ch.Width Then ch.Width = -2
                Next
            End Try
        End With

        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ListView1.SelectedItems.Count > 0 Then
                Dim lv As ListViewItem = ListView1.SelectedItems(0)
                ' The path is read by ColumnPath.Index, so it does not matter which column the
                ' list is sorted by.
                Return lv.SubItems(ColumnPath.Index).Text
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function
    
    ''' <summary>
    ''' ItemActivate, for example a double-click or Enter, closes the dialog with OK only when a row
    ''' is selected. That makes ShowDialog in Execute return OK.
    ''' </summary>
    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub WechselZu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The switch button reuses the activation logic, so it has the same selection check.
        ListView1_ItemActivate(ListView1, Nothing)
    End Sub

    Private Sub BtnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count > 0 Then
            ' Every selected entry is first removed from the stored open-document list by file
            ' name. Only after that are the rows taken out of the view.
            For Each it As ListViewItem In ListView1.SelectedItems
                OpenDoks.RemoveFromOpenDocumentList(_dlm, DirectCast(it.Tag, OpenDoks.OpenDokInfo).Filename)
            Next
            For Each it As ListViewItem In ListView1.SelectedItems
                it.Remove()
            Next
        End If
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Both buttons depend on having a selection, so they turn off again once the removed rows
        ' are gone.
        WechselZu.Enabled = ListView1.SelectedItems.Count > 0
        btnRemove.Enabled = ListView1.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' -1 means no column has been sorted yet, so the first click on any column, including column
    ''' 0, sorts ascending.
    ''' </summary>
    Private sortColumn As Integer = -1

    ' Event handler.
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)

        ' Determine whether the column is the same as the last column clicked.
        If e.Column <> sortColumn Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            ListView1.Sorting = SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If ListView1.Sorting = SortOrder.Ascending Then
                ' Repeated clicks on the same column alternate between descending and ascending.
                ListView1.Sorting = SortOrder.Descending
            Else
                ' The Sort call below still uses the previous comparer. Assigning the new
                ' ListViewItemComparer afterwards sorts again, so the final order follows the
                ' clicked column in this direction.
                ListView1.Sorting = SortOrder.Ascending
            End If
        End If

        ' Call the sort method to manually sort.
        ListView1.Sort()

        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object.
        ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, _
                                          ListView1.Sorting)
       End Sub

    ' Implements the manual sorting of items by columns.
    Class ListViewItemComparer
        Implements IComparer

        ''' <summary>
        ''' col is the sub-item index to compare. Index 0 is the item text, which is the file name.
        ''' </summary>
        Private col As Integer
        Private order As SortOrder
        ''' <summary>
        ''' With no arguments the comparer sorts column 0 ascending.
        ''' </summary>
        Public Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub
        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            Me.order = order
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
           Implements IComparer.Compare

            ' Both cells are first parsed as dates in the current culture. A time-only cell such
            ' as "09:30" parses as today at 09:30, so "09:30" sorts before "14:05".
            Dim returnVal As Integer

            ' Determine whether the type being compared is a date type.
            Try
                ' Parse the two objects passed as a parameter as a DateTime.
                Dim firstDate As DateTime = _
                  DateTime.Parse(DirectCast(x, ListViewItem).SubItems(col).Text)
                ' If either cell fails to parse, both are compared as culture-aware strings
                ' instead. This is how the name, machine, user and path columns are ordered.
                Dim secondDate As DateTime = _
                  DateTime.Parse(DirectCast(y, ListViewItem).SubItems(col).Text)
                ' Compare the two dates.
                returnVal = DateTime.Compare(firstDate, secondDate)
            Catch
                ' If neither compared object has a DateTime type, compare them 
                ' as strings.
                returnVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text,
                                             DirectCast(y, ListViewItem).SubItems(col).Text)
            End Try
            ' Determine whether the sort order is descending.
            If (order = SortOrder.Descending) Then
                ' Invert the comparison result.
                returnVal *= -1
            End If
            ' For a descending order the result is negated, so -1 becomes 1.
            Return returnVal
        End Function
    End Class

End Class
