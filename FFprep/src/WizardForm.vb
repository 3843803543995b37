' Runs a modal wizard whose steps are the pages of PagesControl, with Previous, Next and Cancel
' buttons below them. Execute stores the translator, checks that FirstPage and LastPage belong to
' PagesControl, shows FirstPage and opens the dialog. Every page change goes through the
' CurrentPage setter, which updates the buttons, raises PreparePage and PageActive, and records
' the page in _SelectedTab. Any selection that did not come through that setter is undone, so
' users move between pages only with the buttons. Subclasses react to the protected events and may
' override GetNextPage and GetPreviousPage to change the page order.
Partial Public Class WizardForm

#Region " Control designing "

    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint
        Dim p As Panel = CType(sender, Panel)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, p.Width, 2), Border3DStyle.Etched)
    End Sub

    Private Sub Panel3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.Resize
        ' Repaints the panel after a resize so the line is redrawn at the new width.
        CType(sender, Panel).Invalidate()
    End Sub

#End Region

#Region " Cancel and Choice of the pages "

    Private _CancelPressed As Boolean = False

    Public ReadOnly Property CancelPressed() As Boolean
        Get
            Return _CancelPressed
        End Get
    End Property

    Private sFirstPage As TabPage

    Public Property FirstPage() As TabPage
        Get
            Return sFirstPage
        End Get
        Set(ByVal Value As TabPage)
            sFirstPage = Value
        End Set
    End Property

    Private sLastPage As TabPage

    Public Property LastPage() As TabPage
        Get
            Return sLastPage
        End Get
        Set(ByVal Value As TabPage)
            sLastPage = Value
        End Set
    End Property

    Private _SelectedTab As TabPage = Nothing
    ''' <summary>
    ''' The getter ignores IsForward. The setter assigns _SelectedTab first so the
    ''' SelectedIndexChanged handler accepts the change at the SelectedTab assignment. PreparePage
    ''' runs before the page is shown and PageActive after it.
    ''' </summary>
    Protected Property CurrentPage(Optional ByVal IsForward As Boolean = True) As TabPage
        Get
            Return PagesControl.SelectedTab
        End Get
        Set(ByVal Value As TabPage)
            _SelectedTab = Value

            CanGoNext = Value IsNot LastPage
            CanGoPrevious = Value IsNot FirstPage

            RaiseEvent PreparePage(Me, Value, IsForward)

            If Value Is LastPage Then
                ' On the last page the cancel button becomes the finish button and closes the
                ' dialog with OK, which makes Execute return True.
                ButtonCancel.Text = trans.Late(581, "Fertig")
                ButtonCancel.DialogResult = DialogResult.OK
            Else
                ButtonCancel.Text = trans.Late(192, "Abbrechen")
                ButtonCancel.DialogResult = DialogResult.Cancel
            End If

            PagesControl.SelectedTab = Value

            RaiseEvent PageActive(Me, Value)

        End Set
    End Property

    ''' <summary>
    ''' Assigned by Execute and read by the CurrentPage setter for button captions, so Execute must
    ''' run before any page change.
    ''' </summary>
    Dim trans As FastFinderCommons.Configuration.TranslationClass
    Protected Overridable Function Execute(ByVal trans As FastFinderCommons.Configuration.TranslationClass) As Boolean
        Me.trans = trans
        ButtonCancel.Text = trans.Late(192, "Abbrechen")
        ButtonNext.Text = trans.Late(516, "Weiter >")
        ButtonPrevious.Text = trans.Late(562, "< Zurück")
        ' Returns False without showing the dialog when no first page is set.
        If FirstPage Is Nothing Then Return False
        If Not PagesControl.TabPages.Contains(FirstPage) Then Throw New ArgumentOutOfRangeException("")
        If Not PagesControl.TabPages.Contains(LastPage) Then Throw New ArgumentOutOfRangeException("")
        CurrentPage() = FirstPage
        ' Any close other than OK, including the cancel button, returns False.
        Return ShowDialog() = DialogResult.OK
    End Function

#End Region

#Region " Request Events "

    ''' <summary>
    ''' Cancel is ByRef so a FinishPage handler can set it to True and keep the user on the current
    ''' page.
    ''' </summary>
    Protected Delegate Sub FinishPageEventHandler(ByVal Sender As Object, ByVal Page As TabPage, ByRef Cancel As Boolean)

    Protected Event PreparePage(ByVal Sender As Object, ByVal Page As TabPage, ByVal IsForward As Boolean)
    Protected Event PageActive(ByVal Sender As Object, ByVal Page As TabPage)
    Protected Event FinishPage As FinishPageEventHandler

#End Region

#Region " Buttons Selecting "

    Protected Property CanGoNext() As Boolean
        Get
            Return ButtonNext.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ButtonNext.Enabled = Value
        End Set
    End Property

    Protected Property CanGoPrevious() As Boolean
        Get
            Return ButtonPrevious.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Previous stays disabled on the first page even when True is assigned.
            ButtonPrevious.Enabled = Value AndAlso _SelectedTab IsNot FirstPage
        End Set
    End Property

#End Region

#Region " Buttons Clicking "

    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click

        If CanGoNext Then
            Dim cancel As Boolean = False
            ' Handlers see the page being left before the next page is chosen.
            RaiseEvent FinishPage(Me, CurrentPage, cancel)
            If Not cancel Then
                CurrentPage() = GetNextPage()
            End If
        End If

    End Sub

    Private Sub ButtonPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrevious.Click

        If CanGoPrevious Then
            CurrentPage(IsForward:=False) = GetPreviousPage()
        End If

    End Sub

#End Region

#Region " Moving to the Next Page "

    Protected Overridable Function GetNextPage() As TabPage

        ' Steps one position past the current page's TabIndex in TabPages. Subclasses override
        ' this to skip or branch pages.
        Return PagesControl.TabPages(CurrentPage.TabIndex + 1)

    End Function

    Protected Overridable Function GetPreviousPage() As Control

        Return PagesControl.TabPages(CurrentPage.TabIndex - 1)

    End Function

#End Region

#Region " PagesControl Resizing "

    Private Sub PanelPages_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles PanelPages.Layout

        ' Count acts as a Boolean here, so the sizing runs only at run time and only when page 0
        ' exists to measure.
        If Not DesignMode AndAlso PagesControl.TabPages.Count Then
            Dim t As TabPage = PagesControl.TabPages(0)
            PagesControl.Left = -t.Left
            PagesControl.Top = -t.Top
            ' Example: panel 400 wide, tab control 410, page 402 gives 400 + 8 = 408, so the page
            ' is exactly as wide as the panel. The negative Left and Top place the tab strip and
            ' border outside that area.
            PagesControl.Width = PanelPages.Width + (PagesControl.Width - t.Width)
            PagesControl.Height = PanelPages.Height + (PagesControl.Height - t.Height)
        End If

    End Sub

#End Region

#Region " Keyboard "

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If ActiveControl Is PagesControl OrElse PagesControl.Contains(ActiveControl) Then

            ' Matches any key whose code holds both the LButton and Back bits together with
            ' Control, such as Ctrl+Tab (Tab is 9 = 1 + 8), while focus is in the tab control.
            If (keyData And (Keys.LButton Or Keys.Back Or Keys.Control)) = (Keys.LButton Or Keys.Back Or Keys.Control) Then
                Return True ' TabPage may not control the form
            End If

        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

#End Region

#Region " PagesControl Show Up "

    Private Sub PagesControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PagesControl.SelectedIndexChanged
        If PagesControl.SelectedTab Is _SelectedTab Then
            If PagesControl.SelectedIndex >= 0 AndAlso PagesControl.SelectedIndex < PagesControl.TabPages.Count Then
                LabelToolTip.Text = PagesControl.TabPages(PagesControl.SelectedIndex).ToolTipText
            Else
                ' Shown when no valid page is selected.
                LabelToolTip.Text = "Bestimmen Sie diesen Text über den ToolTipText der jeweiligen Seite."
            End If
        Else
            ' Reverts a selection made by clicking a tab or by the keyboard.
            PagesControl.SelectedTab = _SelectedTab
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Fills the label before the form appears, because selecting a page that is already
        ' selected raises no SelectedIndexChanged event.
        PagesControl_SelectedIndexChanged(PagesControl, EventArgs.Empty)
        MyBase.OnLoad(e)
    End Sub

#End Region

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Set on every click of this button, including when it acts as the finish button on the
        ' last page.
        _CancelPressed = True
    End Sub

End Class
