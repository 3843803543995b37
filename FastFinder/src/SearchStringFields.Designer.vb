Partial Class SearchStringFields
    Inherits SearchField

    Protected WithEvents CompareLabel As System.Windows.Forms.LinkLabel
    Protected WithEvents StringValue As FastFinderCommons.AutoCompleteCombobox

    Private Sub InitializeComponent()
        Me.StringValue = New FastFinderCommons.AutoCompleteCombobox
        Me.CompareLabel = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'StringValue
        '
        Me.StringValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StringValue.CaseSensitive = True
        Me.StringValue.doAutoComplete = False
        Me.StringValue.Location = New System.Drawing.Point(0, 37)
        Me.StringValue.Name = "StringValue"
        Me.StringValue.Size = New System.Drawing.Size(240, 21)
        Me.StringValue.Sorted = True
        Me.StringValue.TabIndex = 8
        Me.StringValue.Text = "StringValue"
        '
        'CompareLabel
        '
        Me.CompareLabel.AutoSize = True
        Me.CompareLabel.Location = New System.Drawing.Point(-3, 18)
        Me.CompareLabel.Name = "CompareLabel"
        Me.CompareLabel.Size = New System.Drawing.Size(75, 13)
        Me.CompareLabel.TabIndex = 9
        Me.CompareLabel.TabStop = True
        Me.CompareLabel.Text = "CompareLabel"
        '
        'SearchStringFields
        '
        Me.Controls.Add(Me.CompareLabel)
        Me.Controls.Add(Me.StringValue)
        Me.Name = "SearchStringFields"
        Me.Size = New System.Drawing.Size(240, 67)
        Me.Controls.SetChildIndex(Me.StringValue, 0)
        Me.Controls.SetChildIndex(Me.CompareLabel, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
