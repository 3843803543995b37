' Lets the user choose a delete permission with three radio buttons and shows a status value
' through StatusLabel2. Permission maps the buttons to and from DeletePermission, and DuringSet
' keeps its setter from raising PermissionChanged, so only clicks reach listeners.
Option Explicit On 

Public Class AnwenderStatusPerm

    Public Event PermissionChanged(ByVal Sender As AnwenderStatusPerm)

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

    End Sub


    Property Status() As Integer
        Get
            ' Passes straight through to StatusLabel2, so no value is stored here.
            Return StatusLabel2.Status
        End Get
        Set(ByVal Value As Integer)
            StatusLabel2.Status = Value
        End Set
    End Property


    ''' <summary>
    ''' True only while the Permission setter runs, which keeps the CheckedChanged handlers silent.
    ''' </summary>
    Dim DuringSet As Boolean = False

    Property Permission() As FastFinderCommons.Configuration.DeletePermission
        Get
            If RadioButton2.Checked Then
                Return FastFinderCommons.Configuration.DeletePermission.User
            ElseIf RadioButton3.Checked Then
                Return FastFinderCommons.Configuration.DeletePermission.Admin
            Else
                ' Reached for RadioButton1 and also when no button is checked.
                Return FastFinderCommons.Configuration.DeletePermission.Disabled
            End If
        End Get
        Set(ByVal Value As FastFinderCommons.Configuration.DeletePermission)
            DuringSet = True
            Select Case Value
                Case FastFinderCommons.Configuration.DeletePermission.User
                    RadioButton2.Checked = True
                Case FastFinderCommons.Configuration.DeletePermission.Admin
                    RadioButton3.Checked = True
                ' Any value other than User or Admin selects RadioButton1, so it reads back as
                ' Disabled.
                Case Else
                    RadioButton1.Checked = True
            End Select
            DuringSet = False
        End Set
    End Property

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' A switch fires CheckedChanged on both the old and the new button, so one change can
        ' raise PermissionChanged twice.
        If DuringSet Then Exit Sub
        RaiseEvent PermissionChanged(Me)
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If DuringSet Then Exit Sub
        RaiseEvent PermissionChanged(Me)
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If DuringSet Then Exit Sub
        RaiseEvent PermissionChanged(Me)
    End Sub
End Class
