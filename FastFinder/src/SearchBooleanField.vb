' Offers a boolean field filter as two mutually exclusive check boxes that map onto the filter's
' three-state value: "True" ticked means Checked, "¬" ticked means Unchecked, and neither ticked
' means Indeterminate. The constructor sets the boxes from the current filter value. Each click
' handler writes the new state back into the shared Filter and raises FilterChanged. CompileFilter
' yields a copy only while one box is ticked, so an Indeterminate field produces no filter at all.
Partial Friend Class SearchBooleanField
    Inherits SearchField

    Friend Sub New(ByVal Filter As FastFinderCommons.FilterTypes.FilterBooleanField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        cbTrue.Text = "True"
        cbFalse.Text = "¬"
        ' Indeterminate leaves both boxes unticked, which is the "not restricted" state that
        ' CompileFilter turns into Nothing.
        Select Case Filter.Value
            Case CheckState.Checked
                cbTrue.Checked = True
                cbFalse.Checked = False
            Case CheckState.Indeterminate
                cbTrue.Checked = False
                cbFalse.Checked = False
            Case CheckState.Unchecked
                cbTrue.Checked = False
                cbFalse.Checked = True

        End Select
        AddHandler cbTrue.Click, AddressOf cbTrue_Click
        AddHandler cbFalse.Click, AddressOf cbFalse_Click


    End Sub

    Friend Overrides Function CompileFilter() As FastFinderCommons.FilterTypes.Filter
        ' A ticked box means the stored Value is Checked or Unchecked, so the copy carries a
        ' definite condition.
        If cbTrue.Checked Or cbFalse.Checked Then
            Return Filter.Copy
        Else
            Return Nothing
        End If
    End Function

    Friend Overrides Sub Clear()
        ' Filter and boxes are reset before the change event is raised, so listeners see both in
        ' the same state.
        CType(Filter, FastFinderCommons.FilterTypes.FilterBooleanField).Value = CheckState.Indeterminate
        cbTrue.Checked = False
        cbFalse.Checked = False
        RaiseFilterChanged()
    End Sub

    Private Sub cbTrue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Unticking the other box keeps the pair exclusive, and unticking this box falls back to
        ' Indeterminate rather than to the opposite value.
        If cbTrue.Checked = True Then
            cbFalse.Checked = False
            CType(Filter, FastFinderCommons.FilterTypes.FilterBooleanField).Value = CheckState.Checked
        Else
            CType(Filter, FastFinderCommons.FilterTypes.FilterBooleanField).Value = CheckState.Indeterminate
        End If
        RaiseFilterChanged()
    End Sub
    Private Sub cbFalse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbFalse.Checked = True Then
            cbTrue.Checked = False
            CType(Filter, FastFinderCommons.FilterTypes.FilterBooleanField).Value = CheckState.Unchecked
        Else
            CType(Filter, FastFinderCommons.FilterTypes.FilterBooleanField).Value = CheckState.Indeterminate
        End If
        RaiseFilterChanged()
    End Sub


End Class
