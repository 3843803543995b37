<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateP4SETaskFile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateP4SETaskFile))
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.btnCancel = New System.Windows.Forms.Button
        Me.FFViewerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FFViewerBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.Auftragsbox = New System.Windows.Forms.GroupBox
        Me.lblDruckerName = New System.Windows.Forms.Label
        Me.DruckerName = New System.Windows.Forms.ComboBox
        Me.lblEMail = New System.Windows.Forms.Label
        Me.EMail = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.Spezialeinstellungen = New System.Windows.Forms.GroupBox
        Me.AusgabeFormat = New System.Windows.Forms.ComboBox
        Me.AnzahlKopien = New System.Windows.Forms.NumericUpDown
        Me.AlleSeiten = New System.Windows.Forms.CheckBox
        Me.SchwarzWeiss = New System.Windows.Forms.CheckBox
        Me.NurAktuelle = New System.Windows.Forms.CheckBox
        Me.lblAusgabeFormat = New System.Windows.Forms.Label
        Me.lblAnzahlKopien = New System.Windows.Forms.Label
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FFViewerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FFViewerBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Auftragsbox.SuspendLayout()
        Me.Spezialeinstellungen.SuspendLayout()
        CType(Me.AnzahlKopien, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv
        '
        Me.dgv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(19, 15)
        Me.dgv.Name = "dgv"
        Me.dgv.Size = New System.Drawing.Size(752, 267)
        Me.dgv.TabIndex = 3
        Me.dgv.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(535, 509)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Auftragsbox
        '
        Me.Auftragsbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Auftragsbox.Controls.Add(Me.Spezialeinstellungen)
        Me.Auftragsbox.Controls.Add(Me.lblDruckerName)
        Me.Auftragsbox.Controls.Add(Me.DruckerName)
        Me.Auftragsbox.Controls.Add(Me.lblEMail)
        Me.Auftragsbox.Controls.Add(Me.EMail)
        Me.Auftragsbox.Location = New System.Drawing.Point(19, 265)
        Me.Auftragsbox.Name = "Auftragsbox"
        Me.Auftragsbox.Size = New System.Drawing.Size(752, 238)
        Me.Auftragsbox.TabIndex = 4
        Me.Auftragsbox.TabStop = False
        Me.Auftragsbox.Text = "GroupBox1"
        '
        'lblDruckerName
        '
        Me.lblDruckerName.AutoSize = True
        Me.lblDruckerName.Location = New System.Drawing.Point(11, 25)
        Me.lblDruckerName.Name = "lblDruckerName"
        Me.lblDruckerName.Size = New System.Drawing.Size(73, 13)
        Me.lblDruckerName.TabIndex = 1
        Me.lblDruckerName.Text = "DruckerName"
        '
        'DruckerName
        '
        Me.DruckerName.FormattingEnabled = True
        Me.DruckerName.Items.AddRange(New Object() {"test1", "2tst2", "3rfghxf3"})
        Me.DruckerName.Location = New System.Drawing.Point(186, 22)
        Me.DruckerName.Name = "DruckerName"
        Me.DruckerName.Size = New System.Drawing.Size(400, 21)
        Me.DruckerName.TabIndex = 0
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.Location = New System.Drawing.Point(11, 207)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Size = New System.Drawing.Size(33, 13)
        Me.lblEMail.TabIndex = 4
        Me.lblEMail.Text = "EMail"
        '
        'EMail
        '
        Me.EMail.Location = New System.Drawing.Point(186, 204)
        Me.EMail.Name = "EMail"
        Me.EMail.Size = New System.Drawing.Size(400, 20)
        Me.EMail.TabIndex = 6
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(671, 509)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Spezialeinstellungen
        '
        Me.Spezialeinstellungen.Controls.Add(Me.lblAusgabeFormat)
        Me.Spezialeinstellungen.Controls.Add(Me.lblAnzahlKopien)
        Me.Spezialeinstellungen.Controls.Add(Me.AusgabeFormat)
        Me.Spezialeinstellungen.Controls.Add(Me.AnzahlKopien)
        Me.Spezialeinstellungen.Controls.Add(Me.AlleSeiten)
        Me.Spezialeinstellungen.Controls.Add(Me.SchwarzWeiss)
        Me.Spezialeinstellungen.Controls.Add(Me.NurAktuelle)
        Me.Spezialeinstellungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Spezialeinstellungen.Location = New System.Drawing.Point(6, 49)
        Me.Spezialeinstellungen.Name = "Spezialeinstellungen"
        Me.Spezialeinstellungen.Size = New System.Drawing.Size(580, 145)
        Me.Spezialeinstellungen.TabIndex = 7
        Me.Spezialeinstellungen.TabStop = False
        '
        'AusgabeFormat
        '
        Me.AusgabeFormat.FormattingEnabled = True
        Me.AusgabeFormat.Items.AddRange(New Object() {"A0", "A1", "A2", "A3", "A4", "wie SE"})
        Me.AusgabeFormat.Location = New System.Drawing.Point(180, 16)
        Me.AusgabeFormat.Name = "AusgabeFormat"
        Me.AusgabeFormat.Size = New System.Drawing.Size(75, 21)
        Me.AusgabeFormat.TabIndex = 6
        Me.AusgabeFormat.Text = "wie SE"
        '
        'AnzahlKopien
        '
        Me.AnzahlKopien.AutoSize = True
        Me.AnzahlKopien.Location = New System.Drawing.Point(180, 43)
        Me.AnzahlKopien.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.AnzahlKopien.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AnzahlKopien.Name = "AnzahlKopien"
        Me.AnzahlKopien.Size = New System.Drawing.Size(75, 20)
        Me.AnzahlKopien.TabIndex = 7
        Me.AnzahlKopien.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'AlleSeiten
        '
        Me.AlleSeiten.AutoSize = True
        Me.AlleSeiten.Location = New System.Drawing.Point(180, 69)
        Me.AlleSeiten.Name = "AlleSeiten"
        Me.AlleSeiten.Size = New System.Drawing.Size(73, 17)
        Me.AlleSeiten.TabIndex = 8
        Me.AlleSeiten.Text = "AlleSeiten"
        Me.AlleSeiten.UseVisualStyleBackColor = True
        '
        'SchwarzWeiss
        '
        Me.SchwarzWeiss.AutoSize = True
        Me.SchwarzWeiss.Location = New System.Drawing.Point(180, 92)
        Me.SchwarzWeiss.Name = "SchwarzWeiss"
        Me.SchwarzWeiss.Size = New System.Drawing.Size(96, 17)
        Me.SchwarzWeiss.TabIndex = 9
        Me.SchwarzWeiss.Text = "SchwarzWeiss"
        Me.SchwarzWeiss.UseVisualStyleBackColor = True
        '
        'NurAktuelle
        '
        Me.NurAktuelle.AutoSize = True
        Me.NurAktuelle.Location = New System.Drawing.Point(180, 115)
        Me.NurAktuelle.Name = "NurAktuelle"
        Me.NurAktuelle.Size = New System.Drawing.Size(81, 17)
        Me.NurAktuelle.TabIndex = 10
        Me.NurAktuelle.Text = "NurAktuelle"
        Me.NurAktuelle.UseVisualStyleBackColor = True
        '
        'lblAusgabeFormat
        '
        Me.lblAusgabeFormat.AutoSize = True
        Me.lblAusgabeFormat.Location = New System.Drawing.Point(5, 19)
        Me.lblAusgabeFormat.Name = "lblAusgabeFormat"
        Me.lblAusgabeFormat.Size = New System.Drawing.Size(81, 13)
        Me.lblAusgabeFormat.TabIndex = 11
        Me.lblAusgabeFormat.Text = "AusgabeFormat"
        '
        'lblAnzahlKopien
        '
        Me.lblAnzahlKopien.AutoSize = True
        Me.lblAnzahlKopien.Location = New System.Drawing.Point(5, 45)
        Me.lblAnzahlKopien.Name = "lblAnzahlKopien"
        Me.lblAnzahlKopien.Size = New System.Drawing.Size(72, 13)
        Me.lblAnzahlKopien.TabIndex = 12
        Me.lblAnzahlKopien.Text = "AnzahlKopien"
        '
        'CreateP4SETaskFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(783, 544)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Auftragsbox)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.dgv)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CreateP4SETaskFile"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FFViewerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FFViewerBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Auftragsbox.ResumeLayout(False)
        Me.Auftragsbox.PerformLayout()
        Me.Spezialeinstellungen.ResumeLayout(False)
        Me.Spezialeinstellungen.PerformLayout()
        CType(Me.AnzahlKopien, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FFViewerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FFViewerBindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Auftragsbox As System.Windows.Forms.GroupBox
    Friend WithEvents lblDruckerName As System.Windows.Forms.Label
    Friend WithEvents DruckerName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents EMail As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Spezialeinstellungen As System.Windows.Forms.GroupBox
    Friend WithEvents lblAusgabeFormat As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlKopien As System.Windows.Forms.Label
    Friend WithEvents AusgabeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents AnzahlKopien As System.Windows.Forms.NumericUpDown
    Friend WithEvents AlleSeiten As System.Windows.Forms.CheckBox
    Friend WithEvents SchwarzWeiss As System.Windows.Forms.CheckBox
    Friend WithEvents NurAktuelle As System.Windows.Forms.CheckBox
End Class
