' Provides a filter editor for a single string field, with an editable combo box for the text and
' a link label that cycles the comparison mode. Typing writes the text into the bound filter's
' Value, and clicking the label advances its Compare setting; both then raise the filter-changed
' notification. Each time the box gains focus, its drop-down list is rebuilt from saved history
' strings plus distinct column values from rows supplied by GetCompletionRows handlers. Leaving
' the box with new text saves that text to history for the filter's mapping name.
Imports WeifenLuo.WinFormsUI.Docking
Imports FastFinderCommons

Partial Friend Class SearchStringField

    Friend Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Sub New(ByVal Filter As FilterTypes.FilterStringField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only string values are copied into the box; a Nothing value clears it, and values of
        ' other types leave the designer's text in place.
        If TypeOf Filter.Value Is String Then StringValue.Text = Filter.Value.ToString
        If Filter.Value Is Nothing Then StringValue.Text = ""
        UpdateCompareLabel()
        ' DuringInit stays True until here, so text set by InitializeComponent and the lines above
        ' neither overwrites the filter's Value nor raises FilterChanged.
        DuringInit = False
        EingabeFeld = StringValue
        StringValue.doAutoComplete = False
    End Sub
    Private DuringInit As Boolean = True

    Private Sub StringValue_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StringValue.TextChanged
        If DuringInit Then Exit Sub
        If Me.Filter IsNot Nothing Then
            DirectCast(Me.Filter, FilterTypes.FilterStringField).Value = StringValue.Text
        End If
        RaiseFilterChanged()
    End Sub

    ''' <summary>
    ''' Advances to the next CompareType in enum order and wraps around; e.g. with three values and
    ''' the current one at index 1, Counter becomes 2 and the third is chosen, while the last value
    ''' or an unmatched one selects index 0.
    ''' </summary>
    Private Sub CompareLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CompareLabel.LinkClicked
        Dim Values() As FilterTypes.FilterStringField.CompareType
        Dim value As FilterTypes.FilterStringField.CompareType
        Dim Counter As Integer
        value = DirectCast(Me.Filter, FilterTypes.FilterStringField).Compare
        Values = System.Enum.GetValues(GetType(FilterTypes.FilterStringField.CompareType))
        Counter = 0
        For n As Integer = 0 To Values.Length - 1
            If value = Values(n) Then
                Counter = n + 1
                Exit For
            End If
        Next
        If Counter = Values.Length Then value = Values(0) Else value = Values(Counter)
        DirectCast(Filter, FilterTypes.FilterStringField).Compare = value
        UpdateCompareLabel()
        RaiseFilterChanged()
    End Sub

    Protected Sub UpdateCompareLabel()
        CompareLabel.Text = FilterTypes.FilterStringField.CompareDescription(DirectCast(Filter, FilterTypes.FilterStringField).Compare, False)
    End Sub

    Friend Event GetCompletionRows(ByVal sender As SearchStringField, ByRef Rows As DataRow(), ByVal MaxCount As Integer, ByRef HaveMore As Boolean)

    ''' <summary>
    ''' Rebuilds the suggestion list on every focus: history strings first, then non-empty column
    ''' values not already listed, and the list is sorted at the end.
    ''' </summary>
    Private Sub StringValue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles StringValue.Enter
        StringValue.BeginUpdate()
        Try
            Dim Completions As System.Collections.Hashtable
            StringValue.Items.Clear()
            Completions = Main.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.CompletionStrings)
            Dim s() As String
            Dim t As String
            s = Completions(DirectCast(Filter, FilterTypes.FilterStringField).MappingName)
            If Not s Is Nothing Then
                For Each t In s
                    StringValue.Items.Add(t)
                Next
            End If
            If Filter.MappingName.Length > 0 Then
                Dim Rows() As DataRow = Nothing
                Dim RowsCount As Integer = 0
                Dim HaveMore As Boolean
                ' Handlers fill Rows and set HaveMore; the third argument is the current row
                ' count, which grows by 100 on each later request.
                RaiseEvent GetCompletionRows(Me, Rows, RowsCount, HaveMore)
                If Rows Is Nothing = False Then
                    Dim col As String = DirectCast(Filter, FilterTypes.FilterStringField).MappingName
                    Dim DoBreak As Boolean = False
                    ' TimeSpan ticks are 100 ns, so multiplying by 10,000,000 turns a setting in
                    ' seconds into ticks; a setting of 3 gives 30,000,000 ticks, three seconds.
                    Dim TimeElapsed As New TimeSpan(Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.CompletionTime) * 10000000)
                    Dim StartTime As Date = Date.Now
                    Do While DoBreak = False
                        For Each r As DataRow In Rows
                            If r.Table.Columns.Contains(col) AndAlso (r.Item(col) Is Global.System.DBNull.Value = False) Then
                                If Date.Now.Subtract(StartTime).CompareTo(TimeElapsed) > 0 Then
                                    ' On running out of time, a marker entry is added to the list
                                    ' so the user sees it is incomplete, and collection stops.
                                    StringValue.Items.Add(".diese Liste ist unvollständig.")
                                    Exit Do
                                End If
                                Dim s2 As String = r.Item(col).ToString
                                If s2.Length > 0 AndAlso StringValue.Items.Contains(s2) = False Then
                                    StringValue.Items.Add(s2)
                                End If
                            End If
                        Next
                        ' More rows are requested only while fewer than 100 suggestions exist and
                        ' the handler reported more; a Nothing result ends the loop.
                        If StringValue.Items.Count < 100 And HaveMore Then
                            RowsCount += 100
                            RaiseEvent GetCompletionRows(Me, Rows, RowsCount, HaveMore)
                            If Rows Is Nothing Then DoBreak = True
                        Else
                            DoBreak = True
                        End If
                    Loop
                End If
            End If
            StringValue.Sorted = True
        Finally
            ' EndUpdate runs even if a handler or the configuration lookup throws, so the box is
            ' never left in update mode.
            StringValue.EndUpdate()
        End Try
    End Sub

    Friend Overrides Function CompileFilter() As FilterTypes.Filter
        ' An empty box yields Nothing, so this field adds no criterion to the compiled search.
        If StringValue.Text.Length > 0 Then
            Return Me.Filter.Copy
        Else
            Return Nothing
        End If
    End Function

    Friend Overrides Sub Clear()
        StringValue.Text = ""
    End Sub

    Private Sub StringValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StringValue.Leave
        ' Text already in the list came from history or the data, so only new text is saved.
        If StringValue.Text.Length > 0 AndAlso StringValue.Items.Contains(StringValue.Text) = False Then
            SaveHistory(DirectCast(Filter, FilterTypes.FilterStringField).MappingName, StringValue.Text)
        End If
    End Sub
End Class
