Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private WithEvents Panel1 As System.Windows.Forms.Panel
	Private WithEvents Panel2 As System.Windows.Forms.Panel
	Private WithEvents Panel3 As System.Windows.Forms.Panel
	Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Private WithEvents Panel4 As System.Windows.Forms.Panel
	Private WithEvents Label1 As System.Windows.Forms.Label
	Private WithEvents TextBoxServer As System.Windows.Forms.TextBox
	Private WithEvents ButtonConfigure As System.Windows.Forms.Button
	Private WithEvents ButtonAddToDB As System.Windows.Forms.Button
	Private WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
	Private WithEvents Label2 As System.Windows.Forms.Label
	Private WithEvents GroupBoxTasks As System.Windows.Forms.GroupBox
	Private WithEvents GroupBoxExtras As System.Windows.Forms.GroupBox
	Private WithEvents ContextMenuPreviews As System.Windows.Forms.ContextMenu
	Private WithEvents ButtonCreateDelete As System.Windows.Forms.Button
	Private WithEvents ButtonCreatePreviews As System.Windows.Forms.Button
	Private WithEvents ButtonDBWechseln As System.Windows.Forms.Button
	Private WithEvents ButtonSchliessen As System.Windows.Forms.Button
	Private WithEvents ButtonRemoveFromDB As System.Windows.Forms.Button
	Private WithEvents ButtonBlattformate As System.Windows.Forms.Button
	Private WithEvents MenuItemMissingAndOldPreviewa As System.Windows.Forms.MenuItem
	Private WithEvents MenuItemDoAllPreviews As System.Windows.Forms.MenuItem
	Private WithEvents ButtonKategoriesierungschema As System.Windows.Forms.Button
	Private WithEvents ButtonSchriftkopfvorlagen As System.Windows.Forms.Button
	Private WithEvents BTNBackupIni As System.Windows.Forms.Button
	Private WithEvents BTNRestoreIni As System.Windows.Forms.Button
	Private WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim Resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.BTNRestoreIni = New System.Windows.Forms.Button
		Me.BTNBackupIni = New System.Windows.Forms.Button
		Me.ButtonCreateDelete = New System.Windows.Forms.Button
		Me.ButtonDBWechseln = New System.Windows.Forms.Button
		Me.ButtonConfigure = New System.Windows.Forms.Button
		Me.TextBoxServer = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.GroupBoxTasks = New System.Windows.Forms.GroupBox
		Me.ButtonCreatePreviews = New System.Windows.Forms.Button
		Me.ButtonRemoveFromDB = New System.Windows.Forms.Button
		Me.ButtonAddToDB = New System.Windows.Forms.Button
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.GroupBoxExtras = New System.Windows.Forms.GroupBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.ButtonKategoriesierungschema = New System.Windows.Forms.Button
		Me.ButtonSchriftkopfvorlagen = New System.Windows.Forms.Button
		Me.ButtonBlattformate = New System.Windows.Forms.Button
		Me.Panel4 = New System.Windows.Forms.Panel
		Me.ButtonSchliessen = New System.Windows.Forms.Button
		Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
		Me.ContextMenuPreviews = New System.Windows.Forms.ContextMenu
		Me.MenuItemMissingAndOldPreviewa = New System.Windows.Forms.MenuItem
		Me.MenuItemDoAllPreviews = New System.Windows.Forms.MenuItem
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.Panel1.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.GroupBoxTasks.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.GroupBoxExtras.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.GroupBox1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.DockPadding.All = 4
		Me.Panel1.Location = New System.Drawing.Point(4, 4)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(320, 108)
		Me.Panel1.TabIndex = 1
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.BTNRestoreIni)
		Me.GroupBox1.Controls.Add(Me.BTNBackupIni)
		Me.GroupBox1.Controls.Add(Me.ButtonCreateDelete)
		Me.GroupBox1.Controls.Add(Me.ButtonDBWechseln)
		Me.GroupBox1.Controls.Add(Me.ButtonConfigure)
		Me.GroupBox1.Controls.Add(Me.TextBoxServer)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(312, 100)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Datenbank"
		'
		'BTNRestoreIni
		'
		Me.BTNRestoreIni.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BTNRestoreIni.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.BTNRestoreIni.Location = New System.Drawing.Point(160, 72)
		Me.BTNRestoreIni.Name = "BTNRestoreIni"
		Me.BTNRestoreIni.Size = New System.Drawing.Size(144, 23)
		Me.BTNRestoreIni.TabIndex = 6
		Me.BTNRestoreIni.Text = "Wiederherstellen Konfig"
		'
		'BTNBackupIni
		'
		Me.BTNBackupIni.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BTNBackupIni.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.BTNBackupIni.Location = New System.Drawing.Point(8, 72)
		Me.BTNBackupIni.Name = "BTNBackupIni"
		Me.BTNBackupIni.Size = New System.Drawing.Size(144, 23)
		Me.BTNBackupIni.TabIndex = 5
		Me.BTNBackupIni.Text = "Sichern Konfig"
		'
		'ButtonCreateDelete
		'
		Me.ButtonCreateDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonCreateDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonCreateDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonCreateDelete.Location = New System.Drawing.Point(8, 44)
		Me.ButtonCreateDelete.Name = "ButtonCreateDelete"
		Me.ButtonCreateDelete.Size = New System.Drawing.Size(144, 23)
		Me.ButtonCreateDelete.TabIndex = 4
		Me.ButtonCreateDelete.Text = "Erstellen/Entfernen"
		'
		'ButtonDBWechseln
		'
		Me.ButtonDBWechseln.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonDBWechseln.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonDBWechseln.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonDBWechseln.Location = New System.Drawing.Point(240, 16)
		Me.ButtonDBWechseln.Name = "ButtonDBWechseln"
		Me.ButtonDBWechseln.Size = New System.Drawing.Size(64, 23)
		Me.ButtonDBWechseln.TabIndex = 2
		Me.ButtonDBWechseln.Text = "Wechseln"
		'
		'ButtonConfigure
		'
		Me.ButtonConfigure.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonConfigure.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonConfigure.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonConfigure.Location = New System.Drawing.Point(160, 44)
		Me.ButtonConfigure.Name = "ButtonConfigure"
		Me.ButtonConfigure.Size = New System.Drawing.Size(144, 23)
		Me.ButtonConfigure.TabIndex = 3
		Me.ButtonConfigure.Text = "Konfigurieren"
		'
		'TextBoxServer
		'
		Me.TextBoxServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TextBoxServer.Location = New System.Drawing.Point(80, 16)
		Me.TextBoxServer.Name = "TextBoxServer"
		Me.TextBoxServer.ReadOnly = True
		Me.TextBoxServer.Size = New System.Drawing.Size(152, 20)
		Me.TextBoxServer.TabIndex = 1
		Me.TextBoxServer.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(72, 20)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Servername:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.GroupBoxTasks)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel2.DockPadding.All = 4
		Me.Panel2.Location = New System.Drawing.Point(4, 112)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(320, 128)
		Me.Panel2.TabIndex = 2
		'
		'GroupBoxTasks
		'
		Me.GroupBoxTasks.Controls.Add(Me.ButtonCreatePreviews)
		Me.GroupBoxTasks.Controls.Add(Me.ButtonRemoveFromDB)
		Me.GroupBoxTasks.Controls.Add(Me.ButtonAddToDB)
		Me.GroupBoxTasks.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GroupBoxTasks.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBoxTasks.Location = New System.Drawing.Point(4, 4)
		Me.GroupBoxTasks.Name = "GroupBoxTasks"
		Me.GroupBoxTasks.Size = New System.Drawing.Size(312, 120)
		Me.GroupBoxTasks.TabIndex = 0
		Me.GroupBoxTasks.TabStop = False
		Me.GroupBoxTasks.Text = "Aufgaben"
		'
		'ButtonCreatePreviews
		'
		Me.ButtonCreatePreviews.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonCreatePreviews.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonCreatePreviews.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonCreatePreviews.Location = New System.Drawing.Point(8, 88)
		Me.ButtonCreatePreviews.Name = "ButtonCreatePreviews"
		Me.ButtonCreatePreviews.Size = New System.Drawing.Size(296, 23)
		Me.ButtonCreatePreviews.TabIndex = 5
		Me.ButtonCreatePreviews.Text = "Previews erstellen und aktualisieren"
		'
		'ButtonRemoveFromDB
		'
		Me.ButtonRemoveFromDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonRemoveFromDB.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonRemoveFromDB.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonRemoveFromDB.Location = New System.Drawing.Point(8, 56)
		Me.ButtonRemoveFromDB.Name = "ButtonRemoveFromDB"
		Me.ButtonRemoveFromDB.Size = New System.Drawing.Size(296, 23)
		Me.ButtonRemoveFromDB.TabIndex = 4
		Me.ButtonRemoveFromDB.Text = "Dokumente aus der Datenbank entfernen..."
		'
		'ButtonAddToDB
		'
		Me.ButtonAddToDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonAddToDB.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonAddToDB.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonAddToDB.Image = CType(Resources.GetObject("ButtonAddToDB.Image"), System.Drawing.Image)
		Me.ButtonAddToDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.ButtonAddToDB.Location = New System.Drawing.Point(8, 24)
		Me.ButtonAddToDB.Name = "ButtonAddToDB"
		Me.ButtonAddToDB.Size = New System.Drawing.Size(296, 23)
		Me.ButtonAddToDB.TabIndex = 3
		Me.ButtonAddToDB.Text = "Dokumente zur Datenbank hinzufügen..."
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.GroupBoxExtras)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel3.DockPadding.All = 4
		Me.Panel3.Location = New System.Drawing.Point(4, 240)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(320, 160)
		Me.Panel3.TabIndex = 3
		'
		'GroupBoxExtras
		'
		Me.GroupBoxExtras.Controls.Add(Me.Label2)
		Me.GroupBoxExtras.Controls.Add(Me.ButtonKategoriesierungschema)
		Me.GroupBoxExtras.Controls.Add(Me.ButtonSchriftkopfvorlagen)
		Me.GroupBoxExtras.Controls.Add(Me.ButtonBlattformate)
		Me.GroupBoxExtras.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GroupBoxExtras.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBoxExtras.Location = New System.Drawing.Point(4, 4)
		Me.GroupBoxExtras.Name = "GroupBoxExtras"
		Me.GroupBoxExtras.Size = New System.Drawing.Size(312, 152)
		Me.GroupBoxExtras.TabIndex = 0
		Me.GroupBoxExtras.TabStop = False
		Me.GroupBoxExtras.Text = "Sonder-Aufgaben"
		'
		'Label2
		'
		Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label2.Location = New System.Drawing.Point(8, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(296, 24)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Für folgende Aufgaben benötigen Sie Administrator-Rechte:"
		'
		'ButtonKategoriesierungschema
		'
		Me.ButtonKategoriesierungschema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonKategoriesierungschema.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonKategoriesierungschema.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonKategoriesierungschema.Location = New System.Drawing.Point(8, 120)
		Me.ButtonKategoriesierungschema.Name = "ButtonKategoriesierungschema"
		Me.ButtonKategoriesierungschema.Size = New System.Drawing.Size(296, 23)
		Me.ButtonKategoriesierungschema.TabIndex = 6
		Me.ButtonKategoriesierungschema.Text = "Kategorisierungsschema einlesen..."
		'
		'ButtonSchriftkopfvorlagen
		'
		Me.ButtonSchriftkopfvorlagen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonSchriftkopfvorlagen.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonSchriftkopfvorlagen.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonSchriftkopfvorlagen.Location = New System.Drawing.Point(8, 88)
		Me.ButtonSchriftkopfvorlagen.Name = "ButtonSchriftkopfvorlagen"
		Me.ButtonSchriftkopfvorlagen.Size = New System.Drawing.Size(296, 23)
		Me.ButtonSchriftkopfvorlagen.TabIndex = 5
		Me.ButtonSchriftkopfvorlagen.Text = "Schriftkopfvorlagen einlesen..."
		'
		'ButtonBlattformate
		'
		Me.ButtonBlattformate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonBlattformate.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonBlattformate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonBlattformate.Location = New System.Drawing.Point(8, 56)
		Me.ButtonBlattformate.Name = "ButtonBlattformate"
		Me.ButtonBlattformate.Size = New System.Drawing.Size(296, 23)
		Me.ButtonBlattformate.TabIndex = 4
		Me.ButtonBlattformate.Text = "Blattformate einlesen..."
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.ButtonSchliessen)
		Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel4.Location = New System.Drawing.Point(4, 400)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(320, 32)
		Me.Panel4.TabIndex = 4
		'
		'ButtonSchliessen
		'
		Me.ButtonSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonSchliessen.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ButtonSchliessen.Location = New System.Drawing.Point(236, 4)
		Me.ButtonSchliessen.Name = "ButtonSchliessen"
		Me.ButtonSchliessen.Size = New System.Drawing.Size(80, 23)
		Me.ButtonSchliessen.TabIndex = 0
		Me.ButtonSchliessen.Text = "Schließen"
		'
		'OpenFileDialog2
		'
		Me.OpenFileDialog2.DereferenceLinks = False
		'
		'ContextMenuPreviews
		'
		Me.ContextMenuPreviews.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemMissingAndOldPreviewa, Me.MenuItemDoAllPreviews})
		'
		'MenuItemMissingAndOldPreviewa
		'
		Me.MenuItemMissingAndOldPreviewa.Index = 0
		Me.MenuItemMissingAndOldPreviewa.Text = "Fehlende und veraltete Previews erstellen"
		'
		'MenuItemDoAllPreviews
		'
		Me.MenuItemDoAllPreviews.Index = 1
		Me.MenuItemDoAllPreviews.Text = "Alle Previews neu erstellen"
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.ButtonSchliessen
		Me.ClientSize = New System.Drawing.Size(328, 430)
		Me.Controls.Add(Me.Panel4)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel1)
		Me.DockPadding.All = 4
		Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "MainForm"
		Me.Text = "FFPrep"
		Me.Panel1.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.GroupBoxTasks.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.GroupBoxExtras.ResumeLayout(False)
		Me.Panel4.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
