Partial Public Class SearchDate
	Inherits FastFinder.SearchField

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

	Private WithEvents rbUnknown As System.Windows.Forms.RadioButton
	Private WithEvents rbRelative As System.Windows.Forms.RadioButton
	Private WithEvents RelativePeriod As System.Windows.Forms.ComboBox
	Private WithEvents rbAbsolute As System.Windows.Forms.RadioButton
	Private WithEvents lblStart As System.Windows.Forms.Label
	Private WithEvents StartDate As System.Windows.Forms.DateTimePicker
	Private WithEvents EndDate As System.Windows.Forms.DateTimePicker
	Private WithEvents lblEnd As System.Windows.Forms.Label
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rbUnknown = New System.Windows.Forms.RadioButton
        Me.rbRelative = New System.Windows.Forms.RadioButton
        Me.RelativePeriod = New System.Windows.Forms.ComboBox
        Me.rbAbsolute = New System.Windows.Forms.RadioButton
        Me.lblStart = New System.Windows.Forms.Label
        Me.StartDate = New System.Windows.Forms.DateTimePicker
        Me.EndDate = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'rbUnknown
        '
        Me.rbUnknown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbUnknown.Location = New System.Drawing.Point(0, 16)
        Me.rbUnknown.Name = "rbUnknown"
        Me.rbUnknown.Size = New System.Drawing.Size(240, 24)
        Me.rbUnknown.TabIndex = 2
        Me.rbUnknown.Text = "Unbekannt"
        '
        'rbRelative
        '
        Me.rbRelative.Location = New System.Drawing.Point(0, 40)
        Me.rbRelative.Name = "rbRelative"
        Me.rbRelative.Size = New System.Drawing.Size(16, 24)
        Me.rbRelative.TabIndex = 3
        '
        'RelativePeriod
        '
        Me.RelativePeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RelativePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RelativePeriod.Location = New System.Drawing.Point(16, 40)
        Me.RelativePeriod.Name = "RelativePeriod"
        Me.RelativePeriod.Size = New System.Drawing.Size(224, 21)
        Me.RelativePeriod.TabIndex = 4
        '
        'rbAbsolute
        '
        Me.rbAbsolute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbAbsolute.Location = New System.Drawing.Point(0, 64)
        Me.rbAbsolute.Name = "rbAbsolute"
        Me.rbAbsolute.Size = New System.Drawing.Size(240, 24)
        Me.rbAbsolute.TabIndex = 5
        Me.rbAbsolute.Text = "Absoluter Zeitraum"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(24, 92)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(40, 16)
        Me.lblStart.TabIndex = 6
        Me.lblStart.Text = "von:"
        '
        'StartDate
        '
        Me.StartDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.StartDate.Location = New System.Drawing.Point(64, 88)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(176, 20)
        Me.StartDate.TabIndex = 7
        '
        'EndDate
        '
        Me.EndDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDate.Location = New System.Drawing.Point(64, 112)
        Me.EndDate.Name = "EndDate"
        Me.EndDate.ShowCheckBox = True
        Me.EndDate.Size = New System.Drawing.Size(176, 20)
        Me.EndDate.TabIndex = 9
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(24, 116)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(40, 16)
        Me.lblEnd.TabIndex = 8
        Me.lblEnd.Text = "bis:"
        '
        'SearchDate
        '
        Me.Controls.Add(Me.EndDate)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.StartDate)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.rbAbsolute)
        Me.Controls.Add(Me.RelativePeriod)
        Me.Controls.Add(Me.rbRelative)
        Me.Controls.Add(Me.rbUnknown)
        Me.Name = "SearchDate"
        Me.Size = New System.Drawing.Size(240, 144)
        Me.Controls.SetChildIndex(Me.rbUnknown, 0)
        Me.Controls.SetChildIndex(Me.rbRelative, 0)
        Me.Controls.SetChildIndex(Me.RelativePeriod, 0)
        Me.Controls.SetChildIndex(Me.rbAbsolute, 0)
        Me.Controls.SetChildIndex(Me.lblStart, 0)
        Me.Controls.SetChildIndex(Me.StartDate, 0)
        Me.Controls.SetChildIndex(Me.lblEnd, 0)
        Me.Controls.SetChildIndex(Me.EndDate, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
