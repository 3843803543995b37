Partial Friend Class SearchUsernameField
    Inherits SearchStringField

#Region "Windows Form Designer generated code "

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private components As System.ComponentModel.IContainer
    Private WithEvents CurrentUser As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CurrentUser = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CompareLabel
        '
        Me.CompareLabel.Name = "CompareLabel"
        '
        'StringValue
        '
        Me.StringValue.Name = "StringValue"
        '
        'CurrentUser
        '
        Me.CurrentUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentUser.Location = New System.Drawing.Point(0, 40)
        Me.CurrentUser.Name = "CurrentUser"
        Me.CurrentUser.Size = New System.Drawing.Size(240, 18)
        Me.CurrentUser.TabIndex = 9
        Me.CurrentUser.Text = "Momentaner Benutzer"
        '
        'SearchUsernameField
        '
        Me.Controls.Add(Me.CurrentUser)
        Me.Name = "SearchUsernameField"
        Me.Size = New System.Drawing.Size(240, 64)
        Me.Controls.SetChildIndex(Me.StringValue, 0)
        Me.Controls.SetChildIndex(Me.CompareLabel, 0)
        Me.Controls.SetChildIndex(Me.CurrentUser, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
