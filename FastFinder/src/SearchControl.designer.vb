<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchControl
	Inherits System.Windows.Forms.UserControl

	'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso Not components Is Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchControl))
		Me.LiveDelayTimer = New System.Windows.Forms.Timer(Me.components)
		Me.TopPanel = New System.Windows.Forms.Panel
		Me.ItemsPanel = New System.Windows.Forms.Panel
		Me.FieldsSelectionPanel = New System.Windows.Forms.Panel
		Me.Label4 = New System.Windows.Forms.Label
		Me.cbUserFields = New System.Windows.Forms.ComboBox
		Me.LabelUserFields = New System.Windows.Forms.Label
		Me.cbStandardFields = New System.Windows.Forms.ComboBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.LiveAndFavoritSelectionPanel = New System.Windows.Forms.Panel
		Me.Label5 = New System.Windows.Forms.Label
		Me.FavoritSelector = New System.Windows.Forms.ComboBox
		Me.rbNichtLiveSuchenOderFiltern = New System.Windows.Forms.RadioButton
		Me.rbLiveFilter = New System.Windows.Forms.RadioButton
		Me.rbLiveSearch = New System.Windows.Forms.RadioButton
		Me.Label1 = New System.Windows.Forms.Label
		Me.BackgroundPanel = New System.Windows.Forms.Panel
		Me.BottomPanel = New System.Windows.Forms.Panel
		Me.ClearLabel = New System.Windows.Forms.LinkLabel
		Me.PictureBox2 = New System.Windows.Forms.PictureBox
		Me.SaveLabel = New System.Windows.Forms.LinkLabel
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.ButtonFilter = New System.Windows.Forms.Button
		Me.ButtonSearch = New System.Windows.Forms.Button
		Me.TopPanel.SuspendLayout()
		Me.FieldsSelectionPanel.SuspendLayout()
		Me.LiveAndFavoritSelectionPanel.SuspendLayout()
		Me.BackgroundPanel.SuspendLayout()
		Me.BottomPanel.SuspendLayout()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'LiveDelayTimer
		'
		Me.LiveDelayTimer.Interval = 2000
		'
		'TopPanel
		'
		Me.TopPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TopPanel.Controls.Add(Me.ItemsPanel)
		Me.TopPanel.Controls.Add(Me.FieldsSelectionPanel)
		Me.TopPanel.Controls.Add(Me.LiveAndFavoritSelectionPanel)
		Me.TopPanel.Location = New System.Drawing.Point(8, 8)
		Me.TopPanel.Name = "TopPanel"
		Me.TopPanel.Size = New System.Drawing.Size(267, 355)
		Me.TopPanel.TabIndex = 0
		'
		'ItemsPanel
		'
		Me.ItemsPanel.AutoScroll = True
		Me.ItemsPanel.AutoScrollMargin = New System.Drawing.Size(4, 0)
		Me.ItemsPanel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ItemsPanel.Location = New System.Drawing.Point(0, 160)
		Me.ItemsPanel.Name = "ItemsPanel"
		Me.ItemsPanel.Size = New System.Drawing.Size(267, 195)
		Me.ItemsPanel.TabIndex = 0
		'
		'FieldsSelectionPanel
		'
		Me.FieldsSelectionPanel.Controls.Add(Me.Label4)
		Me.FieldsSelectionPanel.Controls.Add(Me.cbUserFields)
		Me.FieldsSelectionPanel.Controls.Add(Me.LabelUserFields)
		Me.FieldsSelectionPanel.Controls.Add(Me.cbStandardFields)
		Me.FieldsSelectionPanel.Controls.Add(Me.Label2)
		Me.FieldsSelectionPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.FieldsSelectionPanel.Location = New System.Drawing.Point(0, 88)
		Me.FieldsSelectionPanel.Name = "FieldsSelectionPanel"
		Me.FieldsSelectionPanel.Size = New System.Drawing.Size(267, 72)
		Me.FieldsSelectionPanel.TabIndex = 8
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(0, 26)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(64, 16)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "Standard:"
		'
		'cbUserFields
		'
		Me.cbUserFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbUserFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbUserFields.DropDownWidth = 150
		Me.cbUserFields.Location = New System.Drawing.Point(96, 48)
		Me.cbUserFields.MaxDropDownItems = 15
		Me.cbUserFields.Name = "cbUserFields"
		Me.cbUserFields.Size = New System.Drawing.Size(171, 21)
		Me.cbUserFields.Sorted = True
		Me.cbUserFields.TabIndex = 3
		'
		'LabelUserFields
		'
		Me.LabelUserFields.Location = New System.Drawing.Point(0, 50)
		Me.LabelUserFields.Name = "LabelUserFields"
		Me.LabelUserFields.Size = New System.Drawing.Size(96, 16)
		Me.LabelUserFields.TabIndex = 2
		Me.LabelUserFields.Text = "Benutzerdefiniert:"
		'
		'cbStandardFields
		'
		Me.cbStandardFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbStandardFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbStandardFields.DropDownWidth = 150
		Me.cbStandardFields.Location = New System.Drawing.Point(96, 23)
		Me.cbStandardFields.MaxDropDownItems = 15
		Me.cbStandardFields.Name = "cbStandardFields"
		Me.cbStandardFields.Size = New System.Drawing.Size(171, 21)
		Me.cbStandardFields.Sorted = True
		Me.cbStandardFields.TabIndex = 1
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(0, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(288, 16)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Suchkriterien hinzufügen:"
		'
		'LiveAndFavoritSelectionPanel
		'
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.Label5)
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.FavoritSelector)
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.rbNichtLiveSuchenOderFiltern)
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.rbLiveFilter)
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.rbLiveSearch)
		Me.LiveAndFavoritSelectionPanel.Controls.Add(Me.Label1)
		Me.LiveAndFavoritSelectionPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.LiveAndFavoritSelectionPanel.Location = New System.Drawing.Point(0, 0)
		Me.LiveAndFavoritSelectionPanel.Name = "LiveAndFavoritSelectionPanel"
		Me.LiveAndFavoritSelectionPanel.Size = New System.Drawing.Size(267, 88)
		Me.LiveAndFavoritSelectionPanel.TabIndex = 7
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(4, 65)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(64, 13)
		Me.Label5.TabIndex = 6
		Me.Label5.Text = "Favoriten:"
		'
		'FavoritSelector
		'
		Me.FavoritSelector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FavoritSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.FavoritSelector.DropDownWidth = 150
		Me.FavoritSelector.IntegralHeight = False
		Me.FavoritSelector.Location = New System.Drawing.Point(95, 61)
		Me.FavoritSelector.MaxDropDownItems = 15
		Me.FavoritSelector.Name = "FavoritSelector"
		Me.FavoritSelector.Size = New System.Drawing.Size(171, 21)
		Me.FavoritSelector.Sorted = True
		Me.FavoritSelector.TabIndex = 4
		'
		'rbNichtLiveSuchenOderFiltern
		'
		Me.rbNichtLiveSuchenOderFiltern.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbNichtLiveSuchenOderFiltern.Location = New System.Drawing.Point(124, 41)
		Me.rbNichtLiveSuchenOderFiltern.Name = "rbNichtLiveSuchenOderFiltern"
		Me.rbNichtLiveSuchenOderFiltern.Size = New System.Drawing.Size(50, 13)
		Me.rbNichtLiveSuchenOderFiltern.TabIndex = 3
		Me.rbNichtLiveSuchenOderFiltern.TabStop = True
		Me.rbNichtLiveSuchenOderFiltern.Text = "Nein"
		'
		'rbLiveFilter
		'
		Me.rbLiveFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbLiveFilter.Location = New System.Drawing.Point(70, 41)
		Me.rbLiveFilter.Name = "rbLiveFilter"
		Me.rbLiveFilter.Size = New System.Drawing.Size(52, 13)
		Me.rbLiveFilter.TabIndex = 2
		Me.rbLiveFilter.TabStop = True
		Me.rbLiveFilter.Text = "Filtern"
		'
		'rbLiveSearch
		'
		Me.rbLiveSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbLiveSearch.Location = New System.Drawing.Point(8, 41)
		Me.rbLiveSearch.Name = "rbLiveSearch"
		Me.rbLiveSearch.Size = New System.Drawing.Size(64, 13)
		Me.rbLiveSearch.TabIndex = 1
		Me.rbLiveSearch.TabStop = True
		Me.rbLiveSearch.Text = "Suchen"
		'
		'Label1
		'
		Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(267, 36)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Möchten Sie bereits während der Eingabe nach Elementen suchen oder filtern?"
		'
		'BackgroundPanel
		'
		Me.BackgroundPanel.Controls.Add(Me.BottomPanel)
		Me.BackgroundPanel.Controls.Add(Me.TopPanel)
		Me.BackgroundPanel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.BackgroundPanel.ForeColor = System.Drawing.SystemColors.InfoText
		Me.BackgroundPanel.Location = New System.Drawing.Point(0, 0)
		Me.BackgroundPanel.Name = "BackgroundPanel"
		Me.BackgroundPanel.Padding = New System.Windows.Forms.Padding(8)
		Me.BackgroundPanel.Size = New System.Drawing.Size(283, 468)
		Me.BackgroundPanel.TabIndex = 1
		'
		'BottomPanel
		'
		Me.BottomPanel.Controls.Add(Me.ClearLabel)
		Me.BottomPanel.Controls.Add(Me.PictureBox2)
		Me.BottomPanel.Controls.Add(Me.SaveLabel)
		Me.BottomPanel.Controls.Add(Me.PictureBox1)
		Me.BottomPanel.Controls.Add(Me.ButtonFilter)
		Me.BottomPanel.Controls.Add(Me.ButtonSearch)
		Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.BottomPanel.Location = New System.Drawing.Point(8, 372)
		Me.BottomPanel.Name = "BottomPanel"
		Me.BottomPanel.Size = New System.Drawing.Size(267, 88)
		Me.BottomPanel.TabIndex = 16
		'
		'ClearLabel
		'
		Me.ClearLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ClearLabel.Location = New System.Drawing.Point(28, 8)
		Me.ClearLabel.Name = "ClearLabel"
		Me.ClearLabel.Size = New System.Drawing.Size(226, 16)
		Me.ClearLabel.TabIndex = 6
		Me.ClearLabel.TabStop = True
		Me.ClearLabel.Text = "Eingabefelder leeren"
		'
		'PictureBox2
		'
		Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
		Me.PictureBox2.Location = New System.Drawing.Point(8, 8)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
		Me.PictureBox2.TabIndex = 5
		Me.PictureBox2.TabStop = False
		'
		'SaveLabel
		'
		Me.SaveLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SaveLabel.Location = New System.Drawing.Point(28, 32)
		Me.SaveLabel.Name = "SaveLabel"
		Me.SaveLabel.Size = New System.Drawing.Size(226, 16)
		Me.SaveLabel.TabIndex = 7
		Me.SaveLabel.TabStop = True
		Me.SaveLabel.Text = "Diese Auswahl speichern..."
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(8, 32)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
		Me.PictureBox1.TabIndex = 3
		Me.PictureBox1.TabStop = False
		'
		'ButtonFilter
		'
		Me.ButtonFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ButtonFilter.BackColor = System.Drawing.SystemColors.Control
		Me.ButtonFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonFilter.Location = New System.Drawing.Point(96, 64)
		Me.ButtonFilter.Name = "ButtonFilter"
		Me.ButtonFilter.Size = New System.Drawing.Size(88, 23)
		Me.ButtonFilter.TabIndex = 9
		Me.ButtonFilter.Text = "&Filtern"
		Me.ButtonFilter.UseVisualStyleBackColor = True
		'
		'ButtonSearch
		'
		Me.ButtonSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ButtonSearch.BackColor = System.Drawing.SystemColors.Control
		Me.ButtonSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonSearch.Location = New System.Drawing.Point(0, 64)
		Me.ButtonSearch.Name = "ButtonSearch"
		Me.ButtonSearch.Size = New System.Drawing.Size(88, 23)
		Me.ButtonSearch.TabIndex = 8
		Me.ButtonSearch.Text = "&Suchen"
		Me.ButtonSearch.UseVisualStyleBackColor = False
		'
		'SearchControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.BackgroundPanel)
		Me.Name = "SearchControl"
		Me.Size = New System.Drawing.Size(283, 468)
		Me.TopPanel.ResumeLayout(False)
		Me.FieldsSelectionPanel.ResumeLayout(False)
		Me.LiveAndFavoritSelectionPanel.ResumeLayout(False)
		Me.BackgroundPanel.ResumeLayout(False)
		Me.BottomPanel.ResumeLayout(False)
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Private WithEvents LiveDelayTimer As System.Windows.Forms.Timer
    Private WithEvents TopPanel As System.Windows.Forms.Panel
    Private WithEvents ItemsPanel As System.Windows.Forms.Panel
    Private WithEvents FieldsSelectionPanel As System.Windows.Forms.Panel
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents cbUserFields As System.Windows.Forms.ComboBox
    Private WithEvents cbStandardFields As System.Windows.Forms.ComboBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents LiveAndFavoritSelectionPanel As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents FavoritSelector As System.Windows.Forms.ComboBox
    Private WithEvents rbNichtLiveSuchenOderFiltern As System.Windows.Forms.RadioButton
    Private WithEvents rbLiveFilter As System.Windows.Forms.RadioButton
    Private WithEvents rbLiveSearch As System.Windows.Forms.RadioButton
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents BackgroundPanel As System.Windows.Forms.Panel
    Private WithEvents BottomPanel As System.Windows.Forms.Panel
    Private WithEvents ClearLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents SaveLabel As System.Windows.Forms.LinkLabel
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonFilter As System.Windows.Forms.Button
    Private WithEvents ButtonSearch As System.Windows.Forms.Button
    Private WithEvents LabelUserFields As System.Windows.Forms.Label

End Class
