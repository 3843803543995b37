Partial Class MetadatenForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist NICHT möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonModelToDraft = New System.Windows.Forms.Button()
        Me.OpenZusDoku = New System.Windows.Forms.OpenFileDialog()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.TabBenDef = New System.Windows.Forms.TabPage()
        Me.bBenDefCommit = New System.Windows.Forms.Button()
        Me.bBenDefRemove = New System.Windows.Forms.Button()
        Me.cbBenDefType = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbBenDefName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LVBenDef = New System.Windows.Forms.ListView()
        Me.BenDefName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BenDefWert = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Typ = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabZusDoku = New System.Windows.Forms.TabPage()
        Me.BtnOeffnen = New System.Windows.Forms.Button()
        Me.BtnEntfernen = New System.Windows.Forms.Button()
        Me.btnAddZusDoku = New System.Windows.Forms.Button()
        Me.lvZusDoku = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.TabHauptwerte = New System.Windows.Forms.TabPage()
        Me.ausKategorisierung = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbHWG = New System.Windows.Forms.TextBox()
        Me.tbHWF = New System.Windows.Forms.TextBox()
        Me.tbHWE = New System.Windows.Forms.TextBox()
        Me.tbHWD = New System.Windows.Forms.TextBox()
        Me.tbHWC = New System.Windows.Forms.TextBox()
        Me.tbHWB = New System.Windows.Forms.TextBox()
        Me.tbHWA = New System.Windows.Forms.TextBox()
        Me.lblAliasG = New System.Windows.Forms.Label()
        Me.lblAliasF = New System.Windows.Forms.Label()
        Me.lblAliasE = New System.Windows.Forms.Label()
        Me.lblAliasD = New System.Windows.Forms.Label()
        Me.lblAliasC = New System.Windows.Forms.Label()
        Me.lblAliasB = New System.Windows.Forms.Label()
        Me.lblAliasA = New System.Windows.Forms.Label()
        Me.TabInfo = New System.Windows.Forms.TabPage()
        Me.BtnKategorisieren = New System.Windows.Forms.Button()
        Me.Anmerkungen = New System.Windows.Forms.TextBox()
        Me.lblKommentar = New System.Windows.Forms.Label()
        Me.lblSchluesselwoerter = New System.Windows.Forms.Label()
        Me.lblKategorie = New System.Windows.Forms.Label()
        Me.lblManager = New System.Windows.Forms.Label()
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.lblAutor = New System.Windows.Forms.Label()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.lblThema = New System.Windows.Forms.Label()
        Me.TabAllgemein = New System.Windows.Forms.TabPage()
        Me.btnErstelltJetztFuellen = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ErstelltDatumOriginal = New System.Windows.Forms.TextBox()
        Me.ErstelltNameOriginal = New System.Windows.Forms.TextBox()
        Me.Gewicht = New System.Windows.Forms.TextBox()
        Me.lblErstelltAm = New System.Windows.Forms.Label()
        Me.lblErstelltVon = New System.Windows.Forms.Label()
        Me.lblGewicht = New System.Windows.Forms.Label()
        Me.lblMaterial = New System.Windows.Forms.Label()
        Me.lblProjekt = New System.Windows.Forms.Label()
        Me.TabKennung = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.RevBez = New System.Windows.Forms.TextBox()
        Me.RevText = New System.Windows.Forms.TextBox()
        Me.ArtikelNr = New System.Windows.Forms.TextBox()
        Me.DokuBez = New System.Windows.Forms.TextBox()
        Me.lblRevision = New System.Windows.Forms.Label()
        Me.LabelRevInfo = New System.Windows.Forms.Label()
        Me.lblRevisionsbeschreibung = New System.Windows.Forms.Label()
        Me.ButtonANrFromFile = New System.Windows.Forms.Button()
        Me.lblArtikelnummer = New System.Windows.Forms.Label()
        Me.ButtonDokuBezFromFile = New System.Windows.Forms.Button()
        Me.lblDokuBez = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabFixedBenDef = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblUserDef10 = New System.Windows.Forms.Label()
        Me.lblUserDef9 = New System.Windows.Forms.Label()
        Me.lblUserDef8 = New System.Windows.Forms.Label()
        Me.lblUserDef7 = New System.Windows.Forms.Label()
        Me.lblUserDef6 = New System.Windows.Forms.Label()
        Me.lblUserDef5 = New System.Windows.Forms.Label()
        Me.lblUserDef4 = New System.Windows.Forms.Label()
        Me.lblBenennung3 = New System.Windows.Forms.Label()
        Me.lblBenennung2 = New System.Windows.Forms.Label()
        Me.lblBenennung1 = New System.Windows.Forms.Label()
        Me.cbMaterial = New FastFinderCommons.AutoCompleteCombobox()
        Me.Projekt = New FastFinderCommons.AutoCompleteCombobox()
        Me.KategorieOldStyle = New FastFinderCommons.AutoCompleteCombobox()
        Me.Firma = New FastFinderCommons.AutoCompleteCombobox()
        Me.Manager = New FastFinderCommons.AutoCompleteCombobox()
        Me.Autor = New FastFinderCommons.AutoCompleteCombobox()
        Me.Thema = New FastFinderCommons.AutoCompleteCombobox()
        Me.Titel = New FastFinderCommons.AutoCompleteCombobox()
        Me.Kategories = New MultiComboBox()
        Me.Stichwoerter = New MultiComboBox()
        Me.cbAliasG = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasF = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasE = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasD = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasC = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasB = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbAliasA = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef10 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef9 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef8 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef7 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef6 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef5 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef4 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef3 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef2 = New FastFinderCommons.AutoCompleteCombobox()
        Me.UserDef1 = New FastFinderCommons.AutoCompleteCombobox()
        Me.cbBenDefValue = New FastFinderCommons.AutoCompleteCombobox()
        Me.TabBenDef.SuspendLayout()
        Me.TabZusDoku.SuspendLayout()
        Me.TabHauptwerte.SuspendLayout()
        Me.TabInfo.SuspendLayout()
        Me.TabAllgemein.SuspendLayout()
        Me.TabKennung.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabFixedBenDef.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(506, 411)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(594, 411)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonModelToDraft
        '
        Me.ButtonModelToDraft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonModelToDraft.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonModelToDraft.Location = New System.Drawing.Point(8, 411)
        Me.ButtonModelToDraft.Name = "ButtonModelToDraft"
        Me.ButtonModelToDraft.Size = New System.Drawing.Size(152, 23)
        Me.ButtonModelToDraft.TabIndex = 3
        Me.ButtonModelToDraft.Text = "Von Modell übernehmen..."
        '
        'OpenZusDoku
        '
        Me.OpenZusDoku.AddExtension = False
        Me.OpenZusDoku.Filter = "Alle Dateien|*.*"
        Me.OpenZusDoku.Multiselect = True
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Dateiname"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Pfad- und Dateiname"
        '
        'TabBenDef
        '
        Me.TabBenDef.BackColor = System.Drawing.Color.Transparent
        Me.TabBenDef.Controls.Add(Me.bBenDefCommit)
        Me.TabBenDef.Controls.Add(Me.bBenDefRemove)
        Me.TabBenDef.Controls.Add(Me.cbBenDefType)
        Me.TabBenDef.Controls.Add(Me.Label16)
        Me.TabBenDef.Controls.Add(Me.Label15)
        Me.TabBenDef.Controls.Add(Me.tbBenDefName)
        Me.TabBenDef.Controls.Add(Me.Label14)
        Me.TabBenDef.Controls.Add(Me.cbBenDefValue)
        Me.TabBenDef.Controls.Add(Me.LVBenDef)
        Me.TabBenDef.Location = New System.Drawing.Point(4, 22)
        Me.TabBenDef.Name = "TabBenDef"
        Me.TabBenDef.Size = New System.Drawing.Size(658, 369)
        Me.TabBenDef.TabIndex = 7
        Me.TabBenDef.Text = "Benutzerdef."
        Me.TabBenDef.UseVisualStyleBackColor = True
        '
        'bBenDefCommit
        '
        Me.bBenDefCommit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bBenDefCommit.Location = New System.Drawing.Point(562, 160)
        Me.bBenDefCommit.Name = "bBenDefCommit"
        Me.bBenDefCommit.Size = New System.Drawing.Size(88, 23)
        Me.bBenDefCommit.TabIndex = 125
        Me.bBenDefCommit.Text = "Hinzufügen"
        '
        'bBenDefRemove
        '
        Me.bBenDefRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bBenDefRemove.Location = New System.Drawing.Point(466, 160)
        Me.bBenDefRemove.Name = "bBenDefRemove"
        Me.bBenDefRemove.Size = New System.Drawing.Size(88, 23)
        Me.bBenDefRemove.TabIndex = 124
        Me.bBenDefRemove.Text = "Entfernen"
        '
        'cbBenDefType
        '
        Me.cbBenDefType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbBenDefType.Location = New System.Drawing.Point(466, 120)
        Me.cbBenDefType.Name = "cbBenDefType"
        Me.cbBenDefType.Size = New System.Drawing.Size(184, 21)
        Me.cbBenDefType.TabIndex = 123
        Me.cbBenDefType.Text = "ComboBox1"
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Location = New System.Drawing.Point(466, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 16)
        Me.Label16.TabIndex = 122
        Me.Label16.Text = "Typ:"
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.Location = New System.Drawing.Point(466, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 16)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Wert:"
        '
        'tbBenDefName
        '
        Me.tbBenDefName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbBenDefName.Location = New System.Drawing.Point(466, 24)
        Me.tbBenDefName.Name = "tbBenDefName"
        Me.tbBenDefName.Size = New System.Drawing.Size(184, 20)
        Me.tbBenDefName.TabIndex = 3
        Me.tbBenDefName.Text = "TextBox1"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Location = New System.Drawing.Point(466, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Name:"
        '
        'LVBenDef
        '
        Me.LVBenDef.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVBenDef.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BenDefName, Me.BenDefWert, Me.Typ})
        Me.LVBenDef.FullRowSelect = True
        Me.LVBenDef.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVBenDef.HideSelection = False
        Me.LVBenDef.Location = New System.Drawing.Point(8, 8)
        Me.LVBenDef.MultiSelect = False
        Me.LVBenDef.Name = "LVBenDef"
        Me.LVBenDef.Size = New System.Drawing.Size(450, 355)
        Me.LVBenDef.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVBenDef.TabIndex = 1
        Me.LVBenDef.UseCompatibleStateImageBehavior = False
        Me.LVBenDef.View = System.Windows.Forms.View.Details
        '
        'BenDefName
        '
        Me.BenDefName.Text = "Name"
        '
        'BenDefWert
        '
        Me.BenDefWert.Text = "Wert"
        Me.BenDefWert.Width = 180
        '
        'Typ
        '
        Me.Typ.Text = "Typ"
        '
        'TabZusDoku
        '
        Me.TabZusDoku.BackColor = System.Drawing.Color.Transparent
        Me.TabZusDoku.Controls.Add(Me.BtnOeffnen)
        Me.TabZusDoku.Controls.Add(Me.BtnEntfernen)
        Me.TabZusDoku.Controls.Add(Me.btnAddZusDoku)
        Me.TabZusDoku.Controls.Add(Me.lvZusDoku)
        Me.TabZusDoku.Location = New System.Drawing.Point(4, 22)
        Me.TabZusDoku.Name = "TabZusDoku"
        Me.TabZusDoku.Size = New System.Drawing.Size(658, 369)
        Me.TabZusDoku.TabIndex = 6
        Me.TabZusDoku.Text = "Zus. Dokumente"
        Me.TabZusDoku.UseVisualStyleBackColor = True
        '
        'BtnOeffnen
        '
        Me.BtnOeffnen.Enabled = False
        Me.BtnOeffnen.Location = New System.Drawing.Point(8, 72)
        Me.BtnOeffnen.Name = "BtnOeffnen"
        Me.BtnOeffnen.Size = New System.Drawing.Size(96, 23)
        Me.BtnOeffnen.TabIndex = 3
        Me.BtnOeffnen.Text = "Öffnen"
        '
        'BtnEntfernen
        '
        Me.BtnEntfernen.Enabled = False
        Me.BtnEntfernen.Location = New System.Drawing.Point(8, 40)
        Me.BtnEntfernen.Name = "BtnEntfernen"
        Me.BtnEntfernen.Size = New System.Drawing.Size(96, 23)
        Me.BtnEntfernen.TabIndex = 2
        Me.BtnEntfernen.Text = "Entfernen"
        '
        'btnAddZusDoku
        '
        Me.btnAddZusDoku.Location = New System.Drawing.Point(8, 8)
        Me.btnAddZusDoku.Name = "btnAddZusDoku"
        Me.btnAddZusDoku.Size = New System.Drawing.Size(96, 23)
        Me.btnAddZusDoku.TabIndex = 1
        Me.btnAddZusDoku.Text = "Hinzufügen..."
        '
        'lvZusDoku
        '
        Me.lvZusDoku.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvZusDoku.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvZusDoku.FullRowSelect = True
        Me.lvZusDoku.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvZusDoku.HideSelection = False
        Me.lvZusDoku.Location = New System.Drawing.Point(112, 8)
        Me.lvZusDoku.Name = "lvZusDoku"
        Me.lvZusDoku.Size = New System.Drawing.Size(538, 355)
        Me.lvZusDoku.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvZusDoku.TabIndex = 0
        Me.lvZusDoku.UseCompatibleStateImageBehavior = False
        Me.lvZusDoku.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Dateiname"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Pfad- und Dateiname"
        '
        'TabHauptwerte
        '
        Me.TabHauptwerte.BackColor = System.Drawing.Color.Transparent
        Me.TabHauptwerte.Controls.Add(Me.ausKategorisierung)
        Me.TabHauptwerte.Controls.Add(Me.Label13)
        Me.TabHauptwerte.Controls.Add(Me.Label12)
        Me.TabHauptwerte.Controls.Add(Me.tbHWG)
        Me.TabHauptwerte.Controls.Add(Me.tbHWF)
        Me.TabHauptwerte.Controls.Add(Me.tbHWE)
        Me.TabHauptwerte.Controls.Add(Me.tbHWD)
        Me.TabHauptwerte.Controls.Add(Me.tbHWC)
        Me.TabHauptwerte.Controls.Add(Me.tbHWB)
        Me.TabHauptwerte.Controls.Add(Me.tbHWA)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasG)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasF)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasE)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasD)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasC)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasB)
        Me.TabHauptwerte.Controls.Add(Me.lblAliasA)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasG)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasF)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasE)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasD)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasC)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasB)
        Me.TabHauptwerte.Controls.Add(Me.cbAliasA)
        Me.TabHauptwerte.Location = New System.Drawing.Point(4, 22)
        Me.TabHauptwerte.Name = "TabHauptwerte"
        Me.TabHauptwerte.Size = New System.Drawing.Size(658, 369)
        Me.TabHauptwerte.TabIndex = 5
        Me.TabHauptwerte.Text = "Hauptwerte"
        Me.TabHauptwerte.UseVisualStyleBackColor = True
        '
        'ausKategorisierung
        '
        Me.ausKategorisierung.Location = New System.Drawing.Point(63, 323)
        Me.ausKategorisierung.Name = "ausKategorisierung"
        Me.ausKategorisierung.Size = New System.Drawing.Size(152, 23)
        Me.ausKategorisierung.TabIndex = 143
        Me.ausKategorisierung.Text = "aus Kategorisierung"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(394, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 142
        Me.Label13.Text = "Werte"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(60, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(152, 16)
        Me.Label12.TabIndex = 141
        Me.Label12.Text = "Bezeichnung/Alias"
        '
        'tbHWG
        '
        Me.tbHWG.Location = New System.Drawing.Point(394, 286)
        Me.tbHWG.Name = "tbHWG"
        Me.tbHWG.Size = New System.Drawing.Size(96, 20)
        Me.tbHWG.TabIndex = 140
        Me.tbHWG.Text = "TextBox7"
        '
        'tbHWF
        '
        Me.tbHWF.Location = New System.Drawing.Point(394, 246)
        Me.tbHWF.Name = "tbHWF"
        Me.tbHWF.Size = New System.Drawing.Size(96, 20)
        Me.tbHWF.TabIndex = 137
        Me.tbHWF.Text = "TextBox6"
        '
        'tbHWE
        '
        Me.tbHWE.Location = New System.Drawing.Point(394, 207)
        Me.tbHWE.Name = "tbHWE"
        Me.tbHWE.Size = New System.Drawing.Size(96, 20)
        Me.tbHWE.TabIndex = 134
        Me.tbHWE.Text = "TextBox5"
        '
        'tbHWD
        '
        Me.tbHWD.Location = New System.Drawing.Point(394, 168)
        Me.tbHWD.Name = "tbHWD"
        Me.tbHWD.Size = New System.Drawing.Size(96, 20)
        Me.tbHWD.TabIndex = 131
        Me.tbHWD.Text = "TextBox4"
        '
        'tbHWC
        '
        Me.tbHWC.Location = New System.Drawing.Point(394, 130)
        Me.tbHWC.Name = "tbHWC"
        Me.tbHWC.Size = New System.Drawing.Size(96, 20)
        Me.tbHWC.TabIndex = 128
        Me.tbHWC.Text = "TextBox3"
        '
        'tbHWB
        '
        Me.tbHWB.Location = New System.Drawing.Point(394, 88)
        Me.tbHWB.Name = "tbHWB"
        Me.tbHWB.Size = New System.Drawing.Size(96, 20)
        Me.tbHWB.TabIndex = 125
        Me.tbHWB.Text = "TextBox2"
        '
        'tbHWA
        '
        Me.tbHWA.Location = New System.Drawing.Point(394, 48)
        Me.tbHWA.Name = "tbHWA"
        Me.tbHWA.Size = New System.Drawing.Size(96, 20)
        Me.tbHWA.TabIndex = 122
        Me.tbHWA.Text = "TextBox1"
        '
        'lblAliasG
        '
        Me.lblAliasG.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasG.Location = New System.Drawing.Point(31, 286)
        Me.lblAliasG.Name = "lblAliasG"
        Me.lblAliasG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasG.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasG.TabIndex = 139
        Me.lblAliasG.Text = "G:"
        Me.lblAliasG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasF
        '
        Me.lblAliasF.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasF.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasF.Location = New System.Drawing.Point(31, 246)
        Me.lblAliasF.Name = "lblAliasF"
        Me.lblAliasF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasF.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasF.TabIndex = 136
        Me.lblAliasF.Text = "F:"
        Me.lblAliasF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasE
        '
        Me.lblAliasE.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasE.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasE.Location = New System.Drawing.Point(31, 207)
        Me.lblAliasE.Name = "lblAliasE"
        Me.lblAliasE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasE.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasE.TabIndex = 133
        Me.lblAliasE.Text = "E:"
        Me.lblAliasE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasD
        '
        Me.lblAliasD.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasD.Location = New System.Drawing.Point(31, 168)
        Me.lblAliasD.Name = "lblAliasD"
        Me.lblAliasD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasD.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasD.TabIndex = 130
        Me.lblAliasD.Text = "D:"
        Me.lblAliasD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasC
        '
        Me.lblAliasC.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasC.Location = New System.Drawing.Point(31, 130)
        Me.lblAliasC.Name = "lblAliasC"
        Me.lblAliasC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasC.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasC.TabIndex = 127
        Me.lblAliasC.Text = "C:"
        Me.lblAliasC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasB
        '
        Me.lblAliasB.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasB.Location = New System.Drawing.Point(31, 88)
        Me.lblAliasB.Name = "lblAliasB"
        Me.lblAliasB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasB.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasB.TabIndex = 124
        Me.lblAliasB.Text = "B:"
        Me.lblAliasB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAliasA
        '
        Me.lblAliasA.BackColor = System.Drawing.Color.Transparent
        Me.lblAliasA.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAliasA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAliasA.Location = New System.Drawing.Point(31, 48)
        Me.lblAliasA.Name = "lblAliasA"
        Me.lblAliasA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAliasA.Size = New System.Drawing.Size(32, 20)
        Me.lblAliasA.TabIndex = 121
        Me.lblAliasA.Text = "A:"
        Me.lblAliasA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabInfo
        '
        Me.TabInfo.BackColor = System.Drawing.Color.Transparent
        Me.TabInfo.Controls.Add(Me.KategorieOldStyle)
        Me.TabInfo.Controls.Add(Me.BtnKategorisieren)
        Me.TabInfo.Controls.Add(Me.Anmerkungen)
        Me.TabInfo.Controls.Add(Me.lblKommentar)
        Me.TabInfo.Controls.Add(Me.lblSchluesselwoerter)
        Me.TabInfo.Controls.Add(Me.lblKategorie)
        Me.TabInfo.Controls.Add(Me.lblManager)
        Me.TabInfo.Controls.Add(Me.lblFirma)
        Me.TabInfo.Controls.Add(Me.lblAutor)
        Me.TabInfo.Controls.Add(Me.lblTitel)
        Me.TabInfo.Controls.Add(Me.lblThema)
        Me.TabInfo.Controls.Add(Me.Firma)
        Me.TabInfo.Controls.Add(Me.Manager)
        Me.TabInfo.Controls.Add(Me.Autor)
        Me.TabInfo.Controls.Add(Me.Thema)
        Me.TabInfo.Controls.Add(Me.Titel)
        Me.TabInfo.Controls.Add(Me.Kategories)
        Me.TabInfo.Controls.Add(Me.Stichwoerter)
        Me.TabInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabInfo.Name = "TabInfo"
        Me.TabInfo.Size = New System.Drawing.Size(658, 369)
        Me.TabInfo.TabIndex = 2
        Me.TabInfo.Text = "Info"
        Me.TabInfo.UseVisualStyleBackColor = True
        '
        'BtnKategorisieren
        '
        Me.BtnKategorisieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnKategorisieren.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnKategorisieren.Location = New System.Drawing.Point(285, 193)
        Me.BtnKategorisieren.Name = "BtnKategorisieren"
        Me.BtnKategorisieren.Size = New System.Drawing.Size(165, 20)
        Me.BtnKategorisieren.TabIndex = 130
        Me.BtnKategorisieren.Text = "Kategorisieren"
        '
        'Anmerkungen
        '
        Me.Anmerkungen.AcceptsReturn = True
        Me.Anmerkungen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Anmerkungen.BackColor = System.Drawing.SystemColors.Window
        Me.Anmerkungen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Anmerkungen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Anmerkungen.Location = New System.Drawing.Point(155, 248)
        Me.Anmerkungen.MaxLength = 0
        Me.Anmerkungen.Multiline = True
        Me.Anmerkungen.Name = "Anmerkungen"
        Me.Anmerkungen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Anmerkungen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Anmerkungen.Size = New System.Drawing.Size(485, 78)
        Me.Anmerkungen.TabIndex = 129
        '
        'lblKommentar
        '
        Me.lblKommentar.BackColor = System.Drawing.Color.Transparent
        Me.lblKommentar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKommentar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKommentar.Location = New System.Drawing.Point(5, 246)
        Me.lblKommentar.Name = "lblKommentar"
        Me.lblKommentar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKommentar.Size = New System.Drawing.Size(146, 20)
        Me.lblKommentar.TabIndex = 128
        Me.lblKommentar.Text = "Kommentar:"
        Me.lblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSchluesselwoerter
        '
        Me.lblSchluesselwoerter.BackColor = System.Drawing.Color.Transparent
        Me.lblSchluesselwoerter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSchluesselwoerter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSchluesselwoerter.Location = New System.Drawing.Point(5, 218)
        Me.lblSchluesselwoerter.Name = "lblSchluesselwoerter"
        Me.lblSchluesselwoerter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSchluesselwoerter.Size = New System.Drawing.Size(146, 20)
        Me.lblSchluesselwoerter.TabIndex = 126
        Me.lblSchluesselwoerter.Text = "Schlüsselwörter:"
        Me.lblSchluesselwoerter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKategorie
        '
        Me.lblKategorie.BackColor = System.Drawing.Color.Transparent
        Me.lblKategorie.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKategorie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKategorie.Location = New System.Drawing.Point(5, 165)
        Me.lblKategorie.Name = "lblKategorie"
        Me.lblKategorie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKategorie.Size = New System.Drawing.Size(146, 20)
        Me.lblKategorie.TabIndex = 124
        Me.lblKategorie.Text = "Kategorie:"
        Me.lblKategorie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblManager
        '
        Me.lblManager.BackColor = System.Drawing.Color.Transparent
        Me.lblManager.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblManager.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblManager.Location = New System.Drawing.Point(5, 111)
        Me.lblManager.Name = "lblManager"
        Me.lblManager.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblManager.Size = New System.Drawing.Size(146, 20)
        Me.lblManager.TabIndex = 118
        Me.lblManager.Text = "Manager:"
        Me.lblManager.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFirma
        '
        Me.lblFirma.BackColor = System.Drawing.Color.Transparent
        Me.lblFirma.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirma.Location = New System.Drawing.Point(5, 138)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirma.Size = New System.Drawing.Size(146, 20)
        Me.lblFirma.TabIndex = 117
        Me.lblFirma.Text = "Firma:"
        Me.lblFirma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAutor
        '
        Me.lblAutor.BackColor = System.Drawing.Color.Transparent
        Me.lblAutor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutor.Location = New System.Drawing.Point(5, 86)
        Me.lblAutor.Name = "lblAutor"
        Me.lblAutor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutor.Size = New System.Drawing.Size(146, 20)
        Me.lblAutor.TabIndex = 116
        Me.lblAutor.Text = "Autor:"
        Me.lblAutor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitel
        '
        Me.lblTitel.BackColor = System.Drawing.Color.Transparent
        Me.lblTitel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitel.Location = New System.Drawing.Point(5, 30)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitel.Size = New System.Drawing.Size(146, 20)
        Me.lblTitel.TabIndex = 115
        Me.lblTitel.Text = "Titel:"
        Me.lblTitel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblThema
        '
        Me.lblThema.BackColor = System.Drawing.Color.Transparent
        Me.lblThema.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThema.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThema.Location = New System.Drawing.Point(5, 57)
        Me.lblThema.Name = "lblThema"
        Me.lblThema.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThema.Size = New System.Drawing.Size(146, 20)
        Me.lblThema.TabIndex = 114
        Me.lblThema.Text = "Thema:"
        Me.lblThema.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabAllgemein
        '
        Me.TabAllgemein.BackColor = System.Drawing.Color.Transparent
        Me.TabAllgemein.Controls.Add(Me.btnErstelltJetztFuellen)
        Me.TabAllgemein.Controls.Add(Me.Label4)
        Me.TabAllgemein.Controls.Add(Me.ErstelltDatumOriginal)
        Me.TabAllgemein.Controls.Add(Me.ErstelltNameOriginal)
        Me.TabAllgemein.Controls.Add(Me.Gewicht)
        Me.TabAllgemein.Controls.Add(Me.lblErstelltAm)
        Me.TabAllgemein.Controls.Add(Me.lblErstelltVon)
        Me.TabAllgemein.Controls.Add(Me.lblGewicht)
        Me.TabAllgemein.Controls.Add(Me.lblMaterial)
        Me.TabAllgemein.Controls.Add(Me.lblProjekt)
        Me.TabAllgemein.Controls.Add(Me.cbMaterial)
        Me.TabAllgemein.Controls.Add(Me.Projekt)
        Me.TabAllgemein.Location = New System.Drawing.Point(4, 22)
        Me.TabAllgemein.Name = "TabAllgemein"
        Me.TabAllgemein.Size = New System.Drawing.Size(658, 369)
        Me.TabAllgemein.TabIndex = 1
        Me.TabAllgemein.Text = "Allgemein"
        Me.TabAllgemein.UseVisualStyleBackColor = True
        '
        'btnErstelltJetztFuellen
        '
        Me.btnErstelltJetztFuellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnErstelltJetztFuellen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnErstelltJetztFuellen.Location = New System.Drawing.Point(552, 297)
        Me.btnErstelltJetztFuellen.Name = "btnErstelltJetztFuellen"
        Me.btnErstelltJetztFuellen.Size = New System.Drawing.Size(88, 23)
        Me.btnErstelltJetztFuellen.TabIndex = 131
        Me.btnErstelltJetztFuellen.Text = "jetzt füllen"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(153, 294)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(403, 35)
        Me.Label4.TabIndex = 130
        Me.Label4.Text = "Sind diese Felder beide leer, werden sie beim Speichern des Dokuments automatisch" & _
            " gefüllt."
        '
        'ErstelltDatumOriginal
        '
        Me.ErstelltDatumOriginal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErstelltDatumOriginal.Location = New System.Drawing.Point(155, 271)
        Me.ErstelltDatumOriginal.Name = "ErstelltDatumOriginal"
        Me.ErstelltDatumOriginal.Size = New System.Drawing.Size(485, 20)
        Me.ErstelltDatumOriginal.TabIndex = 129
        Me.ErstelltDatumOriginal.Text = "TextBox2"
        '
        'ErstelltNameOriginal
        '
        Me.ErstelltNameOriginal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErstelltNameOriginal.Location = New System.Drawing.Point(155, 245)
        Me.ErstelltNameOriginal.Name = "ErstelltNameOriginal"
        Me.ErstelltNameOriginal.Size = New System.Drawing.Size(485, 20)
        Me.ErstelltNameOriginal.TabIndex = 127
        Me.ErstelltNameOriginal.Text = "TextBox1"
        '
        'Gewicht
        '
        Me.Gewicht.BackColor = System.Drawing.SystemColors.Window
        Me.Gewicht.Location = New System.Drawing.Point(155, 83)
        Me.Gewicht.Name = "Gewicht"
        Me.Gewicht.Size = New System.Drawing.Size(71, 20)
        Me.Gewicht.TabIndex = 122
        Me.Gewicht.Text = "TextBox2"
        '
        'lblErstelltAm
        '
        Me.lblErstelltAm.Location = New System.Drawing.Point(5, 270)
        Me.lblErstelltAm.Name = "lblErstelltAm"
        Me.lblErstelltAm.Size = New System.Drawing.Size(146, 20)
        Me.lblErstelltAm.TabIndex = 128
        Me.lblErstelltAm.Text = "Erstellt am:"
        Me.lblErstelltAm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblErstelltVon
        '
        Me.lblErstelltVon.Location = New System.Drawing.Point(5, 244)
        Me.lblErstelltVon.Name = "lblErstelltVon"
        Me.lblErstelltVon.Size = New System.Drawing.Size(146, 20)
        Me.lblErstelltVon.TabIndex = 126
        Me.lblErstelltVon.Text = "Erstellt von:"
        Me.lblErstelltVon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGewicht
        '
        Me.lblGewicht.BackColor = System.Drawing.Color.Transparent
        Me.lblGewicht.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGewicht.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGewicht.Location = New System.Drawing.Point(5, 82)
        Me.lblGewicht.Name = "lblGewicht"
        Me.lblGewicht.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGewicht.Size = New System.Drawing.Size(146, 20)
        Me.lblGewicht.TabIndex = 95
        Me.lblGewicht.Text = "Gewicht:"
        Me.lblGewicht.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaterial
        '
        Me.lblMaterial.BackColor = System.Drawing.Color.Transparent
        Me.lblMaterial.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMaterial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaterial.Location = New System.Drawing.Point(5, 55)
        Me.lblMaterial.Name = "lblMaterial"
        Me.lblMaterial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaterial.Size = New System.Drawing.Size(146, 20)
        Me.lblMaterial.TabIndex = 96
        Me.lblMaterial.Text = "Material:"
        Me.lblMaterial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjekt
        '
        Me.lblProjekt.BackColor = System.Drawing.Color.Transparent
        Me.lblProjekt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProjekt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProjekt.Location = New System.Drawing.Point(5, 28)
        Me.lblProjekt.Name = "lblProjekt"
        Me.lblProjekt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProjekt.Size = New System.Drawing.Size(146, 20)
        Me.lblProjekt.TabIndex = 97
        Me.lblProjekt.Text = "Projekt:"
        Me.lblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabKennung
        '
        Me.TabKennung.BackColor = System.Drawing.Color.Transparent
        Me.TabKennung.Controls.Add(Me.Panel2)
        Me.TabKennung.Controls.Add(Me.RevBez)
        Me.TabKennung.Controls.Add(Me.RevText)
        Me.TabKennung.Controls.Add(Me.ArtikelNr)
        Me.TabKennung.Controls.Add(Me.DokuBez)
        Me.TabKennung.Controls.Add(Me.lblRevision)
        Me.TabKennung.Controls.Add(Me.LabelRevInfo)
        Me.TabKennung.Controls.Add(Me.lblRevisionsbeschreibung)
        Me.TabKennung.Controls.Add(Me.ButtonANrFromFile)
        Me.TabKennung.Controls.Add(Me.lblArtikelnummer)
        Me.TabKennung.Controls.Add(Me.ButtonDokuBezFromFile)
        Me.TabKennung.Controls.Add(Me.lblDokuBez)
        Me.TabKennung.Location = New System.Drawing.Point(4, 22)
        Me.TabKennung.Name = "TabKennung"
        Me.TabKennung.Size = New System.Drawing.Size(658, 369)
        Me.TabKennung.TabIndex = 0
        Me.TabKennung.Text = "Kennung"
        Me.TabKennung.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.picPreview)
        Me.Panel2.Location = New System.Drawing.Point(155, 178)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(355, 175)
        Me.Panel2.TabIndex = 11
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(23, 22)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(84, 69)
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'RevBez
        '
        Me.RevBez.Location = New System.Drawing.Point(155, 71)
        Me.RevBez.Name = "RevBez"
        Me.RevBez.Size = New System.Drawing.Size(59, 20)
        Me.RevBez.TabIndex = 9
        Me.RevBez.Text = "TextBox2"
        '
        'RevText
        '
        Me.RevText.AcceptsReturn = True
        Me.RevText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RevText.Location = New System.Drawing.Point(155, 98)
        Me.RevText.MaxLength = 255
        Me.RevText.Multiline = True
        Me.RevText.Name = "RevText"
        Me.RevText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.RevText.Size = New System.Drawing.Size(485, 76)
        Me.RevText.TabIndex = 10
        Me.RevText.Text = "TextBox1"
        '
        'ArtikelNr
        '
        Me.ArtikelNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArtikelNr.Location = New System.Drawing.Point(155, 34)
        Me.ArtikelNr.Name = "ArtikelNr"
        Me.ArtikelNr.Size = New System.Drawing.Size(391, 20)
        Me.ArtikelNr.TabIndex = 4
        '
        'DokuBez
        '
        Me.DokuBez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DokuBez.Location = New System.Drawing.Point(155, 8)
        Me.DokuBez.Name = "DokuBez"
        Me.DokuBez.Size = New System.Drawing.Size(391, 20)
        Me.DokuBez.TabIndex = 1
        '
        'lblRevision
        '
        Me.lblRevision.Location = New System.Drawing.Point(2, 70)
        Me.lblRevision.Name = "lblRevision"
        Me.lblRevision.Size = New System.Drawing.Size(146, 20)
        Me.lblRevision.TabIndex = 9
        Me.lblRevision.Text = "Revision:"
        Me.lblRevision.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelRevInfo
        '
        Me.LabelRevInfo.Location = New System.Drawing.Point(3, 178)
        Me.LabelRevInfo.Name = "LabelRevInfo"
        Me.LabelRevInfo.Size = New System.Drawing.Size(146, 91)
        Me.LabelRevInfo.TabIndex = 8
        Me.LabelRevInfo.Text = "Label1"
        Me.LabelRevInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRevisionsbeschreibung
        '
        Me.lblRevisionsbeschreibung.Location = New System.Drawing.Point(3, 98)
        Me.lblRevisionsbeschreibung.Name = "lblRevisionsbeschreibung"
        Me.lblRevisionsbeschreibung.Size = New System.Drawing.Size(146, 76)
        Me.lblRevisionsbeschreibung.TabIndex = 6
        Me.lblRevisionsbeschreibung.Text = "Revisions- beschreibung:"
        Me.lblRevisionsbeschreibung.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ButtonANrFromFile
        '
        Me.ButtonANrFromFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonANrFromFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonANrFromFile.Location = New System.Drawing.Point(552, 33)
        Me.ButtonANrFromFile.Name = "ButtonANrFromFile"
        Me.ButtonANrFromFile.Size = New System.Drawing.Size(88, 20)
        Me.ButtonANrFromFile.TabIndex = 5
        Me.ButtonANrFromFile.Text = "aus Dateiname"
        '
        'lblArtikelnummer
        '
        Me.lblArtikelnummer.Location = New System.Drawing.Point(2, 33)
        Me.lblArtikelnummer.Name = "lblArtikelnummer"
        Me.lblArtikelnummer.Size = New System.Drawing.Size(146, 20)
        Me.lblArtikelnummer.TabIndex = 3
        Me.lblArtikelnummer.Text = "Artikelnummer"
        Me.lblArtikelnummer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonDokuBezFromFile
        '
        Me.ButtonDokuBezFromFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDokuBezFromFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonDokuBezFromFile.Location = New System.Drawing.Point(552, 7)
        Me.ButtonDokuBezFromFile.Name = "ButtonDokuBezFromFile"
        Me.ButtonDokuBezFromFile.Size = New System.Drawing.Size(88, 20)
        Me.ButtonDokuBezFromFile.TabIndex = 2
        Me.ButtonDokuBezFromFile.Text = "aus Dateiname"
        '
        'lblDokuBez
        '
        Me.lblDokuBez.Location = New System.Drawing.Point(2, 7)
        Me.lblDokuBez.Name = "lblDokuBez"
        Me.lblDokuBez.Size = New System.Drawing.Size(146, 20)
        Me.lblDokuBez.TabIndex = 0
        Me.lblDokuBez.Text = "DokuBez"
        Me.lblDokuBez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabKennung)
        Me.TabControl1.Controls.Add(Me.TabAllgemein)
        Me.TabControl1.Controls.Add(Me.TabInfo)
        Me.TabControl1.Controls.Add(Me.TabHauptwerte)
        Me.TabControl1.Controls.Add(Me.TabZusDoku)
        Me.TabControl1.Controls.Add(Me.TabFixedBenDef)
        Me.TabControl1.Controls.Add(Me.TabBenDef)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(666, 395)
        Me.TabControl1.TabIndex = 0
        '
        'TabFixedBenDef
        '
        Me.TabFixedBenDef.Controls.Add(Me.SplitContainer1)
        Me.TabFixedBenDef.Location = New System.Drawing.Point(4, 22)
        Me.TabFixedBenDef.Name = "TabFixedBenDef"
        Me.TabFixedBenDef.Size = New System.Drawing.Size(658, 369)
        Me.TabFixedBenDef.TabIndex = 8
        Me.TabFixedBenDef.Text = "FixedBenDef"
        Me.TabFixedBenDef.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUserDef4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblBenennung3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblBenennung2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblBenennung1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef10)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef8)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef7)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UserDef1)
        Me.SplitContainer1.Size = New System.Drawing.Size(658, 369)
        Me.SplitContainer1.SplitterDistance = 162
        Me.SplitContainer1.TabIndex = 146
        '
        'lblUserDef10
        '
        Me.lblUserDef10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef10.AutoEllipsis = True
        Me.lblUserDef10.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef10.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef10.Location = New System.Drawing.Point(8, 276)
        Me.lblUserDef10.Name = "lblUserDef10"
        Me.lblUserDef10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef10.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef10.TabIndex = 148
        Me.lblUserDef10.Text = "UserDef10:"
        Me.lblUserDef10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef9
        '
        Me.lblUserDef9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef9.AutoEllipsis = True
        Me.lblUserDef9.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef9.Location = New System.Drawing.Point(8, 246)
        Me.lblUserDef9.Name = "lblUserDef9"
        Me.lblUserDef9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef9.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef9.TabIndex = 145
        Me.lblUserDef9.Text = "UserDef9:"
        Me.lblUserDef9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef8
        '
        Me.lblUserDef8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef8.AutoEllipsis = True
        Me.lblUserDef8.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef8.Location = New System.Drawing.Point(8, 216)
        Me.lblUserDef8.Name = "lblUserDef8"
        Me.lblUserDef8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef8.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef8.TabIndex = 146
        Me.lblUserDef8.Text = "UserDef8:"
        Me.lblUserDef8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef7
        '
        Me.lblUserDef7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef7.AutoEllipsis = True
        Me.lblUserDef7.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef7.Location = New System.Drawing.Point(8, 186)
        Me.lblUserDef7.Name = "lblUserDef7"
        Me.lblUserDef7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef7.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef7.TabIndex = 147
        Me.lblUserDef7.Text = "UserDef7:"
        Me.lblUserDef7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef6
        '
        Me.lblUserDef6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef6.AutoEllipsis = True
        Me.lblUserDef6.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef6.Location = New System.Drawing.Point(8, 156)
        Me.lblUserDef6.Name = "lblUserDef6"
        Me.lblUserDef6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef6.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef6.TabIndex = 142
        Me.lblUserDef6.Text = "UserDef6:"
        Me.lblUserDef6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef5
        '
        Me.lblUserDef5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef5.AutoEllipsis = True
        Me.lblUserDef5.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef5.Location = New System.Drawing.Point(8, 126)
        Me.lblUserDef5.Name = "lblUserDef5"
        Me.lblUserDef5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef5.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef5.TabIndex = 143
        Me.lblUserDef5.Text = "UserDef5:"
        Me.lblUserDef5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserDef4
        '
        Me.lblUserDef4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserDef4.AutoEllipsis = True
        Me.lblUserDef4.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDef4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDef4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDef4.Location = New System.Drawing.Point(8, 96)
        Me.lblUserDef4.Name = "lblUserDef4"
        Me.lblUserDef4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDef4.Size = New System.Drawing.Size(146, 20)
        Me.lblUserDef4.TabIndex = 144
        Me.lblUserDef4.Text = "UserDef4:"
        Me.lblUserDef4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBenennung3
        '
        Me.lblBenennung3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBenennung3.AutoEllipsis = True
        Me.lblBenennung3.BackColor = System.Drawing.Color.Transparent
        Me.lblBenennung3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBenennung3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBenennung3.Location = New System.Drawing.Point(8, 66)
        Me.lblBenennung3.Name = "lblBenennung3"
        Me.lblBenennung3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBenennung3.Size = New System.Drawing.Size(146, 20)
        Me.lblBenennung3.TabIndex = 141
        Me.lblBenennung3.Text = "Benennung3:"
        Me.lblBenennung3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBenennung2
        '
        Me.lblBenennung2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBenennung2.AutoEllipsis = True
        Me.lblBenennung2.BackColor = System.Drawing.Color.Transparent
        Me.lblBenennung2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBenennung2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBenennung2.Location = New System.Drawing.Point(8, 36)
        Me.lblBenennung2.Name = "lblBenennung2"
        Me.lblBenennung2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBenennung2.Size = New System.Drawing.Size(146, 20)
        Me.lblBenennung2.TabIndex = 130
        Me.lblBenennung2.Text = "Benennung2:"
        Me.lblBenennung2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBenennung1
        '
        Me.lblBenennung1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBenennung1.AutoEllipsis = True
        Me.lblBenennung1.BackColor = System.Drawing.Color.Transparent
        Me.lblBenennung1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBenennung1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBenennung1.Location = New System.Drawing.Point(8, 6)
        Me.lblBenennung1.Name = "lblBenennung1"
        Me.lblBenennung1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBenennung1.Size = New System.Drawing.Size(146, 20)
        Me.lblBenennung1.TabIndex = 129
        Me.lblBenennung1.Text = "Benennung1:"
        Me.lblBenennung1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbMaterial
        '
        Me.cbMaterial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMaterial.CaseSensitive = True
        Me.cbMaterial.doAutoComplete = False
        Me.cbMaterial.Location = New System.Drawing.Point(155, 56)
        Me.cbMaterial.Name = "cbMaterial"
        Me.cbMaterial.Size = New System.Drawing.Size(485, 21)
        Me.cbMaterial.Sorted = True
        Me.cbMaterial.TabIndex = 121
        Me.cbMaterial.Text = "AutoCompleteCombobox9"
        '
        'Projekt
        '
        Me.Projekt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Projekt.CaseSensitive = True
        Me.Projekt.doAutoComplete = False
        Me.Projekt.Location = New System.Drawing.Point(155, 29)
        Me.Projekt.Name = "Projekt"
        Me.Projekt.Size = New System.Drawing.Size(485, 21)
        Me.Projekt.Sorted = True
        Me.Projekt.TabIndex = 120
        Me.Projekt.Text = "AutoCompleteCombobox8"
        '
        'KategorieOldStyle
        '
        Me.KategorieOldStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KategorieOldStyle.CaseSensitive = True
        Me.KategorieOldStyle.doAutoComplete = False
        Me.KategorieOldStyle.Location = New System.Drawing.Point(155, 166)
        Me.KategorieOldStyle.Name = "KategorieOldStyle"
        Me.KategorieOldStyle.Size = New System.Drawing.Size(485, 21)
        Me.KategorieOldStyle.Sorted = True
        Me.KategorieOldStyle.TabIndex = 132
        Me.KategorieOldStyle.Text = "KategorieOldStyle"
        '
        'Firma
        '
        Me.Firma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Firma.CaseSensitive = True
        Me.Firma.doAutoComplete = False
        Me.Firma.Location = New System.Drawing.Point(155, 139)
        Me.Firma.Name = "Firma"
        Me.Firma.Size = New System.Drawing.Size(485, 21)
        Me.Firma.Sorted = True
        Me.Firma.TabIndex = 123
        Me.Firma.Text = "AutoCompleteCombobox5"
        '
        'Manager
        '
        Me.Manager.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Manager.CaseSensitive = True
        Me.Manager.doAutoComplete = False
        Me.Manager.Location = New System.Drawing.Point(155, 112)
        Me.Manager.Name = "Manager"
        Me.Manager.Size = New System.Drawing.Size(485, 21)
        Me.Manager.Sorted = True
        Me.Manager.TabIndex = 122
        Me.Manager.Text = "AutoCompleteCombobox4"
        '
        'Autor
        '
        Me.Autor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Autor.CaseSensitive = True
        Me.Autor.doAutoComplete = False
        Me.Autor.Location = New System.Drawing.Point(155, 85)
        Me.Autor.Name = "Autor"
        Me.Autor.Size = New System.Drawing.Size(485, 21)
        Me.Autor.Sorted = True
        Me.Autor.TabIndex = 121
        Me.Autor.Text = "AutoCompleteCombobox3"
        '
        'Thema
        '
        Me.Thema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Thema.CaseSensitive = True
        Me.Thema.doAutoComplete = False
        Me.Thema.Location = New System.Drawing.Point(155, 58)
        Me.Thema.Name = "Thema"
        Me.Thema.Size = New System.Drawing.Size(485, 21)
        Me.Thema.Sorted = True
        Me.Thema.TabIndex = 120
        Me.Thema.Text = "AutoCompleteCombobox2"
        '
        'Titel
        '
        Me.Titel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Titel.CaseSensitive = True
        Me.Titel.doAutoComplete = False
        Me.Titel.Location = New System.Drawing.Point(155, 31)
        Me.Titel.Name = "Titel"
        Me.Titel.Size = New System.Drawing.Size(485, 21)
        Me.Titel.Sorted = True
        Me.Titel.TabIndex = 119
        Me.Titel.Text = "AutoCompleteCombobox1"
        '
        'Kategories
        '
        Me.Kategories.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Kategories.DropDownWidth = 320
        Me.Kategories.ItemHeight = 13
        Me.Kategories.Location = New System.Drawing.Point(155, 166)
        Me.Kategories.MaxDropDownItems = 8
        Me.Kategories.Name = "Kategories"
        Me.Kategories.Separator = "; "
        Me.Kategories.Size = New System.Drawing.Size(485, 21)
        Me.Kategories.TabIndex = 131
        '
        'Stichwoerter
        '
        Me.Stichwoerter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Stichwoerter.DropDownWidth = 320
        Me.Stichwoerter.ItemHeight = 13
        Me.Stichwoerter.Location = New System.Drawing.Point(155, 219)
        Me.Stichwoerter.MaxDropDownItems = 8
        Me.Stichwoerter.Name = "Stichwoerter"
        Me.Stichwoerter.Separator = "; "
        Me.Stichwoerter.Size = New System.Drawing.Size(485, 21)
        Me.Stichwoerter.TabIndex = 127
        '
        'cbAliasG
        '
        Me.cbAliasG.CaseSensitive = True
        Me.cbAliasG.doAutoComplete = False
        Me.cbAliasG.Location = New System.Drawing.Point(63, 286)
        Me.cbAliasG.Name = "cbAliasG"
        Me.cbAliasG.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasG.Sorted = True
        Me.cbAliasG.TabIndex = 138
        Me.cbAliasG.Text = "AutoCompleteCombobox7"
        '
        'cbAliasF
        '
        Me.cbAliasF.CaseSensitive = True
        Me.cbAliasF.doAutoComplete = False
        Me.cbAliasF.Location = New System.Drawing.Point(63, 246)
        Me.cbAliasF.Name = "cbAliasF"
        Me.cbAliasF.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasF.Sorted = True
        Me.cbAliasF.TabIndex = 135
        Me.cbAliasF.Text = "AutoCompleteCombobox6"
        '
        'cbAliasE
        '
        Me.cbAliasE.CaseSensitive = True
        Me.cbAliasE.doAutoComplete = False
        Me.cbAliasE.Location = New System.Drawing.Point(63, 207)
        Me.cbAliasE.Name = "cbAliasE"
        Me.cbAliasE.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasE.Sorted = True
        Me.cbAliasE.TabIndex = 132
        Me.cbAliasE.Text = "AutoCompleteCombobox5"
        '
        'cbAliasD
        '
        Me.cbAliasD.CaseSensitive = True
        Me.cbAliasD.doAutoComplete = False
        Me.cbAliasD.Location = New System.Drawing.Point(63, 168)
        Me.cbAliasD.Name = "cbAliasD"
        Me.cbAliasD.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasD.Sorted = True
        Me.cbAliasD.TabIndex = 129
        Me.cbAliasD.Text = "AutoCompleteCombobox4"
        '
        'cbAliasC
        '
        Me.cbAliasC.CaseSensitive = True
        Me.cbAliasC.doAutoComplete = False
        Me.cbAliasC.Location = New System.Drawing.Point(63, 130)
        Me.cbAliasC.Name = "cbAliasC"
        Me.cbAliasC.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasC.Sorted = True
        Me.cbAliasC.TabIndex = 126
        Me.cbAliasC.Text = "AutoCompleteCombobox3"
        '
        'cbAliasB
        '
        Me.cbAliasB.CaseSensitive = True
        Me.cbAliasB.doAutoComplete = False
        Me.cbAliasB.Location = New System.Drawing.Point(63, 88)
        Me.cbAliasB.Name = "cbAliasB"
        Me.cbAliasB.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasB.Sorted = True
        Me.cbAliasB.TabIndex = 123
        Me.cbAliasB.Text = "AutoCompleteCombobox2"
        '
        'cbAliasA
        '
        Me.cbAliasA.CaseSensitive = True
        Me.cbAliasA.doAutoComplete = False
        Me.cbAliasA.Location = New System.Drawing.Point(63, 48)
        Me.cbAliasA.Name = "cbAliasA"
        Me.cbAliasA.Size = New System.Drawing.Size(325, 21)
        Me.cbAliasA.Sorted = True
        Me.cbAliasA.TabIndex = 120
        Me.cbAliasA.Text = "AutoCompleteCombobox1"
        '
        'UserDef10
        '
        Me.UserDef10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef10.CaseSensitive = True
        Me.UserDef10.doAutoComplete = False
        Me.UserDef10.Location = New System.Drawing.Point(6, 276)
        Me.UserDef10.Name = "UserDef10"
        Me.UserDef10.Size = New System.Drawing.Size(472, 21)
        Me.UserDef10.Sorted = True
        Me.UserDef10.TabIndex = 152
        '
        'UserDef9
        '
        Me.UserDef9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef9.CaseSensitive = True
        Me.UserDef9.doAutoComplete = False
        Me.UserDef9.Location = New System.Drawing.Point(6, 246)
        Me.UserDef9.Name = "UserDef9"
        Me.UserDef9.Size = New System.Drawing.Size(472, 21)
        Me.UserDef9.Sorted = True
        Me.UserDef9.TabIndex = 151
        '
        'UserDef8
        '
        Me.UserDef8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef8.CaseSensitive = True
        Me.UserDef8.doAutoComplete = False
        Me.UserDef8.Location = New System.Drawing.Point(6, 216)
        Me.UserDef8.Name = "UserDef8"
        Me.UserDef8.Size = New System.Drawing.Size(472, 21)
        Me.UserDef8.Sorted = True
        Me.UserDef8.TabIndex = 150
        '
        'UserDef7
        '
        Me.UserDef7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef7.CaseSensitive = True
        Me.UserDef7.doAutoComplete = False
        Me.UserDef7.Location = New System.Drawing.Point(6, 186)
        Me.UserDef7.Name = "UserDef7"
        Me.UserDef7.Size = New System.Drawing.Size(472, 21)
        Me.UserDef7.Sorted = True
        Me.UserDef7.TabIndex = 149
        '
        'UserDef6
        '
        Me.UserDef6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef6.CaseSensitive = True
        Me.UserDef6.doAutoComplete = False
        Me.UserDef6.Location = New System.Drawing.Point(6, 156)
        Me.UserDef6.Name = "UserDef6"
        Me.UserDef6.Size = New System.Drawing.Size(472, 21)
        Me.UserDef6.Sorted = True
        Me.UserDef6.TabIndex = 148
        '
        'UserDef5
        '
        Me.UserDef5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef5.CaseSensitive = True
        Me.UserDef5.doAutoComplete = False
        Me.UserDef5.Location = New System.Drawing.Point(6, 126)
        Me.UserDef5.Name = "UserDef5"
        Me.UserDef5.Size = New System.Drawing.Size(472, 21)
        Me.UserDef5.Sorted = True
        Me.UserDef5.TabIndex = 147
        '
        'UserDef4
        '
        Me.UserDef4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef4.CaseSensitive = True
        Me.UserDef4.doAutoComplete = False
        Me.UserDef4.Location = New System.Drawing.Point(6, 96)
        Me.UserDef4.Name = "UserDef4"
        Me.UserDef4.Size = New System.Drawing.Size(472, 21)
        Me.UserDef4.Sorted = True
        Me.UserDef4.TabIndex = 146
        '
        'UserDef3
        '
        Me.UserDef3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef3.CaseSensitive = True
        Me.UserDef3.doAutoComplete = False
        Me.UserDef3.Location = New System.Drawing.Point(6, 66)
        Me.UserDef3.Name = "UserDef3"
        Me.UserDef3.Size = New System.Drawing.Size(472, 21)
        Me.UserDef3.Sorted = True
        Me.UserDef3.TabIndex = 145
        '
        'UserDef2
        '
        Me.UserDef2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef2.CaseSensitive = True
        Me.UserDef2.doAutoComplete = False
        Me.UserDef2.Location = New System.Drawing.Point(6, 36)
        Me.UserDef2.Name = "UserDef2"
        Me.UserDef2.Size = New System.Drawing.Size(472, 21)
        Me.UserDef2.Sorted = True
        Me.UserDef2.TabIndex = 144
        '
        'UserDef1
        '
        Me.UserDef1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserDef1.CaseSensitive = True
        Me.UserDef1.doAutoComplete = False
        Me.UserDef1.Location = New System.Drawing.Point(6, 6)
        Me.UserDef1.Name = "UserDef1"
        Me.UserDef1.Size = New System.Drawing.Size(472, 21)
        Me.UserDef1.Sorted = True
        Me.UserDef1.TabIndex = 130
        '
        'cbBenDefValue
        '
        Me.cbBenDefValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbBenDefValue.CaseSensitive = True
        Me.cbBenDefValue.doAutoComplete = False
        Me.cbBenDefValue.Location = New System.Drawing.Point(466, 72)
        Me.cbBenDefValue.Name = "cbBenDefValue"
        Me.cbBenDefValue.Size = New System.Drawing.Size(184, 21)
        Me.cbBenDefValue.Sorted = True
        Me.cbBenDefValue.TabIndex = 121
        Me.cbBenDefValue.Text = "AutoCompleteCombobox1"
        '
        'MetadatenForm
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(684, 441)
        Me.Controls.Add(Me.ButtonModelToDraft)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MetadatenForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Metadaten bearbeiten"
        Me.TabBenDef.ResumeLayout(False)
        Me.TabBenDef.PerformLayout()
        Me.TabZusDoku.ResumeLayout(False)
        Me.TabHauptwerte.ResumeLayout(False)
        Me.TabHauptwerte.PerformLayout()
        Me.TabInfo.ResumeLayout(False)
        Me.TabInfo.PerformLayout()
        Me.TabAllgemein.ResumeLayout(False)
        Me.TabAllgemein.PerformLayout()
        Me.TabKennung.ResumeLayout(False)
        Me.TabKennung.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabFixedBenDef.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
