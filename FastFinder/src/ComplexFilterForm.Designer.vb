Partial Class ComplexFilterForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComplexFilterForm))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.TVMenu = New System.Windows.Forms.ContextMenu
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.PanelProps = New System.Windows.Forms.Panel
        Me.FavPanel = New System.Windows.Forms.Panel
        Me.FavPublic = New System.Windows.Forms.CheckBox
        Me.FavName = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.RaisedPanel1 = New FastFinderCommons.RaisedPanel
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.FavPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.RaisedPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(6, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(476, 247)
        Me.Panel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TreeView1)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Panel3.Size = New System.Drawing.Size(236, 247)
        Me.Panel3.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.ContextMenu = Me.TVMenu
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(232, 215)
        Me.TreeView1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 215)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Panel4.Size = New System.Drawing.Size(232, 32)
        Me.Panel4.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 28)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Benutzen Sie das Kontext-Menü (rechte Maustaste), sowie Drag&Drop."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.UseMnemonic = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PanelProps)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(236, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(240, 247)
        Me.Panel5.TabIndex = 6
        '
        'PanelProps
        '
        Me.PanelProps.AutoScroll = True
        Me.PanelProps.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelProps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelProps.Location = New System.Drawing.Point(0, 0)
        Me.PanelProps.Name = "PanelProps"
        Me.PanelProps.Padding = New System.Windows.Forms.Padding(8)
        Me.PanelProps.Size = New System.Drawing.Size(240, 247)
        Me.PanelProps.TabIndex = 1
        '
        'FavPanel
        '
        Me.FavPanel.Controls.Add(Me.FavPublic)
        Me.FavPanel.Controls.Add(Me.FavName)
        Me.FavPanel.Controls.Add(Me.Label8)
        Me.FavPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FavPanel.Location = New System.Drawing.Point(6, 6)
        Me.FavPanel.Name = "FavPanel"
        Me.FavPanel.Size = New System.Drawing.Size(476, 34)
        Me.FavPanel.TabIndex = 2
        Me.FavPanel.Visible = False
        '
        'FavPublic
        '
        Me.FavPublic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FavPublic.Location = New System.Drawing.Point(280, 8)
        Me.FavPublic.Name = "FavPublic"
        Me.FavPublic.Size = New System.Drawing.Size(192, 16)
        Me.FavPublic.TabIndex = 2
        Me.FavPublic.Text = "Für andere Benutzer freigeben"
        '
        'FavName
        '
        Me.FavName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FavName.Location = New System.Drawing.Point(56, 4)
        Me.FavName.Name = "FavName"
        Me.FavName.Size = New System.Drawing.Size(220, 20)
        Me.FavName.TabIndex = 1
        Me.FavName.Text = "TextBox1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Name:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.ButtonCancel)
        Me.Panel2.Controls.Add(Me.ButtonOK)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(8, 301)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(488, 32)
        Me.Panel2.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(80, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Test"
        Me.Button1.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(400, 8)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(88, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(304, 8)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(88, 23)
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        '
        'RaisedPanel1
        '
        Me.RaisedPanel1.Border3DStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.RaisedPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RaisedPanel1.Controls.Add(Me.Panel1)
        Me.RaisedPanel1.Controls.Add(Me.FavPanel)
        Me.RaisedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RaisedPanel1.Location = New System.Drawing.Point(8, 8)
        Me.RaisedPanel1.Name = "RaisedPanel1"
        Me.RaisedPanel1.Padding = New System.Windows.Forms.Padding(6)
        Me.RaisedPanel1.Size = New System.Drawing.Size(488, 293)
        Me.RaisedPanel1.TabIndex = 2
        '
        'ComplexFilterForm
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(504, 341)
        Me.Controls.Add(Me.RaisedPanel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "ComplexFilterForm"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Filter bearbeiten"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.FavPanel.ResumeLayout(False)
        Me.FavPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.RaisedPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

	Private WithEvents Panel1 As System.Windows.Forms.Panel
	Private WithEvents Panel2 As System.Windows.Forms.Panel
	Private WithEvents Panel3 As System.Windows.Forms.Panel
	Private WithEvents TreeView1 As System.Windows.Forms.TreeView
	Private WithEvents ButtonCancel As System.Windows.Forms.Button
	Private WithEvents ButtonOK As System.Windows.Forms.Button
	Private WithEvents PanelProps As System.Windows.Forms.Panel
	Private WithEvents TVMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RaisedPanel1 As FastFinderCommons.RaisedPanel
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents FavName As System.Windows.Forms.TextBox
    Private WithEvents FavPublic As System.Windows.Forms.CheckBox
    Private WithEvents FavPanel As System.Windows.Forms.Panel
End Class
