Partial Class Hauptansicht
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents imgDLMviewer As System.Windows.Forms.ImageList
    Private WithEvents NoDBPanel As System.Windows.Forms.Panel
    Private WithEvents DBPanel As System.Windows.Forms.Panel
    Private WithEvents tabDocs As System.Windows.Forms.TabControl
    Private WithEvents Button4 As System.Windows.Forms.Button
    Private WithEvents Splitter1 As System.Windows.Forms.Splitter
    Private WithEvents FilterPanel As System.Windows.Forms.Panel
    Private WithEvents LabelFilterDescr As System.Windows.Forms.Label
    Private WithEvents ClearFilterButton As System.Windows.Forms.Button
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents SearchPanel As System.Windows.Forms.Panel
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents LabelSearchDescr As System.Windows.Forms.Label
    Private WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents SelectionTimer As System.Windows.Forms.Timer
    Private WithEvents SaveFilterButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Hauptansicht))
        Me.imgDLMviewer = New System.Windows.Forms.ImageList(Me.components)
        Me.NoDBPanel = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.DBPanel = New System.Windows.Forms.Panel
        Me.tabDocs = New System.Windows.Forms.TabControl
        Me.SearchPanel = New System.Windows.Forms.Panel
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.LabelSearchDescr = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.FilterPanel = New System.Windows.Forms.Panel
        Me.SaveFilterButton = New System.Windows.Forms.Button
        Me.LabelFilterDescr = New System.Windows.Forms.Label
        Me.ClearFilterButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.SelectionTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NoDBPanel.SuspendLayout()
        Me.DBPanel.SuspendLayout()
        Me.SearchPanel.SuspendLayout()
        Me.FilterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgDLMviewer
        '
        Me.imgDLMviewer.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgDLMviewer.ImageStream = CType(resources.GetObject("imgDLMviewer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDLMviewer.TransparentColor = System.Drawing.Color.Transparent
        '
        'NoDBPanel
        '
        Me.NoDBPanel.Controls.Add(Me.Label1)
        Me.NoDBPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.NoDBPanel.DockPadding.Bottom = 4
        Me.NoDBPanel.DockPadding.Left = 4
        Me.NoDBPanel.DockPadding.Right = 4
        Me.NoDBPanel.DockPadding.Top = 16
        Me.NoDBPanel.Location = New System.Drawing.Point(0, 288)
        Me.NoDBPanel.Name = "NoDBPanel"
        Me.NoDBPanel.Size = New System.Drawing.Size(496, 64)
        Me.NoDBPanel.TabIndex = 34
        Me.NoDBPanel.Visible = False
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(4, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 44)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Keine Verbindung zur Datenbank"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DBPanel
        '
        Me.DBPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DBPanel.Controls.Add(Me.tabDocs)
        Me.DBPanel.Controls.Add(Me.SearchPanel)
        Me.DBPanel.Controls.Add(Me.Splitter1)
        Me.DBPanel.Controls.Add(Me.FilterPanel)
        Me.DBPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBPanel.DockPadding.Top = 2
        Me.DBPanel.Location = New System.Drawing.Point(0, 0)
        Me.DBPanel.Name = "DBPanel"
        Me.DBPanel.Size = New System.Drawing.Size(496, 288)
        Me.DBPanel.TabIndex = 35
        '
        'tabDocs
        '
        Me.tabDocs.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tabDocs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDocs.ImageList = Me.imgDLMviewer
        Me.tabDocs.ItemSize = New System.Drawing.Size(50, 18)
        Me.tabDocs.Location = New System.Drawing.Point(0, 2)
        Me.tabDocs.Multiline = True
        Me.tabDocs.Name = "tabDocs"
        Me.tabDocs.SelectedIndex = 0
        Me.tabDocs.ShowToolTips = True
        Me.tabDocs.Size = New System.Drawing.Size(492, 179)
        Me.tabDocs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabDocs.TabIndex = 34
        '
        'SearchPanel
        '
        Me.SearchPanel.Controls.Add(Me.Button4)
        Me.SearchPanel.Controls.Add(Me.Button2)
        Me.SearchPanel.Controls.Add(Me.LabelSearchDescr)
        Me.SearchPanel.Controls.Add(Me.Button3)
        Me.SearchPanel.Controls.Add(Me.Label4)
        Me.SearchPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SearchPanel.Location = New System.Drawing.Point(0, 181)
        Me.SearchPanel.Name = "SearchPanel"
        Me.SearchPanel.Size = New System.Drawing.Size(492, 50)
        Me.SearchPanel.TabIndex = 40
        Me.SearchPanel.Visible = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button4.Location = New System.Drawing.Point(464, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(24, 23)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "X"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(224, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(128, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Als Filter verwenden"
        '
        'LabelSearchDescr
        '
        Me.LabelSearchDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSearchDescr.Location = New System.Drawing.Point(4, 32)
        Me.LabelSearchDescr.Name = "LabelSearchDescr"
        Me.LabelSearchDescr.Size = New System.Drawing.Size(480, 16)
        Me.LabelSearchDescr.TabIndex = 2
        Me.LabelSearchDescr.Text = "Label3"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(360, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(96, 23)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Weitersuchen"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Momentane Suche:"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 231)
        Me.Splitter1.MinExtra = 80
        Me.Splitter1.MinSize = 50
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(492, 3)
        Me.Splitter1.TabIndex = 39
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'FilterPanel
        '
        Me.FilterPanel.Controls.Add(Me.SaveFilterButton)
        Me.FilterPanel.Controls.Add(Me.LabelFilterDescr)
        Me.FilterPanel.Controls.Add(Me.ClearFilterButton)
        Me.FilterPanel.Controls.Add(Me.Label2)
        Me.FilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterPanel.Location = New System.Drawing.Point(0, 234)
        Me.FilterPanel.Name = "FilterPanel"
        Me.FilterPanel.Size = New System.Drawing.Size(492, 50)
        Me.FilterPanel.TabIndex = 38
        Me.FilterPanel.Visible = False
        '
        'SaveFilterButton
        '
        Me.SaveFilterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveFilterButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SaveFilterButton.Location = New System.Drawing.Point(264, 4)
        Me.SaveFilterButton.Name = "SaveFilterButton"
        Me.SaveFilterButton.Size = New System.Drawing.Size(128, 23)
        Me.SaveFilterButton.TabIndex = 3
        Me.SaveFilterButton.Text = "Als Favorit speichern..."
        '
        'LabelFilterDescr
        '
        Me.LabelFilterDescr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFilterDescr.Location = New System.Drawing.Point(4, 32)
        Me.LabelFilterDescr.Name = "LabelFilterDescr"
        Me.LabelFilterDescr.Size = New System.Drawing.Size(480, 16)
        Me.LabelFilterDescr.TabIndex = 2
        Me.LabelFilterDescr.Text = "Label3"
        '
        'ClearFilterButton
        '
        Me.ClearFilterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearFilterButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ClearFilterButton.Location = New System.Drawing.Point(400, 4)
        Me.ClearFilterButton.Name = "ClearFilterButton"
        Me.ClearFilterButton.Size = New System.Drawing.Size(88, 23)
        Me.ClearFilterButton.TabIndex = 1
        Me.ClearFilterButton.Text = "Filter entfernen"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Ein Filter ist aktiv:"
        '
        'DocsView
        '
        Me.Controls.Add(Me.DBPanel)
        Me.Controls.Add(Me.NoDBPanel)
        Me.Name = "DocsView"
        Me.Size = New System.Drawing.Size(496, 352)
        Me.NoDBPanel.ResumeLayout(False)
        Me.DBPanel.ResumeLayout(False)
        Me.SearchPanel.ResumeLayout(False)
        Me.FilterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
