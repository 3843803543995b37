Partial Class FFPrepMain
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private WithEvents btnEigenschaftenExport As System.Windows.Forms.Button
    Private WithEvents btnBlattformatExport As System.Windows.Forms.Button
    Private WithEvents btnSpeichernKat As System.Windows.Forms.Button
    Private WithEvents ContextMenuKategorie As System.Windows.Forms.ContextMenu
    Private WithEvents miBaugruppen As System.Windows.Forms.MenuItem
    Private WithEvents miBauteile As System.Windows.Forms.MenuItem
    Private WithEvents miZeichnungen As System.Windows.Forms.MenuItem
    Private WithEvents ContextMenuUserName As System.Windows.Forms.ContextMenu
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents gbDatenbank As System.Windows.Forms.GroupBox
    Private WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents lblServerName As System.Windows.Forms.Label
    Private WithEvents TextBoxServer As System.Windows.Forms.TextBox
    Private WithEvents btnConfigure As System.Windows.Forms.Button
    Private WithEvents btnAddToDB As System.Windows.Forms.Button
    Private WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Private WithEvents gbTasks As System.Windows.Forms.GroupBox
    Private WithEvents gbExtras As System.Windows.Forms.GroupBox
    Private WithEvents btnCreateDelete As System.Windows.Forms.Button
    Private WithEvents btnDBWechseln As System.Windows.Forms.Button
    Private WithEvents btnSchliessen As System.Windows.Forms.Button
    Private WithEvents btnRemoveFromDB As System.Windows.Forms.Button
    Private WithEvents btnBlattformate As System.Windows.Forms.Button
    Private WithEvents btnEinlesenKat As System.Windows.Forms.Button
    Private WithEvents btnEigenschaften As System.Windows.Forms.Button
    Private WithEvents btnAufbereitung As System.Windows.Forms.Button
    Private WithEvents btnLizenzEinlesen As System.Windows.Forms.Button
    Private WithEvents btnLizenzPruefen As System.Windows.Forms.Button
    Private WithEvents btnPflichtfelderDefinieren As System.Windows.Forms.Button
    Private WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    ''' <summary>
    ''' Bereinige ggf. freie Ressourcen
    ''' </summary>
    ''' <remarks>Wird beim Beenden des Programms zur Freigabe von Ressourcen angestossen.</remarks>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist NICHT möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FFPrepMain))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbDatenbank = New System.Windows.Forms.GroupBox()
        Me.btnCreateDelete = New System.Windows.Forms.Button()
        Me.btnDBWechseln = New System.Windows.Forms.Button()
        Me.btnConfigure = New System.Windows.Forms.Button()
        Me.TextBoxServer = New System.Windows.Forms.TextBox()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gbTasks = New System.Windows.Forms.GroupBox()
        Me.btnRemoveFromDB = New System.Windows.Forms.Button()
        Me.btnAddToDB = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.gbExtras = New System.Windows.Forms.GroupBox()
        Me.btnPflichtfelderDefinieren = New System.Windows.Forms.Button()
        Me.btnLizenzPruefen = New System.Windows.Forms.Button()
        Me.btnLizenzEinlesen = New System.Windows.Forms.Button()
        Me.btnSpeichernKat = New System.Windows.Forms.Button()
        Me.btnEigenschaftenExport = New System.Windows.Forms.Button()
        Me.btnBlattformatExport = New System.Windows.Forms.Button()
        Me.btnEinlesenKat = New System.Windows.Forms.Button()
        Me.btnEigenschaften = New System.Windows.Forms.Button()
        Me.btnBlattformate = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnAufbereitung = New System.Windows.Forms.Button()
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuKategorie = New System.Windows.Forms.ContextMenu()
        Me.miBaugruppen = New System.Windows.Forms.MenuItem()
        Me.miBauteile = New System.Windows.Forms.MenuItem()
        Me.miZeichnungen = New System.Windows.Forms.MenuItem()
        Me.ContextMenuUserName = New System.Windows.Forms.ContextMenu()
        Me.Panel1.SuspendLayout()
        Me.gbDatenbank.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gbTasks.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.gbExtras.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gbDatenbank)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(337, 83)
        Me.Panel1.TabIndex = 1
        '
        'gbDatenbank
        '
        Me.gbDatenbank.Controls.Add(Me.btnCreateDelete)
        Me.gbDatenbank.Controls.Add(Me.btnDBWechseln)
        Me.gbDatenbank.Controls.Add(Me.btnConfigure)
        Me.gbDatenbank.Controls.Add(Me.TextBoxServer)
        Me.gbDatenbank.Controls.Add(Me.lblServerName)
        Me.gbDatenbank.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbDatenbank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbDatenbank.Location = New System.Drawing.Point(4, 4)
        Me.gbDatenbank.Name = "gbDatenbank"
        Me.gbDatenbank.Size = New System.Drawing.Size(329, 75)
        Me.gbDatenbank.TabIndex = 0
        Me.gbDatenbank.TabStop = False
        Me.gbDatenbank.Text = "Datenbank"
        '
        'btnCreateDelete
        '
        Me.btnCreateDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreateDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCreateDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCreateDelete.Location = New System.Drawing.Point(25, 44)
        Me.btnCreateDelete.Name = "btnCreateDelete"
        Me.btnCreateDelete.Size = New System.Drawing.Size(144, 23)
        Me.btnCreateDelete.TabIndex = 4
        Me.btnCreateDelete.Text = "Erstellen/Entfernen"
        '
        'btnDBWechseln
        '
        Me.btnDBWechseln.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDBWechseln.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDBWechseln.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDBWechseln.Location = New System.Drawing.Point(257, 16)
        Me.btnDBWechseln.Name = "btnDBWechseln"
        Me.btnDBWechseln.Size = New System.Drawing.Size(64, 23)
        Me.btnDBWechseln.TabIndex = 2
        Me.btnDBWechseln.Text = "Wechseln"
        '
        'btnConfigure
        '
        Me.btnConfigure.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfigure.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnConfigure.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnConfigure.Location = New System.Drawing.Point(177, 44)
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.Size = New System.Drawing.Size(144, 23)
        Me.btnConfigure.TabIndex = 3
        Me.btnConfigure.Text = "Konfigurieren"
        '
        'TextBoxServer
        '
        Me.TextBoxServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxServer.Location = New System.Drawing.Point(80, 16)
        Me.TextBoxServer.Name = "TextBoxServer"
        Me.TextBoxServer.ReadOnly = True
        Me.TextBoxServer.Size = New System.Drawing.Size(169, 20)
        Me.TextBoxServer.TabIndex = 1
        '
        'lblServerName
        '
        Me.lblServerName.Location = New System.Drawing.Point(8, 16)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(72, 20)
        Me.lblServerName.TabIndex = 0
        Me.lblServerName.Text = "Servername:"
        Me.lblServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.gbTasks)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(4, 87)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel2.Size = New System.Drawing.Size(337, 96)
        Me.Panel2.TabIndex = 2
        '
        'gbTasks
        '
        Me.gbTasks.Controls.Add(Me.btnRemoveFromDB)
        Me.gbTasks.Controls.Add(Me.btnAddToDB)
        Me.gbTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbTasks.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbTasks.Location = New System.Drawing.Point(4, 4)
        Me.gbTasks.Name = "gbTasks"
        Me.gbTasks.Size = New System.Drawing.Size(329, 88)
        Me.gbTasks.TabIndex = 0
        Me.gbTasks.TabStop = False
        Me.gbTasks.Text = "Aufgaben"
        '
        'btnRemoveFromDB
        '
        Me.btnRemoveFromDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveFromDB.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnRemoveFromDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemoveFromDB.Location = New System.Drawing.Point(8, 56)
        Me.btnRemoveFromDB.Name = "btnRemoveFromDB"
        Me.btnRemoveFromDB.Size = New System.Drawing.Size(313, 23)
        Me.btnRemoveFromDB.TabIndex = 4
        Me.btnRemoveFromDB.Text = "Dokumente aus der Datenbank entfernen..."
        '
        'btnAddToDB
        '
        Me.btnAddToDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddToDB.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAddToDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddToDB.Image = CType(resources.GetObject("btnAddToDB.Image"), System.Drawing.Image)
        Me.btnAddToDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddToDB.Location = New System.Drawing.Point(8, 24)
        Me.btnAddToDB.Name = "btnAddToDB"
        Me.btnAddToDB.Size = New System.Drawing.Size(313, 23)
        Me.btnAddToDB.TabIndex = 3
        Me.btnAddToDB.Text = "Dokumente zur Datenbank hinzufügen..."
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.gbExtras)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(4, 183)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel3.Size = New System.Drawing.Size(337, 176)
        Me.Panel3.TabIndex = 3
        '
        'gbExtras
        '
        Me.gbExtras.Controls.Add(Me.btnPflichtfelderDefinieren)
        Me.gbExtras.Controls.Add(Me.btnLizenzPruefen)
        Me.gbExtras.Controls.Add(Me.btnLizenzEinlesen)
        Me.gbExtras.Controls.Add(Me.btnSpeichernKat)
        Me.gbExtras.Controls.Add(Me.btnEigenschaftenExport)
        Me.gbExtras.Controls.Add(Me.btnBlattformatExport)
        Me.gbExtras.Controls.Add(Me.btnEinlesenKat)
        Me.gbExtras.Controls.Add(Me.btnEigenschaften)
        Me.gbExtras.Controls.Add(Me.btnBlattformate)
        Me.gbExtras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbExtras.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbExtras.Location = New System.Drawing.Point(4, 4)
        Me.gbExtras.Name = "gbExtras"
        Me.gbExtras.Size = New System.Drawing.Size(329, 168)
        Me.gbExtras.TabIndex = 0
        Me.gbExtras.TabStop = False
        Me.gbExtras.Text = "Sonder-Aufgaben (Administrator)"
        '
        'btnPflichtfelderDefinieren
        '
        Me.btnPflichtfelderDefinieren.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPflichtfelderDefinieren.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPflichtfelderDefinieren.Location = New System.Drawing.Point(8, 136)
        Me.btnPflichtfelderDefinieren.Name = "btnPflichtfelderDefinieren"
        Me.btnPflichtfelderDefinieren.Size = New System.Drawing.Size(161, 23)
        Me.btnPflichtfelderDefinieren.TabIndex = 13
        Me.btnPflichtfelderDefinieren.Text = "Pflichtfelder definieren"
        '
        'btnLizenzPruefen
        '
        Me.btnLizenzPruefen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLizenzPruefen.Location = New System.Drawing.Point(175, 20)
        Me.btnLizenzPruefen.Name = "btnLizenzPruefen"
        Me.btnLizenzPruefen.Size = New System.Drawing.Size(144, 23)
        Me.btnLizenzPruefen.TabIndex = 12
        Me.btnLizenzPruefen.Text = "Lizenz prüfen"
        Me.btnLizenzPruefen.UseVisualStyleBackColor = True
        '
        'btnLizenzEinlesen
        '
        Me.btnLizenzEinlesen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLizenzEinlesen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLizenzEinlesen.Location = New System.Drawing.Point(9, 20)
        Me.btnLizenzEinlesen.Name = "btnLizenzEinlesen"
        Me.btnLizenzEinlesen.Size = New System.Drawing.Size(160, 23)
        Me.btnLizenzEinlesen.TabIndex = 11
        Me.btnLizenzEinlesen.Text = "Lizenz einlesen..."
        '
        'btnSpeichernKat
        '
        Me.btnSpeichernKat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeichernKat.Location = New System.Drawing.Point(176, 107)
        Me.btnSpeichernKat.Name = "btnSpeichernKat"
        Me.btnSpeichernKat.Size = New System.Drawing.Size(144, 23)
        Me.btnSpeichernKat.TabIndex = 10
        Me.btnSpeichernKat.Text = "Kategorisierung Export"
        Me.btnSpeichernKat.UseVisualStyleBackColor = True
        '
        'btnEigenschaftenExport
        '
        Me.btnEigenschaftenExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEigenschaftenExport.Location = New System.Drawing.Point(176, 78)
        Me.btnEigenschaftenExport.Name = "btnEigenschaftenExport"
        Me.btnEigenschaftenExport.Size = New System.Drawing.Size(144, 23)
        Me.btnEigenschaftenExport.TabIndex = 9
        Me.btnEigenschaftenExport.Text = "Eigenchaften Export"
        Me.btnEigenschaftenExport.UseVisualStyleBackColor = True
        '
        'btnBlattformatExport
        '
        Me.btnBlattformatExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBlattformatExport.Location = New System.Drawing.Point(176, 49)
        Me.btnBlattformatExport.Name = "btnBlattformatExport"
        Me.btnBlattformatExport.Size = New System.Drawing.Size(144, 23)
        Me.btnBlattformatExport.TabIndex = 8
        Me.btnBlattformatExport.Text = "Blattformat Export"
        Me.btnBlattformatExport.UseVisualStyleBackColor = True
        '
        'btnEinlesenKat
        '
        Me.btnEinlesenKat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEinlesenKat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEinlesenKat.Location = New System.Drawing.Point(8, 107)
        Me.btnEinlesenKat.Name = "btnEinlesenKat"
        Me.btnEinlesenKat.Size = New System.Drawing.Size(161, 23)
        Me.btnEinlesenKat.TabIndex = 6
        Me.btnEinlesenKat.Text = "Kategorisierung einlesen..."
        '
        'btnEigenschaften
        '
        Me.btnEigenschaften.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEigenschaften.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEigenschaften.Location = New System.Drawing.Point(8, 78)
        Me.btnEigenschaften.Name = "btnEigenschaften"
        Me.btnEigenschaften.Size = New System.Drawing.Size(161, 23)
        Me.btnEigenschaften.TabIndex = 5
        Me.btnEigenschaften.Text = "Eigenschaften einlesen..."
        '
        'btnBlattformate
        '
        Me.btnBlattformate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBlattformate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBlattformate.Location = New System.Drawing.Point(8, 49)
        Me.btnBlattformate.Name = "btnBlattformate"
        Me.btnBlattformate.Size = New System.Drawing.Size(161, 23)
        Me.btnBlattformate.TabIndex = 4
        Me.btnBlattformate.Text = "Blattformate einlesen..."
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnAufbereitung)
        Me.Panel4.Controls.Add(Me.btnSchliessen)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(4, 362)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(337, 32)
        Me.Panel4.TabIndex = 4
        '
        'btnAufbereitung
        '
        Me.btnAufbereitung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAufbereitung.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAufbereitung.Location = New System.Drawing.Point(12, 5)
        Me.btnAufbereitung.Name = "btnAufbereitung"
        Me.btnAufbereitung.Size = New System.Drawing.Size(161, 23)
        Me.btnAufbereitung.TabIndex = 1
        Me.btnAufbereitung.Text = "&Aufbereitung"
        Me.btnAufbereitung.Visible = False
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSchliessen.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSchliessen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSchliessen.Location = New System.Drawing.Point(244, 5)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(80, 23)
        Me.btnSchliessen.TabIndex = 0
        Me.btnSchliessen.Text = "Schließen"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DereferenceLinks = False
        '
        'ContextMenuKategorie
        '
        Me.ContextMenuKategorie.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miBaugruppen, Me.miBauteile, Me.miZeichnungen})
        '
        'miBaugruppen
        '
        Me.miBaugruppen.DefaultItem = True
        Me.miBaugruppen.Index = 0
        Me.miBaugruppen.Text = "Baugruppen"
        '
        'miBauteile
        '
        Me.miBauteile.Index = 1
        Me.miBauteile.Text = "Bauteile"
        '
        'miZeichnungen
        '
        Me.miZeichnungen.Index = 2
        Me.miZeichnungen.Text = "Zeichnungen"
        '
        'FFPrepMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnSchliessen
        Me.ClientSize = New System.Drawing.Size(345, 398)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FFPrepMain"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.Text = "FFPrep"
        Me.Panel1.ResumeLayout(False)
        Me.gbDatenbank.ResumeLayout(False)
        Me.gbDatenbank.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.gbTasks.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.gbExtras.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
