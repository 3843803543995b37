' Lets the user build a text value by picking items from a drop-down list, with each pick added
' after a separator. The list is a ListBox that fills a separate Form. A button click shows that
' form below the control, and it hides when the form loses activation. The control's Text and
' TextBox1 are kept equal in both directions. A flag shared by the deactivate, click and mouse-up
' handlers stops a button press from reopening a list it just closed.
Option Compare Binary
Imports System.ComponentModel
Friend Class MultiComboBox
    Private F As Form
    Private L As ListBox
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.DropDownWidth = Me.Width
        F = New Form()
        F.FormBorderStyle = FormBorderStyle.FixedSingle
        F.ShowInTaskbar = False
        F.MinimizeBox = False
        F.MaximizeBox = False
        F.ControlBox = False
        F.StartPosition = FormStartPosition.Manual
        F.BackColor = SystemColors.Window
        AddHandler F.Deactivate, AddressOf DropDownDeactivate
        L = New ListBox
        F.Controls.Add(L)
        L.BorderStyle = BorderStyle.None
        L.Dock = DockStyle.Fill
        AddHandler L.SelectedIndexChanged, AddressOf DropDownItemSelect
    End Sub

    'Inherited Ovveride Text Property
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' The inequality check stops this handler and TextBox1_TextChanged from setting each
        ' other's text in an endless loop.
        If TextBox1.Text <> Text Then
            TextBox1.Text = Text
        End If
        MyBase.OnTextChanged(e)
    End Sub

    'Text changed on TextBox
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text <> Text Then
            Text = TextBox1.Text
        End If
    End Sub

    Public ReadOnly Property Items() As ListBox.ObjectCollection
        Get
            Return L.Items
        End Get
    End Property

    Private sDropDownWidth As Integer
    Public Property DropDownWidth() As Integer
        Get
            Return sDropDownWidth
        End Get
        Set(ByVal value As Integer)
            sDropDownWidth = value
        End Set
    End Property

    Public Property ItemHeight() As Integer
        Get
            Return L.ItemHeight
        End Get
        Set(ByVal value As Integer)
            L.ItemHeight = value
        End Set
    End Property

    Private sMaxDropDownItems As Integer = 8
    Public Property MaxDropDownItems() As Integer
        Get
            Return sMaxDropDownItems
        End Get
        Set(ByVal value As Integer)
            sMaxDropDownItems = value
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If F.Visible OrElse dropDownClosedByButton Then
            F.Hide()
        Else
            F.Width = DropDownWidth
            ' With an ItemHeight of 13 and the default 8 items, the form is 13 * 8 + 2 = 106
            ' pixels high.
            F.Height = ItemHeight * MaxDropDownItems + 2
            ' Right-aligns the list under the control: a 200-wide control and a 150-wide list give
            ' an x offset of 50, which PointToScreen then turns into screen coordinates.
            Dim p As Point = PointToScreen(New Point(Me.Width - F.Width, Me.Height))
            F.Location = p
            L.SelectedIndex = -1
            F.Show()
        End If
    End Sub

    Private dropDownClosedByButton As Boolean

    Private Sub DropDownDeactivate(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dropDownForm As Form = sender
        dropDownForm.Hide()
        ' A press on the drop-down button hides the list here; its click must then leave it closed.
        dropDownClosedByButton = Control.MouseButtons = System.Windows.Forms.MouseButtons.Left AndAlso Button1.RectangleToScreen(Button1.ClientRectangle).Contains(Control.MousePosition)
    End Sub

    Private Sub Button1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp
        ' Clears the flag when the press ends, so the next click opens the list again.
        dropDownClosedByButton = False
    End Sub

    Private sSeparator As String
    Public Property Separator() As String
        Get
            Return sSeparator
        End Get
        Set(ByVal value As String)
            sSeparator = value
        End Set
    End Property

    Private Sub DropDownItemSelect(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim listBox As ListBox = sender
        If listBox.SelectedIndex >= 0 Then
            ' The first pick gets no separator in front; with Text "a" and Separator ",", picking
            ' "b" gives "a,b".
            If Text.Length = 0 Then
                Me.Text = listBox.SelectedItem
            Else
                Me.Text = Text & Separator & CStr(listBox.SelectedItem)
            End If
            ' Clearing the selection lets the same item be picked again; the SelectedIndexChanged
            ' this raises is skipped by the check above.
            L.SelectedIndex = -1
        End If
    End Sub

End Class
