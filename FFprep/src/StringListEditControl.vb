''' <summary>
''' A titled list of strings that the user edits: the text box below the list adds a new entry
''' or changes the selected one, Entfernen removes it. With a folder dialog (setup's DirDialog)
''' "..." picks the folder for the text box. Every change raises ItemsChanged.
''' </summary>
Public Class StringListEditControl
    Inherits UserControl

    ''' <summary>
    ''' Raised after Add, Change and Remove, but not when the Items property is set, so loading
    ''' entries does not report a change.
    ''' </summary>
    Public Event ItemsChanged(ByVal Sender As StringListEditControl)

    Private ReadOnly gb As New GroupBox With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Turning IntegralHeight off lets the docked list fill the group box exactly, instead of
    ''' shrinking to whole rows.
    ''' </summary>
    Private ReadOnly lst As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly txt As New TextBox With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Stays hidden unless setup is called with DirDialog set.
    ''' </summary>
    Private ReadOnly btnBrowse As New Button With {.Text = "...", .Width = 28, .Dock = DockStyle.Right, .Visible = False}
    Private ReadOnly btnAdd As New Button With {.Text = "Hinzufügen", .Width = 100}
    Private ReadOnly btnChange As New Button With {.Text = "Ändern", .Width = 100}
    Private ReadOnly btnRemove As New Button With {.Text = "Entfernen", .Width = 100}
    Private trans As FastFinderCommons.Configuration.TranslationClass

    Public Sub New()
        Dim edit As New Panel With {.Dock = DockStyle.Bottom, .Height = 24}
        edit.Controls.Add(txt) : edit.Controls.Add(btnBrowse)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .Width = 110, .FlowDirection = FlowDirection.TopDown}
        buttons.Controls.AddRange({btnAdd, btnChange, btnRemove})
        ' The list is added first, so it is docked last and fills whatever space the bottom edit
        ' panel and the right button column leave.
        gb.Controls.Add(lst) : gb.Controls.Add(edit) : gb.Controls.Add(buttons)
        Controls.Add(gb)
        ' Selecting an entry copies it into the text box, which Change later writes back to the
        ' same index.
        AddHandler lst.SelectedIndexChanged, Sub() If lst.SelectedIndex >= 0 Then txt.Text = CStr(lst.SelectedItem)
        ' Text that is blank after trimming is ignored. Otherwise the untrimmed text is added and
        ' selected, and the selection handler copies it back into the text box.
        AddHandler btnAdd.Click, Sub() If txt.Text.Trim.Length > 0 Then lst.SelectedIndex = lst.Items.Add(txt.Text) : RaiseEvent ItemsChanged(Me)
        AddHandler btnChange.Click, AddressOf ChangeItem
        AddHandler btnRemove.Click, AddressOf RemoveItem
        AddHandler btnBrowse.Click, AddressOf Browse
    End Sub

    ''' <summary>The entries in their order; setting replaces them (Nothing clears).</summary>
    Public Property Items() As ICollection
        Get
            ' Returns a new String array, so changing the result does not change the list.
            Return lst.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray
        End Get
        Set(ByVal value As ICollection)
            lst.Items.Clear()
            If value Is Nothing Then Return
            For Each v As Object In value
                lst.Items.Add(CStr(v))
            Next
        End Set
    End Property

    ''' <summary>Title and texts; DirDialog adds the folder dialog to the edit box.</summary>
    Public Sub setup(ByVal config As FastFinderCommons.Configuration.ConfigClass, ByVal trans As FastFinderCommons.Configuration.TranslationClass, ByVal Title As String, ByVal DirDialog As Boolean)
        ' Kept for Browse, which hands it to the path dialog.
        Me.trans = trans
        gb.Text = Title
        btnAdd.Text = trans.Late(335, "Hinzufügen")
        btnChange.Text = trans.Late(917, "Ändern")
        btnRemove.Text = trans.Late(416, "Entfernen")
        btnBrowse.Visible = DirDialog
    End Sub

    Private Sub ChangeItem(ByVal sender As Object, ByVal e As EventArgs)
        ' Without a selection there is nothing to change. The text is written as it is, even when
        ' blank.
        If lst.SelectedIndex < 0 Then Return
        lst.Items(lst.SelectedIndex) = txt.Text
        RaiseEvent ItemsChanged(Me)
    End Sub

    Private Sub RemoveItem(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer = lst.SelectedIndex
        If i < 0 Then Return
        lst.Items.RemoveAt(i)
        ' Keeps an entry selected at the same place or at the new end. For example, removing index
        ' 2 of three entries selects index 1.
        If lst.Items.Count > 0 Then lst.SelectedIndex = Math.Min(i, lst.Items.Count - 1)
        RaiseEvent ItemsChanged(Me)
    End Sub

    Private Sub Browse(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As String = FastFinderCommons.InputBox.InputPath(trans, gb.Text, True, gb.Text, txt.Text)
        ' When the dialog returns Nothing, the text box keeps its current text.
        If p IsNot Nothing Then txt.Text = p
    End Sub
End Class
