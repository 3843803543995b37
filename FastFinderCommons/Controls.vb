Imports System.Globalization

''' <summary>A button with a flat look.</summary>
Public Class FlatButton
    Inherits Button
    Public Sub New()
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0
    End Sub
End Class

''' <summary>A panel with a 3-D border.</summary>
Public Class RaisedPanel
    Inherits Panel
    Private _style As Border3DStyle = Border3DStyle.Raised

    Public Property Border3DStyle() As Border3DStyle
        Get
            Return _style
        End Get
        Set(ByVal value As Border3DStyle)
            _style = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, _style)
    End Sub
End Class

''' <summary>A picture box that shows its image whole, keeping its proportions.</summary>
Public Class AspectPictureBox
    Inherits PictureBox
    Public Sub New()
        SizeMode = PictureBoxSizeMode.Zoom
    End Sub
End Class

''' <summary>
''' A combo box that completes the typed text with the first item beginning with it; the completed
''' part stays selected, so typing on replaces it.
''' </summary>
Public Class AutoCompleteCombobox
    Inherits ComboBox
    Public Property CaseSensitive As Boolean
    Public Property doAutoComplete As Boolean = True
    Private _erasing As Boolean

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        _erasing = e.KeyCode = Keys.Back OrElse e.KeyCode = Keys.Delete
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnTextUpdate(ByVal e As EventArgs)
        MyBase.OnTextUpdate(e)
        If Not doAutoComplete OrElse _erasing OrElse DropDownStyle = ComboBoxStyle.DropDownList Then Return
        Dim typed As String = Text
        If typed.Length = 0 Then Return
        Dim cmp As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.CurrentCultureIgnoreCase)
        For Each it As Object In Items
            Dim s As String = GetItemText(it)
            If s.Length > typed.Length AndAlso s.StartsWith(typed, cmp) Then
                Text = typed & s.Substring(typed.Length)
                SelectionStart = typed.Length
                SelectionLength = s.Length - typed.Length
                Return
            End If
        Next
    End Sub
End Class

''' <summary>
''' Shows a document status: its icon (ImageList index = status 0..5, 7 for any other) and, with
''' UseDescription, the status name of the settings, TextDistance pixels right of the icon.
''' </summary>
Public Class StatusLabel
    Inherits Label
    Private _status As Integer
    Private _useDescription As Boolean
    Private _distance As Integer
    Private _config As Configuration.ConfigClass

    ''' <summary>The settings the status names come from; setting it renews the text.</summary>
    Public Property Config As Configuration.ConfigClass
        Get
            Return _config
        End Get
        Set(ByVal value As Configuration.ConfigClass)
            _config = value
            Status = _status
        End Set
    End Property

    Public Property Status() As Integer
        Get
            Return _status
        End Get
        Set(ByVal value As Integer)
            _status = value
            ImageIndex = If(value >= 0 AndAlso value <= 5, value, 7)
            ' Without UseDescription the text shows the name and number, clear of the icon.
            Text = "       " & Description & " (" & value & ")"
            Invalidate()
        End Set
    End Property

    Public Property UseDescription() As Boolean
        Get
            Return _useDescription
        End Get
        Set(ByVal value As Boolean)
            _useDescription = value
            Invalidate()
        End Set
    End Property

    Public Property TextDistance() As Integer
        Get
            Return _distance
        End Get
        Set(ByVal value As Integer)
            _distance = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Name of the status: the setting Status_0..Status_5, "Unbekannt" for others.</summary>
    Public ReadOnly Property Description() As String
        Get
            Dim Items As Configuration.ConfigItem() = {Configuration.ConfigItem.Status_0, Configuration.ConfigItem.Status_1, Configuration.ConfigItem.Status_2, Configuration.ConfigItem.Status_3, Configuration.ConfigItem.Status_4, Configuration.ConfigItem.Status_5}
            If _status < 0 OrElse _status > 5 Then Return "Unbekannt"
            If Config IsNot Nothing Then Return Config.AsString(Items(_status))
            Return {"Verfügbar", "In Arbeit", "Wird geprüft", "Freigegeben", "Festgeschrieben", "Ungültig"}(_status)
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Not _useDescription Then
            MyBase.OnPaint(e)
            Return
        End If
        Dim x As Integer = 0
        If ImageList IsNot Nothing AndAlso ImageIndex >= 0 AndAlso ImageIndex < ImageList.Images.Count Then
            Dim img As Image = ImageList.Images(ImageIndex)
            e.Graphics.DrawImage(img, 0, (Height - img.Height) \ 2)
            x = img.Width
        End If
        Dim r As New Rectangle(x + _distance, 0, Math.Max(0, Width - x - _distance), Height)
        TextRenderer.DrawText(e.Graphics, Description, Font, r, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
    End Sub
End Class

''' <summary>
''' Two lists, the chosen items (left) and the available ones (right), with buttons that move the
''' selected item between them and, in an unsorted mover, up and down in the chosen list. Items are
''' any objects, shown by ToString or by a given name.
''' </summary>
Public Class ListBoxMover
    Inherits UserControl

    Public Delegate Sub UpdateEditBoxesEventHandler(ByVal item As Object)
    ''' <summary>The selected item changed (Nothing when none is selected).</summary>
    Public Event UpdateEditBoxes As UpdateEditBoxesEventHandler
    ''' <summary>Items were moved between or within the lists.</summary>
    Public Event ConfigChanged()

    Private Class Entry
        Public Name As String
        Public Item As Object
        Public Overrides Function ToString() As String
            Return If(Name, If(Item Is Nothing, "", Item.ToString))
        End Function
    End Class

    Private ReadOnly lblVisible As New Label With {.Dock = DockStyle.Top, .Height = 18}
    Private ReadOnly lblHidden As New Label With {.Dock = DockStyle.Top, .Height = 18}
    Private ReadOnly lstVisible As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly lstHidden As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly btnShow As New Button With {.Text = "<", .Width = 32}
    Private ReadOnly btnHide As New Button With {.Text = ">", .Width = 32}
    Private ReadOnly btnUp As New Button With {.Text = "▲", .Width = 32}
    Private ReadOnly btnDown As New Button With {.Text = "▼", .Width = 32}
    Private _selecting As Boolean

    Public Sub New()
        Me.New(Nothing, 0, 0, False)
    End Sub

    ''' <summary>Titles are the texts TitleVisibleId and TitleHiddenId; Sorted keeps both lists in alphabetical order.</summary>
    Public Sub New(ByVal trans As Configuration.TranslationClass, ByVal TitleVisibleId As Integer, ByVal TitleHiddenId As Integer, ByVal Sorted As Boolean)
        Dock = DockStyle.Fill
        lstVisible.Sorted = Sorted
        lstHidden.Sorted = Sorted
        btnUp.Visible = Not Sorted
        btnDown.Visible = Not Sorted
        Dim left As New Panel With {.Dock = DockStyle.Fill}
        left.Controls.Add(lstVisible) : left.Controls.Add(lblVisible)
        Dim right As New Panel With {.Dock = DockStyle.Fill}
        right.Controls.Add(lstHidden) : right.Controls.Add(lblHidden)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(0, 24, 0, 0)}
        buttons.Controls.AddRange({btnShow, btnHide, btnUp, btnDown})
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 44))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.Controls.Add(left, 0, 0) : grid.Controls.Add(buttons, 1, 0) : grid.Controls.Add(right, 2, 0)
        Controls.Add(grid)
        If trans IsNot Nothing Then
            lblVisible.Text = trans.Late(TitleVisibleId, "Ausgewählt")
            lblHidden.Text = trans.Late(TitleHiddenId, "Verfügbar")
        End If
        AddHandler btnShow.Click, Sub() MoveItem(lstHidden, lstVisible)
        AddHandler btnHide.Click, Sub() MoveItem(lstVisible, lstHidden)
        AddHandler lstHidden.DoubleClick, Sub() MoveItem(lstHidden, lstVisible)
        AddHandler lstVisible.DoubleClick, Sub() MoveItem(lstVisible, lstHidden)
        AddHandler btnUp.Click, Sub() Shift(-1)
        AddHandler btnDown.Click, Sub() Shift(1)
        AddHandler lstVisible.SelectedIndexChanged, AddressOf Selected
        AddHandler lstHidden.SelectedIndexChanged, AddressOf Selected
    End Sub

    ''' <summary>Titles for a mover made with New().</summary>
    Public Sub init(ByVal trans As Configuration.TranslationClass)
        lblVisible.Text = trans.Late(228, "Angezeigt")
        lblHidden.Text = trans.Late(229, "Ausgeblendet")
    End Sub

    Public Sub Add(ByVal Item As Object, ByVal Visible As Boolean)
        Add(Nothing, Item, Visible)
    End Sub

    Public Sub Add(ByVal DisplayName As String, ByVal Item As Object, ByVal Visible As Boolean)
        Dim l As ListBox = If(Visible, lstVisible, lstHidden)
        l.Items.Add(New Entry With {.Name = DisplayName, .Item = Item})
    End Sub

    Public Sub Clear()
        lstVisible.Items.Clear()
        lstHidden.Items.Clear()
    End Sub

    Public Sub ClearAvailable()
        lstHidden.Items.Clear()
    End Sub

    Public Function Count() As Integer
        Return lstVisible.Items.Count + lstHidden.Items.Count
    End Function

    ''' <summary>Selects item i of the chosen list.</summary>
    Public Sub SelectIndex(ByVal i As Integer)
        If i >= 0 AndAlso i < lstVisible.Items.Count Then lstVisible.SelectedIndex = i
    End Sub

    Public Function getVisible() As IEnumerable
        Return (From e As Entry In lstVisible.Items Select e.Item).ToList
    End Function

    Public Function getHidden() As IEnumerable
        Return (From e As Entry In lstHidden.Items Select e.Item).ToList
    End Function

    Public Function getSelectedItem() As Object
        Dim e As Entry = CType(If(lstVisible.SelectedItem, lstHidden.SelectedItem), Entry)
        Return If(e Is Nothing, Nothing, e.Item)
    End Function

    Private Sub Selected(ByVal sender As Object, ByVal e As EventArgs)
        If _selecting Then Return
        _selecting = True
        Try
            ' Only one list has a selection at a time.
            Dim other As ListBox = If(sender Is lstVisible, lstHidden, lstVisible)
            If CType(sender, ListBox).SelectedIndex >= 0 Then other.ClearSelected()
        Finally
            _selecting = False
        End Try
        RaiseEvent UpdateEditBoxes(getSelectedItem())
    End Sub

    Private Sub MoveItem(ByVal src As ListBox, ByVal dst As ListBox)
        Dim e As Object = src.SelectedItem
        If e Is Nothing Then Return
        Dim i As Integer = src.SelectedIndex
        src.Items.Remove(e)
        If src.Items.Count > 0 Then src.SelectedIndex = Math.Min(i, src.Items.Count - 1)
        dst.SelectedIndex = dst.Items.Add(e)
        RaiseEvent ConfigChanged()
    End Sub

    Private Sub Shift(ByVal d As Integer)
        Dim i As Integer = lstVisible.SelectedIndex
        If i < 0 OrElse i + d < 0 OrElse i + d >= lstVisible.Items.Count Then Return
        Dim e As Object = lstVisible.Items(i)
        lstVisible.Items.RemoveAt(i)
        lstVisible.Items.Insert(i + d, e)
        lstVisible.SelectedIndex = i + d
        RaiseEvent ConfigChanged()
    End Sub
End Class

''' <summary>Image column of a field that has icons (Images.ImageLists): a cell shows the icon of its value.</summary>
Public Class DataGridViewMyImageColumn
    Inherits DataGridViewImageColumn
    Public Property FieldID As DLM.FieldIDs

    Public Sub New()
        ImageLayout = DataGridViewImageCellLayout.Zoom
    End Sub

    ''' <summary>The icon whose key is the value (also lower case), else the one at the value as index; Nothing if none.</summary>
    Public Function getFormattedValue(ByVal s As String) As Object
        Dim l As ImageList = Nothing
        If Not Configuration.imgs.ImageLists.TryGetValue(FieldID, l) OrElse s Is Nothing Then Return Nothing
        Dim i As Integer = l.Images.IndexOfKey(s)
        If i < 0 Then i = l.Images.IndexOfKey(s.ToLower)
        If i < 0 AndAlso Not Integer.TryParse(s, i) Then Return Nothing
        If i < 0 OrElse i >= l.Images.Count Then Return Nothing
        Return l.Images(i)
    End Function

    Public Overrides Function Clone() As Object
        Dim c As DataGridViewMyImageColumn = CType(MyBase.Clone(), DataGridViewMyImageColumn)
        c.FieldID = FieldID
        Return c
    End Function
End Class

''' <summary>Text column whose cells show values in the column's format.</summary>
Public Class DataGridViewMyTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    ''' <summary>The value in DefaultCellStyle.Format (numbers, dates, Yes/No texts of bits); other values as they are.</summary>
    Public Function getFormattedValue(ByVal s As String) As Object
        Dim f As String = DefaultCellStyle.Format
        If String.IsNullOrEmpty(f) OrElse String.IsNullOrEmpty(s) Then Return s
        Dim p As IFormatProvider = If(DefaultCellStyle.FormatProvider, CultureInfo.CurrentCulture)
        Dim d As Double, t As Date, b As Boolean
        If Boolean.TryParse(s, b) Then Return String.Format(New BoolFormatProvider, "{0:" & f & "}", b)
        If Double.TryParse(s, d) Then Return d.ToString(f, p)
        If Date.TryParse(s, t) Then Return t.ToString(f, p)
        Return s
    End Function
End Class

''' <summary>
''' Formats Booleans: format "X/Y" gives X for True and Y for False, an empty format the texts given
''' to the constructor. Other values are formatted as usual.
''' </summary>
Public Class BoolFormatProvider
    Implements IFormatProvider, ICustomFormatter
    Private ReadOnly _true As String, _false As String

    Public Sub New()
        Me.New("Wahr", "Falsch")
    End Sub

    Public Sub New(ByVal TrueText As String, ByVal FalseText As String)
        _true = TrueText
        _false = FalseText
    End Sub

    Public Function GetFormat(ByVal formatType As Type) As Object Implements IFormatProvider.GetFormat
        Return If(formatType Is GetType(ICustomFormatter), Me, Nothing)
    End Function

    Public Function Format(ByVal fmt As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format
        If TypeOf arg Is Boolean Then
            Dim b As Boolean = CBool(arg)
            If Not String.IsNullOrEmpty(fmt) AndAlso fmt.Contains("/") Then
                Dim p As String() = fmt.Split("/"c)
                Return If(b, p(0), p(1))
            End If
            Return If(b, _true, _false)
        End If
        If TypeOf arg Is IFormattable Then Return CType(arg, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
        Return If(arg Is Nothing, "", arg.ToString)
    End Function
End Class
