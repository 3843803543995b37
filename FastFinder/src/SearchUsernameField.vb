' Extends the string filter editor with a checkbox that binds the filter to the current user
' instead of typed text. While the box is checked, the text box and comparison label are disabled,
' and the filter holds the current-user value with an exact comparison. Unchecking puts the typed
' text back as the filter's Value, and Clear unchecks the box as well as emptying the text.
Option Strict On
Imports WeifenLuo.WinFormsUI.Docking
Imports FastFinderCommons
Partial Friend Class SearchUsernameField

    Friend Sub New(ByVal Filter As FilterTypes.FilterStringField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The box starts checked when the filter's stored Value is of the same type as the
        ' current-user value.
        CurrentUser.Checked = FilterTypes.FilterStringField.CurrentUserValue.GetType.IsInstanceOfType(Filter.Value)
        StringValue.doAutoComplete = False
    End Sub

    Private Sub CurrentUser_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CurrentUser.CheckedChanged
        Dim SetOtherUser As Boolean = CurrentUser.Checked
        StringValue.Enabled = Not SetOtherUser
        CompareLabel.Enabled = Not SetOtherUser
        If SetOtherUser Then
            With DirectCast(Me.Filter, FilterTypes.FilterStringField)
                ' The text is set before Value, so the value the filter finally holds is the
                ' current-user object and not the displayed string.
                StringValue.Text = FilterTypes.FilterStringField.CurrentUserValue.FilterValue
                .Value = FilterTypes.FilterStringField.CurrentUserValue
                .Compare = FilterTypes.FilterStringField.CompareType.Exact
                UpdateCompareLabel()
            End With
        Else
            With DirectCast(Me.Filter, FilterTypes.FilterStringField)
                .Value = StringValue.Text
            End With
        End If
        RaiseFilterChanged()
    End Sub

    Friend Overrides Sub Clear()
        StringValue.Text = ""
        CurrentUser.Checked = False
    End Sub

    Private Sub SearchUsernameField_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CurrentUser.Text = Main.trans.late(237, "Momentaner Benutzer")
    End Sub

End Class
