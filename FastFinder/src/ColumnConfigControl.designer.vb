Partial Class ColumnConfigControl
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Private WithEvents lblMappingName As System.Windows.Forms.Label
	Private WithEvents lblHeaderText As System.Windows.Forms.Label
	Private WithEvents lblColWidth As System.Windows.Forms.Label
	Private WithEvents pnlTop As System.Windows.Forms.Panel
	Private WithEvents MappingName As System.Windows.Forms.TextBox
	Private WithEvents UserFriendlyName As System.Windows.Forms.TextBox
	Private WithEvents ColWidth As System.Windows.Forms.NumericUpDown
	Private WithEvents lblCellStyleFormat As System.Windows.Forms.Label
	Private WithEvents CellStyleFormat As System.Windows.Forms.TextBox
	Private WithEvents ResetBtn As System.Windows.Forms.Button
	Private WithEvents BottomPnl As System.Windows.Forms.GroupBox
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lblMappingName = New System.Windows.Forms.Label()
		Me.MappingName = New System.Windows.Forms.TextBox()
		Me.UserFriendlyName = New System.Windows.Forms.TextBox()
		Me.lblHeaderText = New System.Windows.Forms.Label()
		Me.lblColWidth = New System.Windows.Forms.Label()
		Me.ColWidth = New System.Windows.Forms.NumericUpDown()
		Me.pnlTop = New System.Windows.Forms.Panel()
		Me.lblCellStyleFormat = New System.Windows.Forms.Label()
		Me.CellStyleFormat = New System.Windows.Forms.TextBox()
		Me.BottomPnl = New System.Windows.Forms.GroupBox()
		Me.ResetBtn = New System.Windows.Forms.Button()
		CType(Me.ColWidth, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.BottomPnl.SuspendLayout
		Me.SuspendLayout
		'
		'lblMappingName
		'
		Me.lblMappingName.Location = New System.Drawing.Point(6, 16)
		Me.lblMappingName.Name = "lblMappingName"
		Me.lblMappingName.Size = New System.Drawing.Size(120, 20)
		Me.lblMappingName.TabIndex = 6
		Me.lblMappingName.Text = "Name in der Tabelle:"
		Me.lblMappingName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'MappingName
		'
		Me.MappingName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.MappingName.Enabled = false
		Me.MappingName.Location = New System.Drawing.Point(132, 17)
		Me.MappingName.Name = "MappingName"
		Me.MappingName.ReadOnly = true
		Me.MappingName.Size = New System.Drawing.Size(192, 20)
		Me.MappingName.TabIndex = 7
		'
		'UserFriendlyName
		'
		Me.UserFriendlyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.UserFriendlyName.Location = New System.Drawing.Point(132, 42)
		Me.UserFriendlyName.Name = "HeaderText"
		Me.UserFriendlyName.Size = New System.Drawing.Size(192, 20)
		Me.UserFriendlyName.TabIndex = 9
		'
		'lblHeaderText
		'
		Me.lblHeaderText.Location = New System.Drawing.Point(6, 41)
		Me.lblHeaderText.Name = "lblHeaderText"
		Me.lblHeaderText.Size = New System.Drawing.Size(120, 20)
		Me.lblHeaderText.TabIndex = 8
		Me.lblHeaderText.Text = "Angezeigter Name:"
		Me.lblHeaderText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblColWidth
		'
		Me.lblColWidth.Location = New System.Drawing.Point(6, 66)
		Me.lblColWidth.Name = "lblColWidth"
		Me.lblColWidth.Size = New System.Drawing.Size(96, 20)
		Me.lblColWidth.TabIndex = 10
		Me.lblColWidth.Text = "Breite in Pixeln:"
		Me.lblColWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ColWidth
		'
		Me.ColWidth.Increment = New Decimal(New Integer() {5, 0, 0, 0})
		Me.ColWidth.Location = New System.Drawing.Point(132, 68)
		Me.ColWidth.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
		Me.ColWidth.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
		Me.ColWidth.Name = "ColWidth"
		Me.ColWidth.Size = New System.Drawing.Size(64, 20)
		Me.ColWidth.TabIndex = 11
		Me.ColWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
		'
		'pnlTop
		'
		Me.pnlTop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pnlTop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Size = New System.Drawing.Size(330, 190)
		Me.pnlTop.TabIndex = 12
		'
		'lblCellStyleFormat
		'
		Me.lblCellStyleFormat.Location = New System.Drawing.Point(6, 93)
		Me.lblCellStyleFormat.Name = "lblCellStyleFormat"
		Me.lblCellStyleFormat.Size = New System.Drawing.Size(96, 20)
		Me.lblCellStyleFormat.TabIndex = 15
		Me.lblCellStyleFormat.Text = "Ausgabeformat:"
		Me.lblCellStyleFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'CellStyleFormat
		'
		Me.CellStyleFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.CellStyleFormat.Location = New System.Drawing.Point(132, 94)
		Me.CellStyleFormat.Name = "CellStyleFormat"
		Me.CellStyleFormat.Size = New System.Drawing.Size(192, 20)
		Me.CellStyleFormat.TabIndex = 16
		'
		'BottomPnl
		'
		Me.BottomPnl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.BottomPnl.Controls.Add(Me.lblMappingName)
		Me.BottomPnl.Controls.Add(Me.MappingName)
		Me.BottomPnl.Controls.Add(Me.lblHeaderText)
		Me.BottomPnl.Controls.Add(Me.UserFriendlyName)
		Me.BottomPnl.Controls.Add(Me.lblColWidth)
		Me.BottomPnl.Controls.Add(Me.ColWidth)
		Me.BottomPnl.Controls.Add(Me.lblCellStyleFormat)
		Me.BottomPnl.Controls.Add(Me.CellStyleFormat)
		Me.BottomPnl.Location = New System.Drawing.Point(0, 206)
		Me.BottomPnl.Name = "BottomPnl"
		Me.BottomPnl.Size = New System.Drawing.Size(330, 132)
		Me.BottomPnl.TabIndex = 18
		Me.BottomPnl.TabStop = false
		Me.BottomPnl.Text = "Spalteneigenschaften"
		'
		'ResetBtn
		'
		Me.ResetBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ResetBtn.AutoSize = true
		Me.ResetBtn.Location = New System.Drawing.Point(242, 344)
		Me.ResetBtn.Name = "ResetBtn"
		Me.ResetBtn.Size = New System.Drawing.Size(82, 23)
		Me.ResetBtn.TabIndex = 19
		Me.ResetBtn.Text = "Zurücksetzen"
		'
		'ColumnConfigControl
		'
		Me.Controls.Add(Me.pnlTop)
		Me.Controls.Add(Me.BottomPnl)
		Me.Controls.Add(Me.ResetBtn)
		Me.Name = "ColumnConfigControl"
		Me.Size = New System.Drawing.Size(330, 376)
		CType(Me.ColWidth,System.ComponentModel.ISupportInitialize).EndInit
		Me.BottomPnl.ResumeLayout(false)
		Me.BottomPnl.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub
End Class
