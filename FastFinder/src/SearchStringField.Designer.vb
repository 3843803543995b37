Partial Friend Class SearchStringField
    Inherits SearchField

#Region "Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents StringValue As FastFinderCommons.AutoCompleteCombobox

    Protected WithEvents CompareLabel As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StringValue = New FastFinderCommons.AutoCompleteCombobox()
        Me.CompareLabel = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'StringValue
        '
        Me.StringValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StringValue.CaseSensitive = True
        Me.StringValue.Location = New System.Drawing.Point(0, 16)
        Me.StringValue.Name = "StringValue"
        Me.StringValue.Size = New System.Drawing.Size(240, 21)
        Me.StringValue.Sorted = True
        Me.StringValue.TabIndex = 7
        Me.StringValue.Text = "StringValue"
        '
        'CompareLabel
        '
        Me.CompareLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CompareLabel.Location = New System.Drawing.Point(168, 0)
        Me.CompareLabel.Name = "CompareLabel"
        Me.CompareLabel.Size = New System.Drawing.Size(72, 16)
        Me.CompareLabel.TabIndex = 5
        Me.CompareLabel.TabStop = True
        Me.CompareLabel.Text = "LinkLabel1"
        Me.CompareLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SearchStringField
        '
        Me.Controls.Add(Me.CompareLabel)
        Me.Controls.Add(Me.StringValue)
        Me.Name = "SearchStringField"
        Me.Size = New System.Drawing.Size(240, 44)
        Me.Controls.SetChildIndex(Me.StringValue, 0)
        Me.Controls.SetChildIndex(Me.CompareLabel, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
