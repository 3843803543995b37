Partial Public Class SearchPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents rbNoLive As System.Windows.Forms.RadioButton
    Private WithEvents rbLiveFilter As System.Windows.Forms.RadioButton
    Private WithEvents rbLiveSearch As System.Windows.Forms.RadioButton
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents FieldSelector As System.Windows.Forms.ComboBox
    Private WithEvents PanelItems As System.Windows.Forms.Panel
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents SaveLabel As System.Windows.Forms.LinkLabel
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents ButtonFilter As System.Windows.Forms.Button
    Private WithEvents ButtonSearch As System.Windows.Forms.Button
    Private WithEvents LiveDelayTimer As System.Windows.Forms.Timer
    Private WithEvents ClearLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents FieldSelector2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents SaveSelectionMenu As System.Windows.Forms.ContextMenu
    Private WithEvents MenuItemSaveStandard As System.Windows.Forms.MenuItem
    Private WithEvents MenuItemSaveFavorit As System.Windows.Forms.MenuItem
    Private WithEvents FavoritSelector As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchPanel))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PanelItems = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.FieldSelector2 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.FieldSelector = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.FavoritSelector = New System.Windows.Forms.ComboBox
        Me.rbNoLive = New System.Windows.Forms.RadioButton
        Me.rbLiveFilter = New System.Windows.Forms.RadioButton
        Me.rbLiveSearch = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.ClearLabel = New System.Windows.Forms.LinkLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.SaveLabel = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ButtonFilter = New System.Windows.Forms.Button
        Me.ButtonSearch = New System.Windows.Forms.Button
        Me.LiveDelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SaveSelectionMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItemSaveStandard = New System.Windows.Forms.MenuItem
        Me.MenuItemSaveFavorit = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(8)
        Me.Panel1.Size = New System.Drawing.Size(208, 528)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PanelItems)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(192, 424)
        Me.Panel2.TabIndex = 0
        '
        'PanelItems
        '
        Me.PanelItems.AutoScroll = True
        Me.PanelItems.AutoScrollMargin = New System.Drawing.Size(4, 0)
        Me.PanelItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelItems.Location = New System.Drawing.Point(0, 160)
        Me.PanelItems.Name = "PanelItems"
        Me.PanelItems.Size = New System.Drawing.Size(192, 264)
        Me.PanelItems.TabIndex = 9
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.FieldSelector2)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.FieldSelector)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 88)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(192, 72)
        Me.Panel5.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Standard:"
        '
        'FieldSelector2
        '
        Me.FieldSelector2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldSelector2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FieldSelector2.DropDownWidth = 150
        Me.FieldSelector2.Location = New System.Drawing.Point(96, 48)
        Me.FieldSelector2.MaxDropDownItems = 15
        Me.FieldSelector2.Name = "FieldSelector2"
        Me.FieldSelector2.Size = New System.Drawing.Size(96, 21)
        Me.FieldSelector2.Sorted = True
        Me.FieldSelector2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Benutzerdefiniert:"
        '
        'FieldSelector
        '
        Me.FieldSelector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FieldSelector.DropDownWidth = 150
        Me.FieldSelector.Location = New System.Drawing.Point(64, 24)
        Me.FieldSelector.MaxDropDownItems = 15
        Me.FieldSelector.Name = "FieldSelector"
        Me.FieldSelector.Size = New System.Drawing.Size(128, 21)
        Me.FieldSelector.Sorted = True
        Me.FieldSelector.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(0, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Suchkriterien hinzufügen:"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.FavoritSelector)
        Me.Panel4.Controls.Add(Me.rbNoLive)
        Me.Panel4.Controls.Add(Me.rbLiveFilter)
        Me.Panel4.Controls.Add(Me.rbLiveSearch)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(192, 88)
        Me.Panel4.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Favoriten:"
        '
        'FavoritSelector
        '
        Me.FavoritSelector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FavoritSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FavoritSelector.DropDownWidth = 150
        Me.FavoritSelector.Location = New System.Drawing.Point(64, 64)
        Me.FavoritSelector.MaxDropDownItems = 15
        Me.FavoritSelector.Name = "FavoritSelector"
        Me.FavoritSelector.Size = New System.Drawing.Size(128, 21)
        Me.FavoritSelector.Sorted = True
        Me.FavoritSelector.TabIndex = 5
        '
        'rbNoLive
        '
        Me.rbNoLive.Checked = True
        Me.rbNoLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbNoLive.Location = New System.Drawing.Point(120, 44)
        Me.rbNoLive.Name = "rbNoLive"
        Me.rbNoLive.Size = New System.Drawing.Size(50, 16)
        Me.rbNoLive.TabIndex = 3
        Me.rbNoLive.TabStop = True
        Me.rbNoLive.Text = "Nein"
        '
        'rbLiveFilter
        '
        Me.rbLiveFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLiveFilter.Location = New System.Drawing.Point(66, 44)
        Me.rbLiveFilter.Name = "rbLiveFilter"
        Me.rbLiveFilter.Size = New System.Drawing.Size(52, 16)
        Me.rbLiveFilter.TabIndex = 1
        Me.rbLiveFilter.Text = "Filtern"
        '
        'rbLiveSearch
        '
        Me.rbLiveSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLiveSearch.Location = New System.Drawing.Point(4, 44)
        Me.rbLiveSearch.Name = "rbLiveSearch"
        Me.rbLiveSearch.Size = New System.Drawing.Size(64, 16)
        Me.rbLiveSearch.TabIndex = 0
        Me.rbLiveSearch.Text = "Suchen"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 36)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Möchten Sie bereits während der Eingabe nach Elementen suchen oder filtern?"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ClearLabel)
        Me.Panel3.Controls.Add(Me.PictureBox2)
        Me.Panel3.Controls.Add(Me.SaveLabel)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.ButtonFilter)
        Me.Panel3.Controls.Add(Me.ButtonSearch)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(8, 432)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(192, 88)
        Me.Panel3.TabIndex = 1
        '
        'ClearLabel
        '
        Me.ClearLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearLabel.Location = New System.Drawing.Point(28, 8)
        Me.ClearLabel.Name = "ClearLabel"
        Me.ClearLabel.Size = New System.Drawing.Size(160, 16)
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
        Me.SaveLabel.Size = New System.Drawing.Size(160, 16)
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
        Me.ButtonFilter.UseVisualStyleBackColor = False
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
        'SaveSelectionMenu
        '
        Me.SaveSelectionMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSaveStandard, Me.MenuItemSaveFavorit})
        '
        'MenuItemSaveStandard
        '
        Me.MenuItemSaveStandard.Index = 0
        Me.MenuItemSaveStandard.Text = "als meinen Standard"
        '
        'MenuItemSaveFavorit
        '
        Me.MenuItemSaveFavorit.Index = 1
        Me.MenuItemSaveFavorit.Text = "als Favorit..."
        '
        'SearchPanel
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Desktop
        Me.Controls.Add(Me.Panel1)
        Me.Name = "SearchPanel"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.Size = New System.Drawing.Size(216, 544)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
