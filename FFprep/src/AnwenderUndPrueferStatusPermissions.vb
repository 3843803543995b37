Imports FastFinderCommons

''' <summary>
''' A user control that shows a status value through StatusLabel2 and offers three radio buttons for
''' a delete permission: delete, disable, or nothing. The Permission property maps between the
''' buttons and the enum. When the code sets Permission, the DuringSet flag suppresses
''' PermissionChanged, so only changes the user makes raise the event. The status images come from
''' the main form's image list when the control loads.
''' </summary>
Public Class AnwenderUndPrueferStatusPermissions
  Inherits System.Windows.Forms.UserControl

  Public Property Status() As Integer
    Get
      Return StatusLabel2.Status
    End Get
    Set(ByVal Value As Integer)
      StatusLabel2.Status = Value
    End Set
  End Property

  Public Property Permission() As Configuration.DeletePermission
    Get
      If RadioButton2.Checked Then Return FastFinderCommons.Configuration.DeletePermission.Delete
      If RadioButton3.Checked Then Return FastFinderCommons.Configuration.DeletePermission.Disable
      ' This is returned when RadioButton1 is checked or when no button is checked.
      Return FastFinderCommons.Configuration.DeletePermission.Nothing
    End Get
    Set(ByVal Value As FastFinderCommons.Configuration.DeletePermission)
      ' Checking one radio button can fire CheckedChanged on several buttons. The flag stays set
      ' until all of them have run, so none of them raise the event.
      DuringSet = True
      Select Case Value
        Case FastFinderCommons.Configuration.DeletePermission.Delete
          RadioButton2.Checked = True
        Case FastFinderCommons.Configuration.DeletePermission.Disable
          RadioButton3.Checked = True
        ' Any other value, including DeletePermission.Nothing, selects RadioButton1.
        Case Else
          RadioButton1.Checked = True
      End Select
      DuringSet = False
    End Set
  End Property

  Dim DuringSet As Boolean = False

  Public Event PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions)

  Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
    ' If the buttons are grouped, a single user switch can raise the event once for the unchecked
    ' button and once for the newly checked one.
    If Not DuringSet Then RaiseEvent PermissionChanged(Me)
  End Sub

  Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
    If Not DuringSet Then RaiseEvent PermissionChanged(Me)
  End Sub

  Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
    If Not DuringSet Then RaiseEvent PermissionChanged(Me)
  End Sub

  Private Sub AnwenderStatusPerm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    StatusLabel2.ImageList = FFPrepMain.imgs.imgsSEStatus
  End Sub
End Class
