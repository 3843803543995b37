' Lets the user edit a list of column settings. The Setup property loads ColumnConfig entries into
' a ListBoxMover as wrapper items, split into visible and hidden, and reading Setup back writes
' the edits into those same entries. Selecting an item fills the edit boxes through
' UpdateEditBoxes, and the edit handlers copy changes into the selected wrapper and raise
' ConfigChanged. DefaultConfig keeps a snapshot of default values that the reset button writes
' back before reloading. Every handler except Load is attached in the Load handler, which also
' places the ListBoxMover on pnlTop.
Imports FastFinderCommons

Partial Class ColumnConfigControl
	Friend Event ConfigChanged(ByVal Sender As Object)
	Private ListBoxMover As ListBoxMover

	Friend Sub New()
		MyBase.New
		InitializeComponent()

		ListBoxMover = New FastFinderCommons.ListBoxMover
	End Sub

	''' <summary>
	''' Holds a copy of a column's editable values. Edits change only these fields until ToConfig
	''' writes them back into the wrapped ColumnConfig and returns that object. MappingName is for
	''' display only and is never written back.
	''' </summary>
	Private Class myItem
		'innere Klasse, die die Verwaltung des angezeigten Textes und des Objektes, auf das es sich bezieht, übernimmt
		Public Sub New(ByVal _C As Configuration.ColumnConfig)
			C = _C
			MappingName = FastFinderCommons.DLM.DFN(CInt(C.DBFieldID))
			UserFriendlyName = C.UserFriendlyName
			Width = C.Width
			CellStyleFormat = C.CellStyleFormat
		End Sub

		Function ToConfig() As Configuration.ColumnConfig
			C.UserFriendlyName = UserFriendlyName
			C.Width = Width
			C.CellStyleFormat = CellStyleFormat
			Return C
		End Function
		Public MappingName As String
		Public UserFriendlyName As String
		Public Width As Integer
		Public CellStyleFormat As String
		Private C As Configuration.ColumnConfig
		Public Overrides Function ToString() As String
			Return UserFriendlyName
		End Function
	End Class

#Region "Properties"
	Private SelectedItem As myItem

	'Configinfo wird von außen über die Setup-Property bereitgestellt
	Friend Property Setup() As Configuration.ColumnConfig()
		Get
			' The array is sized from the mover's total count. Visible entries are filled first,
			' then hidden ones, and each entry's Visible flag is set by the list it came from.
			Dim res(ListBoxMover.Count() - 1) As Configuration.ColumnConfig
			Dim resC As Integer = 0

			For Each myIT As myItem In ListBoxMover.getVisible
				res(resC) = myIT.ToConfig
				res(resC).Visible = True
				resC += 1
			Next
			For Each myIT As myItem In ListBoxMover.getHidden
				res(resC) = myIT.ToConfig
				res(resC).Visible = False
				resC += 1
			Next
			Return res
		End Get
		Set(ByVal value As Configuration.ColumnConfig())
			ListBoxMover.Clear()
			ListBoxMover.init(FastFinder.Main.trans)
			For Each c As Configuration.ColumnConfig In value
				' Entries with an empty UserFriendlyName are dropped, so reading Setup back can
				' return fewer entries than were set; for example, three entries with one unnamed
				' give back two.
				If c.UserFriendlyName.Length > 0 AndAlso c.Visible Then
					ListBoxMover.Add(New myItem(c), True)
				ElseIf c.UserFriendlyName.Length > 0 Then
					ListBoxMover.Add(New myItem(c), False)
				End If
			Next
		End Set
	End Property

	Friend WriteOnly Property DefaultConfig As Configuration.ColumnConfig()
		Set(ByVal value As Configuration.ColumnConfig())
			defconfig = value
			defItems = Nothing
			defVisible = Nothing
			If value Is Nothing Then Exit Property
			' Keep the original default values so a reset can restore them after edits.
			ReDim defItems(value.Length - 1)
			ReDim defVisible(value.Length - 1)
			For i As Integer = 0 To value.Length - 1
				' A Nothing entry leaves a Nothing gap in defItems, which the reset skips.
				If value(i) IsNot Nothing Then
					defItems(i) = New myItem(value(i))
					defVisible(i) = value(i).Visible
				End If
			Next
		End Set
	End Property
	Private defconfig As Configuration.ColumnConfig()
	Private defItems As myItem()
	Private defVisible As Boolean()

#End Region

#Region "Helper methodes"

	Private Sub ListBoxMover_ConfigChanged()
		RaiseEvent ConfigChanged(Me)
	End Sub

	Private Sub UpdateEditBoxes(ByVal _SelectedItem As Object)
		' DirectCast passes Nothing through, which leads to the empty, disabled state below; any
		' other object that is not a myItem would throw.
		SelectedItem = DirectCast(_SelectedItem, myItem)

		If SelectedItem Is Nothing Then
			MappingName.Text = ""
			UserFriendlyName.Text = ""
			UserFriendlyName.Enabled = False
			ColWidth.Value = ColWidth.Minimum
			ColWidth.Enabled = False
			CellStyleFormat.Text = ""
		Else
			' SelectedItem is set before the boxes are filled, so the TextChanged and ValueChanged
			' handlers find equal values and raise no ConfigChanged.
			MappingName.Text = SelectedItem.MappingName
			UserFriendlyName.Text = SelectedItem.UserFriendlyName
			UserFriendlyName.Enabled = True
			ColWidth.Value = SelectedItem.Width
			ColWidth.Enabled = True
			CellStyleFormat.Text = SelectedItem.CellStyleFormat
		End If
	End Sub

#End Region

	Private Sub UserFriendlyName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If SelectedItem Is Nothing Then Exit Sub
		' The comparison skips the event when the text was set by UpdateEditBoxes rather than
		' typed.
		If SelectedItem.UserFriendlyName <> UserFriendlyName.Text Then
			SelectedItem.UserFriendlyName = UserFriendlyName.Text
			RaiseEvent ConfigChanged(Me)
		End If
	End Sub

	Private Sub ColWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If SelectedItem Is Nothing Then Exit Sub
		If SelectedItem.Width <> ColWidth.Value Then
			' ColWidth.Value is a Decimal, so it is converted for the Integer field.
			SelectedItem.Width = CInt(ColWidth.Value)
			RaiseEvent ConfigChanged(Me)
		End If
	End Sub

	Private Sub CellStyleFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If SelectedItem Is Nothing Then Exit Sub
		If SelectedItem.CellStyleFormat <> CellStyleFormat.Text Then
			SelectedItem.CellStyleFormat = CellStyleFormat.Text
			RaiseEvent ConfigChanged(Me)
		End If
	End Sub

	Private Sub ResetBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If defItems IsNot Nothing Then
			' Writes each snapshot's default values and its saved visibility back into the default
			' ColumnConfig objects. This undoes edits that an earlier read of Setup may have
			' written into them, before Setup reloads the list from defconfig.
			For i As Integer = 0 To defItems.Length - 1
				If defItems(i) IsNot Nothing Then defItems(i).ToConfig().Visible = defVisible(i)
			Next
		End If
		Setup = defconfig
		RaiseEvent ConfigChanged(Me)
	End Sub

	Private Sub ColumnConfigControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Exits early in the designer, so FastFinder.Main.trans is not touched there.
		If DesignMode Then Exit Sub
		BottomPnl.Text = FastFinder.Main.trans.late(SK.CC_PropBox, "Spalteneigenschaften")
		lblMappingName.Text = FastFinder.Main.trans.late(SK.GL_DBTable, "Name in der Tabelle:")
		lblHeaderText.Text = FastFinder.Main.trans.late(SK.GL_Columntitle, "Angezeigter Name:")
		lblColWidth.Text = FastFinder.Main.trans.late(SK.GL_ColWidth, "Breite in Pixeln:")
		lblCellStyleFormat.Text = FastFinder.Main.trans.late(SK.CC_CellFormat, "Ausgabeformat:")

		ResetBtn.Text = FastFinder.Main.trans.late(SK.CC_ResetBtn, "Auf Voreinstellung für Spaltenanzeige ändern")
		pnlTop.Controls.Add(ListBoxMover)
		AddHandler pnlTop.Layout, AddressOf pnlTop_Layout
		AddHandler CellStyleFormat.TextChanged, AddressOf CellStyleFormat_TextChanged
		AddHandler ResetBtn.Click, AddressOf ResetBtn_Click
		AddHandler ColWidth.ValueChanged, AddressOf ColWidth_ValueChanged
		AddHandler UserFriendlyName.TextChanged, AddressOf UserFriendlyName_TextChanged
		AddHandler ListBoxMover.UpdateEditBoxes, AddressOf UpdateEditBoxes
		AddHandler ListBoxMover.ConfigChanged, AddressOf ListBoxMover_ConfigChanged
		' Called after the handlers are attached, so an UpdateEditBoxes event raised for the first
		' item reaches UpdateEditBoxes.
		ListBoxMover.SelectIndex(0)
	End Sub

	Private Sub pnlTop_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)
		' Gives pnlTop the height left over by every other child; for example, a 400-pixel control
		' with one other child 150 high gives pnlTop 250.
		Dim TopDocked As Integer = 0
		For Each C As System.Windows.Forms.Control In Me.Controls
			If C IsNot pnlTop Then TopDocked += C.Height
		Next
		pnlTop.Height = Me.Height - TopDocked
	End Sub

End Class
