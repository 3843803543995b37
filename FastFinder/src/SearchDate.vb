' A date filter editor offering three options: one that yields no filter, a relative period picked
' from a drop-down, or an absolute start date with an optional end date. The constructor fills the
' drop-down from the period enum and sets the radio buttons and pickers from the given
' FilterDateField. Each control event writes its value into the shared Filter object.
' SomethingChanged then enables the matching controls, copies the active values again and raises
' the change notification. CompileFilter hands out a copy of that filter, or Nothing for the
' no-filter option.
Imports FastFinderCommons.FilterTypes

Public Class SearchDate
	Inherits SearchField

#Region "Array talking"
	''' <summary>
	''' Wraps a period value so the combo box can show its text through the DisplayMember
	''' "Description".
	''' </summary>
	Private Class PeriodItem
		Public P As FastFinderCommons.FilterTypes.FilterDateField.PeriodType
		Public Sub New(ByVal P As FastFinderCommons.FilterTypes.FilterDateField.PeriodType)
			Me.P = P
		End Sub
		Public ReadOnly Property Description() As String
			Get
				Return FilterDateField.PeriodTypeDescription(P)
			End Get
		End Property
	End Class
#End Region

	Sub New(ByVal Filter As FilterDateField, ByVal Removable As Boolean)
		MyBase.New(Filter, Removable)
		InitializeComponent()

		' The list must be filled before its index is used; for ABSOLUTE the returned index is -1
		' because that value is never listed.
		Dim p As Integer = InitPeriods(Filter.Period)
		If (Filter.Period = FilterDateField.PeriodType.ABSOLUTE) Then			 'Absoluter Zeitraum'
			Dim sd As Date = Filter.StartDate
			Dim ed As Date = Filter.EndDate
			rbAbsolute.Checked = True
			StartDate.Value = sd
			' An unset end date leaves the picker unchecked, which InitFromFilter later turns back
			' into Nothing.
			If ed = Nothing Then
				EndDate.Checked = False
			Else
				EndDate.Checked = True
				EndDate.Value = ed
			End If
		Else
			rbRelative.Checked = True
			RelativePeriod.SelectedIndex = p
		End If

		' A row that cannot be removed hides the no-filter option and shifts every control below
		' it up by the gap between the first two radio buttons.
		If (Not Removable) Then
			rbUnknown.Visible = False
			Dim d As Integer = rbRelative.Top - rbUnknown.Top
			rbRelative.Top -= d
			RelativePeriod.Top -= d
			rbAbsolute.Top -= d
			lblStart.Top -= d
			lblEnd.Top -= d
			StartDate.Top -= d
			EndDate.Top -= d
		End If
	End Sub

	Private Function InitPeriods(ByVal SelP As FilterDateField.PeriodType) As Integer
		Dim res As Integer = -1
		RelativePeriod.Items.Clear()
		RelativePeriod.DisplayMember = "Description"
		' Every value except ABSOLUTE is added; res keeps the list index matching SelP, or stays
		' -1 if none matches.
		For Each PT As FilterDateField.PeriodType In [Enum].GetValues(GetType(FilterDateField.PeriodType))
			If (PT <> FilterDateField.PeriodType.ABSOLUTE) Then
				Dim d As Integer = RelativePeriod.Items.Add(New PeriodItem(PT))
				If (PT = SelP) Then res = d
			End If
		Next
		Return res
	End Function

	Private Sub SomethingChanged()
		InitFromFilter()
		RaiseFilterChanged()
	End Sub

	Private Sub InitFromFilter()
		Dim DF As FilterDateField = CType(Filter, FilterDateField)

		Dim Rel As Boolean = rbRelative.Checked()
		RelativePeriod.Enabled() = Rel
		' The period is read from the list only while relative mode is on and an item is selected.
		If Rel And RelativePeriod.SelectedIndex >= 0 Then
			DF.Period = CType(RelativePeriod.SelectedItem, PeriodItem).P
		End If

		Dim Abs As Boolean = rbAbsolute.Checked()
		lblStart.Enabled = Abs
		lblEnd.Enabled = Abs
		StartDate.Enabled = Abs
		EndDate.Enabled = Abs
		If Abs Then
			DF.StartDate = StartDate.Value
			If EndDate.Checked Then
				DF.EndDate = EndDate.Value
			Else
				DF.EndDate = Nothing
			End If
		End If
	End Sub

	Friend Overrides Function CompileFilter() As FastFinderCommons.FilterTypes.Filter
		' Returning a copy keeps later edits in this control from changing a filter already handed
		' out.
		If rbUnknown.Checked Then Return Nothing
		Return Filter.Copy()
	End Function

	Friend Overrides Sub Clear()
		rbUnknown.Checked = True
	End Sub

	Private Sub rbUnknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUnknown.CheckedChanged
		SomethingChanged()
	End Sub

	Private Sub EndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndDate.ValueChanged
		If EndDate.Checked Then
			CType(Filter, FilterDateField).EndDate = EndDate.Value
		Else
			CType(Filter, FilterDateField).EndDate = Nothing
		End If
		SomethingChanged()
	End Sub

	Private Sub rbAbsolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAbsolute.CheckedChanged
		CType(Filter, FilterDateField).Period = FilterDateField.PeriodType.ABSOLUTE
		SomethingChanged()
	End Sub

	Private Sub rbRelative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRelative.CheckedChanged
		If RelativePeriod.SelectedIndex <= 0 Then
			RelativePeriod.SelectedIndex = 0
		Else
			CType(Filter, FilterDateField).Period = CType(RelativePeriod.SelectedItem, PeriodItem).P
			SomethingChanged()
		End If
	End Sub

	Private Sub RelativePeriod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RelativePeriod.SelectedIndexChanged
		' Clearing the items or losing the selection gives index -1, which is ignored here.
		If RelativePeriod.SelectedIndex >= 0 Then
			CType(Filter, FilterDateField).Period = CType(RelativePeriod.SelectedItem, PeriodItem).P
			SomethingChanged()
		End If
	End Sub

	Private Sub StartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartDate.ValueChanged
		CType(Filter, FilterDateField).StartDate = StartDate.Value
		SomethingChanged()
	End Sub
End Class
