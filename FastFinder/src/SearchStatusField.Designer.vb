<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchStatusField
    Inherits SearchField

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusValue = New System.Windows.Forms.ComboBox
        Me.Button1 = New FastFinderCommons.FlatButton
        Me.SuspendLayout()
        '
        'StatusValue
        '
        Me.StatusValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusValue.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.StatusValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StatusValue.ItemHeight = 16
        Me.StatusValue.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "-1"})
        Me.StatusValue.Location = New System.Drawing.Point(32, 16)
        Me.StatusValue.Name = "StatusValue"
        Me.StatusValue.Size = New System.Drawing.Size(208, 22)
        Me.StatusValue.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(0, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 19)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = ">="
        '
        'SearchStatus
        '

        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.StatusValue)
        Me.Name = "SearchStatus"
        Me.Size = New System.Drawing.Size(240, 44)
        Me.Controls.SetChildIndex(Me.StatusValue, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents StatusValue As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As FastFinderCommons.FlatButton
End Class
