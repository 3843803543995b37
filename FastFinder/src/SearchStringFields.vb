' Edits a text filter over one or more fields through a combo box whose dropdown is rebuilt each
' time it gains focus. Candidate values come from rows returned by handlers of GetCompletionRows,
' fetched in growing batches and cut off by a configured timeout. Stored history entries for the
' same MappingName are then placed on top. Each text change is written into the shared Filter and
' raises FilterChanged. The link label cycles the compare mode in the same way.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration

Partial Friend Class SearchStringFields
    Inherits SearchField

    ''' <summary>
    ''' Handlers fill Rows, or leave it Nothing, and set HaveMore; MaxCount is the row count asked
    ''' for, and both Rows and HaveMore are returned ByRef.
    ''' </summary>
    Friend Event GetCompletionRows(ByVal F As FastFinderCommons.FilterTypes.Filter, _
                                 ByRef Rows() As DataRow, _
                                 ByVal MaxCount As Integer, _
                                 ByRef HaveMore As Boolean)

    Friend Sub New(ByVal Filter As FilterTypes.FilterStringFields, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.StringValue.Text = Filter.Value
        Me.StringValue.doAutoComplete = False

        AddHandler StringValue.Enter, AddressOf StringValue_Enter
        AddHandler StringValue.Leave, AddressOf StringValue_Leave
        AddHandler StringValue.TextChanged, AddressOf StringValue_TextChanged
        Me.UpdateCompareLabel()
        AddHandler CompareLabel.LinkClicked, AddressOf CompareLabel_LinkClicked
        EingabeFeld = StringValue
    End Sub

    ''' <summary>
    ''' Typed view of the base Filter; the implicit narrowing conversion relies on the constructor
    ''' having received a FilterStringFields.
    ''' </summary>
    Private ReadOnly Property myFilter() As FilterTypes.FilterStringFields
        Get
            Return Me.Filter
        End Get
    End Property


    Private Sub StringValue_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Redraw stays suspended until the Finally block, and any exception ends the rebuild
        ' silently with whatever items were already added.
        Me.StringValue.BeginUpdate()
        Try
            Me.StringValue.Items.Clear()

            ' Only filters with a MappingName get completion values, but history entries below are
            ' still added for every filter.
            If Me.Filter.MappingName.Length > 0 Then

                Dim Rows() As DataRow = Nothing
                ' The first request asks for 0 rows, and each later round adds 100, giving
                ' requests of 0, 100, 200 and so on.
                Dim MaxCount As Integer = 0
                Dim HaveMore As Boolean

                RaiseEvent GetCompletionRows(Me.Filter, Rows, MaxCount, HaveMore)

                If Rows IsNot Nothing Then
                    Dim DatenFertig As Boolean = False
                    ' The setting is treated as seconds, since one second is 10,000,000 ticks of
                    ' 100 ns; a value of 5 gives 50,000,000 ticks.
                    Dim AbfrageZeit As New System.TimeSpan(CLng(Main.Config.AsInteger(ConfigItem.TimeoutLong) * 10000000))

                    Dim Start As DateTime = DateTime.Now

                    ' Every round walks the whole returned array again, and the Contains check
                    ' keeps values already added from being repeated.
                    Do Until DatenFertig

                        For Each Row As DataRow In Rows
                            ' A missing column makes Row(Feldname) throw, and the empty Catch
                            ' skips the remaining fields of that row only.
                            Try ' falls eine Spalte fehlt
                                For Each FeldID As FastFinderCommons.DLM.FieldIDs In Me.myFilter.Fields
                                    Dim Feldname As String = FastFinderCommons.DLM.DFN(FeldID)
                                    If Row(Feldname) IsNot DBNull.Value Then

                                        ' The clock is checked only for non-null values; once the
                                        ' limit passes, the marker entry is added and all fetching
                                        ' stops.
                                        If DateTime.Now.Subtract(Start).CompareTo(AbfrageZeit) > 0 Then
                                            'Time gets up
                                            Me.StringValue.Items.Add(".diese Liste ist unvollständig.")

                                            Exit Do
                                        Else
                                            Dim wert As String = Row(Feldname).ToString

                                            If wert.Length > 0 Then
                                                If Not Me.StringValue.Items.Contains(wert) Then
                                                    Me.StringValue.Items.Add(wert)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        Next

                        ' More rows are requested only while the list holds fewer than 100 entries
                        ' and the handler reported more; a returned Nothing also ends the loop.
                        If StringValue.Items.Count < 100 And HaveMore Then
                            'Load the next 100
                            MaxCount += 100
                            RaiseEvent GetCompletionRows(Me.Filter, Rows, MaxCount, HaveMore)
                            DatenFertig = Rows Is Nothing
                        Else
                            DatenFertig = True
                        End If
                    Loop
                End If
            End If
            ' Setting Sorted sorts the completion values, and turning it off before the inserts
            ' keeps the history entries at the top unsorted.
            Me.StringValue.Sorted = True
            Dim Helper As Hashtable = CType(Main.Config.AsObject(ConfigItem.UsedEntries), Hashtable)
            ' A key missing from the Hashtable yields Nothing, so that filter simply gets no
            ' history.
            Dim HelpStrings() As String = CType(Helper.Item(Me.Filter.MappingName), String())
            If HelpStrings IsNot Nothing Then
                If HelpStrings.Length > 0 Then
                    Me.StringValue.Sorted = False
                    ' Inserting at index 0 reverses the array: {"a","b","c"} ends up as c, b, a
                    ' above the other entries.
                    For Each S As String In HelpStrings
                        'In falscher Reihenfolge, da immer Index 0 benutzt wird
                        Me.StringValue.Items.Insert(0, S)
                    Next
                End If
            End If
        Catch ex As Exception
        Finally
            Me.StringValue.EndUpdate()
        End Try
    End Sub
    Private Sub StringValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only a non-empty text that is not already in the list is saved, under the filter's
        ' MappingName.
        If StringValue.Text.Length > 0 Then
            If Not StringValue.Items.Contains(StringValue.Text) Then
                Me.SaveHistory(CType(Filter, FilterTypes.FilterStringFields).MappingName, StringValue.Text)
            End If
        End If

    End Sub
    Private Sub StringValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.Filter IsNot Nothing Then

            ' The filter value follows the text on every keystroke, so CompileFilter always copies
            ' the current text.
            CType(Filter, FilterTypes.FilterStringFields).Value = Me.StringValue.Text
        End If
        RaiseFilterChanged()
    End Sub

    Friend Overrides Function CompileFilter() As FilterTypes.Filter
        ' Empty text gives no filter, whatever compare mode is selected.
        If StringValue.Text.Length > 0 Then
            Return Filter.Copy
        Else
            Return Nothing
        End If
    End Function

    Friend Overrides Sub Clear()
        ' The TextChanged handler updates the filter and raises the event, but only if the text
        ' was not already empty.
        StringValue.Text = ""
    End Sub

    Private Sub CompareLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Moves to the next value in the order returned by Enum.GetValues; with values A, B, C, a
        ' current B gives C, while C leaves i at 3 and wraps to A.
        Dim oldCompare As FilterTypes.FilterStringFields.CompareType = CType(Me.Filter, FilterTypes.FilterStringFields).Compare
        Dim compLen As Type = GetType(FilterTypes.FilterStringFields.CompareType)
        Dim values() As FilterTypes.FilterStringFields.CompareType = CType([Enum].GetValues(compLen), FilterTypes.FilterStringFields.CompareType())
        Dim i As Integer = 0
        For i = 0 To values.Length - 1
            If oldCompare = values(i) Then
                i += 1
                Exit For
            End If
        Next i
        ' i also ends equal to Length when the current value is not found, which likewise falls
        ' back to the first value.
        If i = values.Length Then
            oldCompare = values(0)
        Else
            oldCompare = values(i)
        End If
        CType(Filter, FilterTypes.FilterStringFields).Compare = oldCompare
        UpdateCompareLabel()
        RaiseFilterChanged()
    End Sub


    Protected Sub UpdateCompareLabel()
        ' The label always shows the description of the compare mode now stored in the filter.
        CompareLabel.Text = FilterTypes.FilterStringFields.CompareDescription(CType(Filter, FilterTypes.FilterStringFields).Compare, False)
    End Sub

End Class
