<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainViewControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Private WithEvents lblNoDB As System.Windows.Forms.Label
    Private WithEvents pnlNoDB As System.Windows.Forms.Panel
    Private WithEvents pnlDB As System.Windows.Forms.Panel
    Private WithEvents TabCtrl As System.Windows.Forms.TabControl
    Private WithEvents btnCloseSearchPanel As System.Windows.Forms.Button
    Private WithEvents Splitter1 As System.Windows.Forms.Splitter
    Private WithEvents FilterPanel As System.Windows.Forms.Panel
    Private WithEvents lblFilterDescr As System.Windows.Forms.Label
    Private WithEvents btnClearFilter As System.Windows.Forms.Button
    Private WithEvents lblIstGefiltert As System.Windows.Forms.Label
    Private WithEvents SearchPanel As System.Windows.Forms.Panel
    Private WithEvents btnUseSearchAsFilter As System.Windows.Forms.Button
    Private WithEvents lblSearchDescr As System.Windows.Forms.Label
    Private WithEvents btnWeitersuchen As System.Windows.Forms.Button
    Private WithEvents lblCurrentSearch As System.Windows.Forms.Label
    Private WithEvents RowSelectionDelayTimer As System.Windows.Forms.Timer
    Private WithEvents btnReplaceSearchFilter As System.Windows.Forms.Button
    Private WithEvents btnAddBeforeSearchFilter As System.Windows.Forms.Button
    Private WithEvents btnAddAfterSearchFilter As System.Windows.Forms.Button
    Friend WithEvents lblUseForSearch As System.Windows.Forms.Label
    Private WithEvents btnSaveFilter As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlNoDB = New System.Windows.Forms.Panel
        Me.lblNoDB = New System.Windows.Forms.Label
        Me.pnlDB = New System.Windows.Forms.Panel
        Me.TabCtrl = New System.Windows.Forms.TabControl
        Me.SearchPanel = New System.Windows.Forms.Panel
        Me.btnCloseSearchPanel = New System.Windows.Forms.Button
        Me.btnUseSearchAsFilter = New System.Windows.Forms.Button
        Me.lblSearchDescr = New System.Windows.Forms.Label
        Me.btnWeitersuchen = New System.Windows.Forms.Button
        Me.lblCurrentSearch = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.FilterPanel = New System.Windows.Forms.Panel
        Me.lblUseForSearch = New System.Windows.Forms.Label
        Me.btnAddAfterSearchFilter = New System.Windows.Forms.Button
        Me.btnAddBeforeSearchFilter = New System.Windows.Forms.Button
        Me.btnReplaceSearchFilter = New System.Windows.Forms.Button
        Me.btnSaveFilter = New System.Windows.Forms.Button
        Me.lblFilterDescr = New System.Windows.Forms.Label
        Me.btnClearFilter = New System.Windows.Forms.Button
        Me.lblIstGefiltert = New System.Windows.Forms.Label
        Me.RowSelectionDelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlNoDB.SuspendLayout()
        Me.pnlDB.SuspendLayout()
        Me.SearchPanel.SuspendLayout()
        Me.FilterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNoDB
        '
        Me.pnlNoDB.Controls.Add(Me.lblNoDB)
        Me.pnlNoDB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNoDB.Location = New System.Drawing.Point(0, 370)
        Me.pnlNoDB.Name = "pnlNoDB"
        Me.pnlNoDB.Padding = New System.Windows.Forms.Padding(4, 16, 4, 4)
        Me.pnlNoDB.Size = New System.Drawing.Size(539, 64)
        Me.pnlNoDB.TabIndex = 34
        '
        'lblNoDB
        '
        Me.lblNoDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNoDB.Location = New System.Drawing.Point(4, 16)
        Me.lblNoDB.Name = "lblNoDB"
        Me.lblNoDB.Size = New System.Drawing.Size(531, 44)
        Me.lblNoDB.TabIndex = 0
        Me.lblNoDB.Text = "Keine Verbindung zur Datenbank"
        Me.lblNoDB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlDB
        '
        Me.pnlDB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDB.Controls.Add(Me.TabCtrl)
        Me.pnlDB.Controls.Add(Me.SearchPanel)
        Me.pnlDB.Controls.Add(Me.Splitter1)
        Me.pnlDB.Controls.Add(Me.FilterPanel)
        Me.pnlDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDB.Location = New System.Drawing.Point(0, 0)
        Me.pnlDB.Name = "pnlDB"
        Me.pnlDB.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlDB.Size = New System.Drawing.Size(539, 370)
        Me.pnlDB.TabIndex = 35
        '
        'TabCtrl
        '
        Me.TabCtrl.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCtrl.ItemSize = New System.Drawing.Size(50, 25)
        Me.TabCtrl.Location = New System.Drawing.Point(0, 2)
        Me.TabCtrl.Multiline = True
        Me.TabCtrl.Name = "TabCtrl"
        Me.TabCtrl.SelectedIndex = 0
        Me.TabCtrl.ShowToolTips = True
        Me.TabCtrl.Size = New System.Drawing.Size(535, 261)
        Me.TabCtrl.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabCtrl.TabIndex = 34
        '
        'SearchPanel
        '
        Me.SearchPanel.Controls.Add(Me.btnCloseSearchPanel)
        Me.SearchPanel.Controls.Add(Me.btnUseSearchAsFilter)
        Me.SearchPanel.Controls.Add(Me.lblSearchDescr)
        Me.SearchPanel.Controls.Add(Me.btnWeitersuchen)
        Me.SearchPanel.Controls.Add(Me.lblCurrentSearch)
        Me.SearchPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SearchPanel.Location = New System.Drawing.Point(0, 263)
        Me.SearchPanel.Name = "SearchPanel"
        Me.SearchPanel.Size = New System.Drawing.Size(535, 50)
        Me.SearchPanel.TabIndex = 40
        Me.SearchPanel.Visible = False
        '
        'btnCloseSearchPanel
        '
        Me.btnCloseSearchPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseSearchPanel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCloseSearchPanel.Location = New System.Drawing.Point(507, 4)
        Me.btnCloseSearchPanel.Name = "btnCloseSearchPanel"
        Me.btnCloseSearchPanel.Size = New System.Drawing.Size(24, 23)
        Me.btnCloseSearchPanel.TabIndex = 4
        Me.btnCloseSearchPanel.Text = "X"
        '
        'btnUseSearchAsFilter
        '
        Me.btnUseSearchAsFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUseSearchAsFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUseSearchAsFilter.Location = New System.Drawing.Point(237, 4)
        Me.btnUseSearchAsFilter.Name = "btnUseSearchAsFilter"
        Me.btnUseSearchAsFilter.Size = New System.Drawing.Size(128, 23)
        Me.btnUseSearchAsFilter.TabIndex = 3
        Me.btnUseSearchAsFilter.Text = "als Filter verwenden"
        '
        'lblSearchDescr
        '
        Me.lblSearchDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchDescr.Location = New System.Drawing.Point(4, 32)
        Me.lblSearchDescr.Name = "lblSearchDescr"
        Me.lblSearchDescr.Size = New System.Drawing.Size(523, 16)
        Me.lblSearchDescr.TabIndex = 2
        Me.lblSearchDescr.Text = "Beschreibung der Suche"
        '
        'btnWeitersuchen
        '
        Me.btnWeitersuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWeitersuchen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnWeitersuchen.Location = New System.Drawing.Point(371, 4)
        Me.btnWeitersuchen.Name = "btnWeitersuchen"
        Me.btnWeitersuchen.Size = New System.Drawing.Size(128, 23)
        Me.btnWeitersuchen.TabIndex = 1
        Me.btnWeitersuchen.Text = "Weitersuchen"
        '
        'lblCurrentSearch
        '
        Me.lblCurrentSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentSearch.Location = New System.Drawing.Point(4, 4)
        Me.lblCurrentSearch.Name = "lblCurrentSearch"
        Me.lblCurrentSearch.Size = New System.Drawing.Size(214, 16)
        Me.lblCurrentSearch.TabIndex = 0
        Me.lblCurrentSearch.Text = "Momentane Suche:"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 313)
        Me.Splitter1.MinExtra = 80
        Me.Splitter1.MinSize = 50
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(535, 3)
        Me.Splitter1.TabIndex = 39
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'FilterPanel
        '
        Me.FilterPanel.Controls.Add(Me.lblUseForSearch)
        Me.FilterPanel.Controls.Add(Me.btnAddAfterSearchFilter)
        Me.FilterPanel.Controls.Add(Me.btnAddBeforeSearchFilter)
        Me.FilterPanel.Controls.Add(Me.btnReplaceSearchFilter)
        Me.FilterPanel.Controls.Add(Me.btnSaveFilter)
        Me.FilterPanel.Controls.Add(Me.lblFilterDescr)
        Me.FilterPanel.Controls.Add(Me.btnClearFilter)
        Me.FilterPanel.Controls.Add(Me.lblIstGefiltert)
        Me.FilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterPanel.Location = New System.Drawing.Point(0, 316)
        Me.FilterPanel.Name = "FilterPanel"
        Me.FilterPanel.Size = New System.Drawing.Size(535, 50)
        Me.FilterPanel.TabIndex = 38
        Me.FilterPanel.Visible = False
        '
        'lblUseForSearch
        '
        Me.lblUseForSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUseForSearch.Location = New System.Drawing.Point(124, 4)
        Me.lblUseForSearch.Name = "lblUseForSearch"
        Me.lblUseForSearch.Size = New System.Drawing.Size(151, 23)
        Me.lblUseForSearch.TabIndex = 7
        Me.lblUseForSearch.Text = "zur Suche verwenden"
        Me.lblUseForSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAddAfterSearchFilter
        '
        Me.btnAddAfterSearchFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddAfterSearchFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddAfterSearchFilter.Location = New System.Drawing.Point(341, 4)
        Me.btnAddAfterSearchFilter.Name = "btnAddAfterSearchFilter"
        Me.btnAddAfterSearchFilter.Size = New System.Drawing.Size(24, 23)
        Me.btnAddAfterSearchFilter.TabIndex = 6
        Me.btnAddAfterSearchFilter.Text = ">"
        '
        'btnAddBeforeSearchFilter
        '
        Me.btnAddBeforeSearchFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddBeforeSearchFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddBeforeSearchFilter.Location = New System.Drawing.Point(281, 4)
        Me.btnAddBeforeSearchFilter.Name = "btnAddBeforeSearchFilter"
        Me.btnAddBeforeSearchFilter.Size = New System.Drawing.Size(24, 23)
        Me.btnAddBeforeSearchFilter.TabIndex = 5
        Me.btnAddBeforeSearchFilter.Text = "<"
        '
        'btnReplaceSearchFilter
        '
        Me.btnReplaceSearchFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplaceSearchFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReplaceSearchFilter.Location = New System.Drawing.Point(311, 4)
        Me.btnReplaceSearchFilter.Name = "btnReplaceSearchFilter"
        Me.btnReplaceSearchFilter.Size = New System.Drawing.Size(24, 23)
        Me.btnReplaceSearchFilter.TabIndex = 4
        Me.btnReplaceSearchFilter.Text = "="
        '
        'btnSaveFilter
        '
        Me.btnSaveFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveFilter.Location = New System.Drawing.Point(371, 4)
        Me.btnSaveFilter.Name = "btnSaveFilter"
        Me.btnSaveFilter.Size = New System.Drawing.Size(128, 23)
        Me.btnSaveFilter.TabIndex = 3
        Me.btnSaveFilter.Text = "Filter speichern"
        '
        'lblFilterDescr
        '
        Me.lblFilterDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilterDescr.Location = New System.Drawing.Point(4, 32)
        Me.lblFilterDescr.Name = "lblFilterDescr"
        Me.lblFilterDescr.Size = New System.Drawing.Size(523, 16)
        Me.lblFilterDescr.TabIndex = 2
        Me.lblFilterDescr.Text = "Beschreibung des Filters"
        '
        'btnClearFilter
        '
        Me.btnClearFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearFilter.Location = New System.Drawing.Point(507, 4)
        Me.btnClearFilter.Name = "btnClearFilter"
        Me.btnClearFilter.Size = New System.Drawing.Size(24, 23)
        Me.btnClearFilter.TabIndex = 1
        Me.btnClearFilter.Text = "X"
        '
        'lblIstGefiltert
        '
        Me.lblIstGefiltert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIstGefiltert.Location = New System.Drawing.Point(4, 4)
        Me.lblIstGefiltert.Name = "lblIstGefiltert"
        Me.lblIstGefiltert.Size = New System.Drawing.Size(214, 16)
        Me.lblIstGefiltert.TabIndex = 0
        Me.lblIstGefiltert.Text = "Ein Filter ist aktiv:"
        '
        'MainViewControl
        '
        Me.Controls.Add(Me.pnlDB)
        Me.Controls.Add(Me.pnlNoDB)
        Me.Name = "MainViewControl"
        Me.Size = New System.Drawing.Size(539, 434)
        Me.pnlNoDB.ResumeLayout(False)
        Me.pnlDB.ResumeLayout(False)
        Me.SearchPanel.ResumeLayout(False)
        Me.FilterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
