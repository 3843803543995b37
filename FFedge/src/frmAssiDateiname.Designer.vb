Partial Friend Class frmAssiDateiname
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAssiDateiname))
        Me.imgButton = New System.Windows.Forms.ImageList(Me.components)
        Me.rbLfdNr = New System.Windows.Forms.RadioButton()
        Me.rbDatum = New System.Windows.Forms.RadioButton()
        Me.rbTime = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbRange = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nFrom = New System.Windows.Forms.NumericUpDown()
        Me.nTo = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.LabelFilename = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrefixText = New System.Windows.Forms.Label()
        Me.Prefix = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.nFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgButton
        '
        Me.imgButton.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgButton.ImageStream = CType(resources.GetObject("imgButton.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgButton.TransparentColor = System.Drawing.Color.Transparent
        '
        'rbLfdNr
        '
        Me.rbLfdNr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLfdNr.Location = New System.Drawing.Point(8, 24)
        Me.rbLfdNr.Name = "rbLfdNr"
        Me.rbLfdNr.Size = New System.Drawing.Size(456, 24)
        Me.rbLfdNr.TabIndex = 10
        Me.rbLfdNr.Text = "über laufende Nummer"
        '
        'rbDatum
        '
        Me.rbDatum.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDatum.Location = New System.Drawing.Point(8, 168)
        Me.rbDatum.Name = "rbDatum"
        Me.rbDatum.Size = New System.Drawing.Size(256, 24)
        Me.rbDatum.TabIndex = 11
        Me.rbDatum.Text = "über Datum und eindeutige 3-stellige Nummer"
        '
        'rbTime
        '
        Me.rbTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbTime.Location = New System.Drawing.Point(8, 192)
        Me.rbTime.Name = "rbTime"
        Me.rbTime.Size = New System.Drawing.Size(256, 24)
        Me.rbTime.TabIndex = 12
        Me.rbTime.Text = "über Datum und Uhrzeit"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 23)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "im Bereich:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbRange
        '
        Me.cbRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRange.Items.AddRange(New Object() {"Benutzerdefiniert", "00.000.000 bis 09.999.999", "10.000.000 bis 19.999.999", "20.000.000 bis 29.999.999", "30.000.000 bis 39.999.999", "40.000.000 bis 49.999.999", "50.000.000 bis 59.999.999", "60.000.000 bis 69.999.999", "70.000.000 bis 79.999.999", "80.000.000 bis 89.999.999", "90.000.000 bis 99.999.999"})
        Me.cbRange.Location = New System.Drawing.Point(144, 80)
        Me.cbRange.MaxDropDownItems = 11
        Me.cbRange.Name = "cbRange"
        Me.cbRange.Size = New System.Drawing.Size(325, 21)
        Me.cbRange.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 23)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "von:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nFrom
        '
        Me.nFrom.Location = New System.Drawing.Point(144, 104)
        Me.nFrom.Maximum = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.nFrom.Name = "nFrom"
        Me.nFrom.Size = New System.Drawing.Size(325, 20)
        Me.nFrom.TabIndex = 16
        Me.nFrom.ThousandsSeparator = True
        '
        'nTo
        '
        Me.nTo.Location = New System.Drawing.Point(144, 128)
        Me.nTo.Maximum = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.nTo.Name = "nTo"
        Me.nTo.Size = New System.Drawing.Size(325, 20)
        Me.nTo.TabIndex = 18
        Me.nTo.ThousandsSeparator = True
        Me.nTo.Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(32, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 23)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "bis:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(8, 217)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Vorschau"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(312, 249)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "OK"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(392, 249)
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 21
        Me.Button3.Text = "Abbrechen"
        '
        'LabelFilename
        '
        Me.LabelFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelFilename.Location = New System.Drawing.Point(88, 217)
        Me.LabelFilename.Name = "LabelFilename"
        Me.LabelFilename.Size = New System.Drawing.Size(384, 23)
        Me.LabelFilename.TabIndex = 22
        Me.LabelFilename.Text = "LabelFilename"
        Me.LabelFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(474, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Suche nach unbenutztem Dateinamen..."
        '
        'PrefixText
        '
        Me.PrefixText.Location = New System.Drawing.Point(40, 48)
        Me.PrefixText.Name = "PrefixText"
        Me.PrefixText.Size = New System.Drawing.Size(100, 22)
        Me.PrefixText.TabIndex = 25
        Me.PrefixText.Text = "Prefix"
        '
        'Prefix
        '
        Me.Prefix.Location = New System.Drawing.Point(144, 48)
        Me.Prefix.Name = "Prefix"
        Me.Prefix.Size = New System.Drawing.Size(325, 21)
        Me.Prefix.Sorted = True
        Me.Prefix.TabIndex = 26
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.ShowAlways = True
        '
        'frmAssiDateiname
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(474, 279)
        Me.Controls.Add(Me.Prefix)
        Me.Controls.Add(Me.PrefixText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelFilename)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.nTo)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.nFrom)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbRange)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.rbTime)
        Me.Controls.Add(Me.rbDatum)
        Me.Controls.Add(Me.rbLfdNr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssiDateiname"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Assistent für Dateiname"
        CType(Me.nFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#Region "Sonstiges"
    Private WithEvents imgButton As System.Windows.Forms.ImageList
    Private WithEvents rbLfdNr As System.Windows.Forms.RadioButton
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents LabelFilename As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents rbDatum As System.Windows.Forms.RadioButton
    Private WithEvents rbTime As System.Windows.Forms.RadioButton
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents nFrom As System.Windows.Forms.NumericUpDown
    Private WithEvents nTo As System.Windows.Forms.NumericUpDown
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents cbRange As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrefixText As System.Windows.Forms.Label
    Private WithEvents Prefix As System.Windows.Forms.ComboBox
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
#End Region

End Class
