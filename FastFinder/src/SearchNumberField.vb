' Binds a FilterNumberField to an editable combo box holding the number and to a button that
' cycles the comparison operator. Valid typed text and each button click update the filter and
' raise FilterChanged. Entering the box refills its dropdown from Main.Config history, keyed by
' MappingName, and leaving it saves new text there. SearchStatusField also uses the Shared cycling
' and labelling members.
Imports FastFinderCommons.FilterTypes

Friend Class SearchNumberField
    Inherits SearchField

    Friend Sub New(ByVal Filter As FilterNumberField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)

        Call InitializeComponent()

        Me.NumberValue.Text = Filter.Value.ToString
        Call UpdateButton()

        Me.EingabeFeld = Me.NumberValue

        ' Handlers are attached only after the initial text is set, so filling the box here
        ' neither runs NumberValue_TextChanged nor raises FilterChanged.
        AddHandler Me.NumberValue.TextChanged, AddressOf NumberValue_TextChanged
        AddHandler Me.CompareTypeButton.Click, AddressOf CompareTypeButton_Click
        AddHandler Me.NumberValue.Enter, AddressOf NumberValue_Enter
        AddHandler Me.NumberValue.Leave, AddressOf NumberValue_Leave
    End Sub
    Private Sub NumberValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Empty text leaves Value untouched but still raises FilterChanged; text CDbl rejects,
            ' such as "12a", exits without raising it, so the filter keeps its last valid number.
            If Me.NumberValue.Text.Length > 0 Then CType(Me.Filter, FilterNumberField).Value = CDbl(Me.NumberValue.Text)
        Catch ex As Exception
            Exit Sub
        End Try
        Call Me.RaiseFilterChanged()
    End Sub
    Private Sub CompareTypeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call NextNumberCompare(CType(Me.Filter, FilterNumberField))

        Call UpdateButton()
        Call Me.RaiseFilterChanged()
    End Sub
    Friend Shared Sub NextNumberCompare(ByVal F As FilterNumberField)
        Dim values() As FilterNumberField.CompareType

        Dim W As FilterNumberField.CompareType = F.Compare

        values = CType([Enum].GetValues(GetType(FilterNumberField.CompareType)), FilterNumberField.CompareType())
        ' GetValues sorts members by underlying value, so the highest wraps to value 0 and any
        ' other steps to its value plus one.
        If W = values(values.Length - 1) Then
            W = CType(0, FilterNumberField.CompareType)
        Else
            W = CType(W + 1, FilterNumberField.CompareType)
        End If

        F.Compare = W
    End Sub
    Friend Shared Sub UpdateNumberCompareButton(ByVal Button As Button, ByVal C As FilterNumberField.CompareType)
        Dim Text As String = ""

        ' Values not listed leave the button text empty.
        Select Case C
            Case FilterNumberField.CompareType.Equals : Text = "="
            Case FilterNumberField.CompareType.EqualsGreater : Text = ">="
            Case FilterNumberField.CompareType.Greater : Text = ">"
            Case FilterNumberField.CompareType.NotEqualsLower : Text = "<="
            Case FilterNumberField.CompareType.Lower : Text = "<"
            Case FilterNumberField.CompareType.NotEquals : Text = "<>"
        End Select

        Button.Text = Text
    End Sub
    Private Sub UpdateButton()
        Call UpdateNumberCompareButton(Me.CompareTypeButton, CType(Me.Filter, FilterNumberField).Compare)
    End Sub
    Friend Overrides Function CompileFilter() As FastFinderCommons.FilterTypes.Filter
        ' An empty box yields Nothing, so the field adds no condition even though the filter still
        ' holds its last number.
        If NumberValue.Text.Length > 0 Then
            Return Me.Filter.Copy
        End If
        Return Nothing
    End Function
    Friend Overrides Sub Clear()
        Me.NumberValue.Text = ""
    End Sub
    Private Sub NumberValue_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' EndUpdate sits in Finally so redrawing resumes even if the history lookup throws.
        Me.NumberValue.BeginUpdate()
        Try
            Me.NumberValue.Items.Clear()

            Dim c As Hashtable = CType(Main.Config(FastFinderCommons.Configuration.ConfigItem.History), Hashtable)
            ' A missing history key leaves the dropdown empty; Sorted orders entries as strings,
            ' not numbers.
            Dim Hist() As String = c.Item(CType(Me.Filter, FilterNumberField).MappingName)

            If Hist IsNot Nothing Then
                For Each i As String In Hist
                    Me.NumberValue.Items.Add(i)
                Next
            End If

            Me.NumberValue.Sorted = True
        Finally
            Me.NumberValue.EndUpdate()
        End Try

    End Sub
    Private Sub NumberValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Text already in the dropdown came from history, so only new non-empty values are saved,
        ' which avoids duplicates.
        If Me.NumberValue.Text.Length > 0 AndAlso Not Me.NumberValue.Items.Contains(Me.NumberValue.Text) Then
            Call SaveHistory(CType(Me.Filter, FilterNumberField).MappingName, Me.NumberValue.Text)
        End If

    End Sub
End Class
