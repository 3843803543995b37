' Sets up and translates the program's configuration dialog. The constructor builds the designer
' controls, takes the translator from the working ConfigClass instance and fills the user-group
' combo so that each item index equals its UserGroup value. It also docks every page panel and
' adds six status labels to the viewer-options group box. When the form's Load event fires, which
' is after construction, each caption is replaced with trans.Late(id, German text). Load then
' calls ZeigeLfdNr. The Load handler depends on state set up in the constructor: trans, the Ookii
' folder dialog and the added status labels.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.Configuration.Languages

Partial Public Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One label for each document status, 0 to 5. They are created and placed in code by
    ''' BetrachterStatusLabels rather than by the designer.
    ''' </summary>
    Private WithEvents lbb1 As StatusLabel
    Private WithEvents lbb2 As StatusLabel
    Private WithEvents lbb3 As StatusLabel
    Private WithEvents lbb4 As StatusLabel
    Private WithEvents lbb5 As StatusLabel
    Private WithEvents lbb6 As StatusLabel
    ''' <summary>
    ''' Field initializers run right after MyBase.New, so this instance already exists when the
    ''' constructor reads its Trans property.
    ''' </summary>
    Private WithEvents TempConfig As New ConfigClass
    Private UpdateDatabaseUsers As New ArrayList
    Private DuringInit As Boolean = True
    Private DuringSet As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.Sizable
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.FolderBrowserDialog = New Ookii.Dialogs.FolderBrowserDialog

        ' Every caption set in ConfigForm_Load goes through trans, so it must be assigned here,
        ' before the form can raise Load.
        trans = TempConfig.Trans   'für Übersetzung
        ' Needs InitializeComponent to have run first, because UserList is created there. This is
        ' a bold copy of the list's own font.
        DefaultUserFont = New Font(UserList.Font, FontStyle.Bold)

        ' Fills the group combo in enum order. The assert checks that the index returned by
        ' Items.Add equals the enum value, so a selected index can be used directly as a
        ' UserGroup. This holds only while the distinct values are 0, 1, 2 and so on without gaps.
        ' For example, values 0, 1, 2 get indexes 0, 1, 2, but a value of 5 after 2 would get
        ' index 3.
        With cbGroup
            .Items.Clear()
            ' GetValues returns one entry per name. Distinct removes values shared by alias names,
            ' which would otherwise add a second item and shift every later index.
            For Each btmp As Object In System.Enum.GetValues(GetType(UserGroup)).Cast(Of Object).Distinct
                Dim b As UserGroup = btmp
                Dim ret As UserGroup = .Items.Add(TempConfig.UserGroupDescription(b))
                ' Debug.Assert is checked only in debug builds. A release build adds the items
                ' without checking.
                Debug.Assert(ret = b)
            Next
        End With

        ' Each page is docked to fill the page host, so it follows the host's size when the form
        ' is resized (the border is made sizable above).
        For Each ctrl As Control In PanelPages.Controls
            ctrl.Dock = DockStyle.Fill
        Next

        'Betrachter Statuslabels füllen
        BetrachterStatusLabels()
    End Sub

    ''' <summary>
    ''' Creates the six status labels for the viewer options. Label k shows status k with image k
    ''' from the shared status image list. All six share the same size, alignment and text distance,
    ''' and are stacked 24 pixels apart.
    ''' </summary>
    Private Sub BetrachterStatusLabels()
        lbb6 = New StatusLabel
        lbb5 = New StatusLabel
        lbb4 = New StatusLabel
        lbb3 = New StatusLabel
        lbb2 = New StatusLabel
        ' All six labels use the same imgsSEStatus list, so ImageIndex values 0 to 5 refer to the
        ' same images for each label.
        lbb1 = New StatusLabel With {.ImageList = FFPrepMain.imgs.imgsSEStatus}
        lbb2.ImageList = FFPrepMain.imgs.imgsSEStatus
        lbb3.ImageList = FFPrepMain.imgs.imgsSEStatus
        lbb4.ImageList = FFPrepMain.imgs.imgsSEStatus
        lbb5.ImageList = FFPrepMain.imgs.imgsSEStatus
        lbb6.ImageList = FFPrepMain.imgs.imgsSEStatus

        'lbb6
        lbb6.Config = Nothing
        lbb6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' ImageIndex and Status have the same number on each label, so the icon matches the status
        ' the label stands for.
        lbb6.ImageIndex = 5
        ' The Y position is 24 + 24 × status (here 24 + 24 × 5 = 144). With a height of 22 this
        ' leaves a 2-pixel gap between rows.
        lbb6.Location = New System.Drawing.Point(40, 144)
        lbb6.Name = "lbb6"
        lbb6.Size = New System.Drawing.Size(150, 22)
        lbb6.Status = 5
        ' TabIndex runs from 15 for status 0 up to 20 for status 5, so tabbing moves from the top
        ' label to the bottom one.
        lbb6.TabIndex = 20
        lbb6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb6.TextDistance = 7
        lbb6.UseDescription = True
        'lbb5
        lbb5.Config = Nothing
        lbb5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb5.ImageIndex = 4
        lbb5.Location = New System.Drawing.Point(40, 120)
        lbb5.Name = "lbb5"
        lbb5.Size = New System.Drawing.Size(150, 22)
        lbb5.Status = 4
        lbb5.TabIndex = 19
        lbb5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb5.TextDistance = 7
        lbb5.UseDescription = True
        'lbb4
        lbb4.Config = Nothing
        lbb4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb4.ImageIndex = 3
        lbb4.Location = New System.Drawing.Point(40, 96)
        lbb4.Name = "lbb4"
        lbb4.Size = New System.Drawing.Size(150, 22)
        lbb4.Status = 3
        lbb4.TabIndex = 18
        lbb4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb4.TextDistance = 7
        lbb4.UseDescription = True
        'lbb3
        lbb3.Config = Nothing
        lbb3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb3.ImageIndex = 2
        lbb3.Location = New System.Drawing.Point(40, 72)
        lbb3.Name = "lbb3"
        lbb3.Size = New System.Drawing.Size(150, 22)
        lbb3.Status = 2
        lbb3.TabIndex = 17
        lbb3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb3.TextDistance = 7
        lbb3.UseDescription = True
        'lbb2
        lbb2.Config = Nothing
        lbb2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb2.ImageIndex = 1
        lbb2.Location = New System.Drawing.Point(40, 48)
        lbb2.Name = "lbb2"
        lbb2.Size = New System.Drawing.Size(150, 22)
        lbb2.Status = 1
        lbb2.TabIndex = 16
        lbb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb2.TextDistance = 7
        lbb2.UseDescription = True
        'lbb1
        lbb1.Config = Nothing
        lbb1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb1.ImageIndex = 0
        lbb1.Location = New System.Drawing.Point(40, 24)
        lbb1.Name = "lbb1"
        lbb1.Size = New System.Drawing.Size(150, 22)
        lbb1.Status = 0
        lbb1.TabIndex = 15
        lbb1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lbb1.TextDistance = 7
        lbb1.UseDescription = True

        ' The labels become visible only once they are added to the group box. The box's caption
        ' is translated later in ConfigForm_Load.
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb6)
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb5)
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb4)
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb3)
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb2)
        Me.gbBetrachterOptionen.Controls.Add(Me.lbb1)

    End Sub

    ''' <summary>
    ''' Handles MyBase.Load, which fires once before the form is first shown and always after the
    ''' constructor. So trans and FolderBrowserDialog are already set. Each caption is replaced by
    ''' trans.Late with a numeric id and the German text.
    ''' </summary>
    Private Sub ConfigForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = trans.Late(532, "Konfiguration")

        ' Some ids appear more than once (167, 466, 467, 480, 489, 490, 491, 510), so identical
        ' texts on different controls are translated the same way.
        BtnAbbrechen.Text = trans.Late(192, "Abbrechen")
        BtnOK.Text = trans.Late(193, "OK")

        'Reiter Benutzeroptionen
        tpBenutzer.Text = trans.Late(177, "Benutzer")

        'Option Benutzer Anwender
        gbAnwenderOptions.Text = trans.Late(460, "Anwender-Optionen")
        CBAnwMayUndoFreigabe.Text = trans.Late(461, "eigene Freigabe undo")
        CBAnwMayUndoFreigabeAll.Text = trans.Late(462, "alle Freigabe undo")
        CBAnwMayKat.Text = trans.Late(463, "eigene Kategorisieren")
        CBAnwKatALL.Text = trans.Late(464, "alle Kategorisieren")
        gbDelOwn.Text = trans.Late(465, "Berechtigung zum Löschen von eigenen Dokumenten")
        ' Labels 5/4/3 and 6/7/8 are the column headings of the two delete-permission groups. Both
        ' groups use ids 167, 466 and 467.
        Label5.Text = trans.Late(167, "Nein")
        Label4.Text = trans.Late(466, "im Verz.")
        Label3.Text = trans.Late(467, "in DB")

        'Option Benutzer Prüfer
        gbPrueferOptions.Text = trans.Late(468, "Prüfer-Optionen")
        CBPruefMayUndoFreigabe.Text = trans.Late(469, "darf Freigabe aufheben")
        CBPruefMayKat.Text = trans.Late(470, "darf Kategorisieren")
        gbDelDoks.Text = trans.Late(471, "Berechtigung zum Löschen von Dokumenten")
        Label6.Text = trans.Late(167, "Nein")
        Label7.Text = trans.Late(466, "im Verz.")
        Label8.Text = trans.Late(467, "in DB")

        'Option Benutzer Administrator
        gbAdminOptions.Text = trans.Late(472, "Administrator-Optionen")
        Label9.Text = trans.Late(473, "Administratoren haben uneingeschänkte Rechte")

        'Option Benutzer Beobachter
        gbViewerOptions.Text = trans.Late(474, "Betrachter-Optionen")
        Label12.Text = trans.Late(475, "Hinweis: Betrachter können keine Dokumente löschen.")
        ' This caption is for the group box the constructor filled with the six status labels.
        gbBetrachterOptionen.Text = trans.Late(476, "Anzeige der Dokumente mit Status")

        'Option Benutzer andere    
        lbSprache.Text = trans.Late(477, "Sprache:")
        ButtonImportUserXLS.Text = trans.Late(478, "Einstellungen importieren")
        ' The colon is added outside the translated text. That way one id can serve both as a
        ' label with a colon and as a plain caption: 480 is used here with a colon and later as
        ' the E-Mail tab title without one.
        lbAlias.Text = trans.Late(479, "Alias") & ":"
        lbEMail.Text = trans.Late(480, "E-Mail") & ":"
        CBStandardBeibehalten.Text = trans.Late(481, "Standard beibehalten")
        lbUsername.Text = trans.Late(482, "Benutzername:")
        lbUsergroup.Text = trans.Late(483, "Benutzergruppe:")
        LabelNoSelection.Text = trans.Late(484, "Wählen Sie einen Benutzer aus")
        ColumnHeader1.Text = trans.Late(175, "Name")
        ColumnHeader2.Text = trans.Late(485, "Gruppe")
        BtnEntfernen.Text = trans.Late(416, "Entfernen")
        BtnHinzufuegenOderKopieren.Text = trans.Late(486, "Hinzufügen...")

        'Reiter Sondertabellen
        tpSondertabellen.Text = trans.Late(487, "Sondertabellen")

        ' The three special-table groups share ids 489, 490 and 491 for their path, name and use
        ' captions. Only the group titles have their own ids.
        gbST1.Text = trans.Late(493, "Sondertabelle 1")
        lbST1Path.Text = trans.Late(489, "Teilpfadname:")
        lbST1Bezeichnung.Text = trans.Late(490, "Bezeichnung:")
        cbST1.Text = trans.Late(491, "Verwenden")

        gbST2.Text = trans.Late(492, "Sondertabelle 2")
        lbST2Path.Text = trans.Late(489, "Teilpfadname:")
        lbST2Bezeichnung.Text = trans.Late(490, "Bezeichnung:")
        cbST2.Text = trans.Late(491, "Verwenden")

        gbST3.Text = trans.Late(488, "Sondertabelle 3")
        lbST3Path.Text = trans.Late(489, "Teilpfadname:")
        lbST3Bezeichnung.Text = trans.Late(490, "Bezeichnung:")
        cbST3.Text = trans.Late(491, "Verwenden")

        'Reiter Auswahllisten
        tpAuswahllisten.Text = trans.Late(494, "Auswahllisten")

        'Reiter Bezeichnungen
        tpBezeichnungen.Text = trans.Late(497, "Bezeichnungen")
        gbTxtBezeichnungenEigenschaften.Text = trans.Late(551, "Globale Eigenschaftsnamen")
        lbl01Dokuname.Text = trans.Late(141, "Dokumentname") & ":"
        lbl02Artikelnr.Text = trans.Late(333, "Artikelnummer") & ":"
        lbl03Projekt.Text = trans.Late(358, "Projekt") & ":"
        lbl04Thema.Text = trans.Late(360, "Thema") & ":"
        lbl05Firma.Text = trans.Late(368, "Firma") & ":"
        lbl06Kategorie.Text = trans.Late(258, "Kategorie") & ":"
        lbl07Titel.Text = trans.Late(359, "Titel") & ":"
        lbl08Manager.Text = trans.Late(367, "Manager") & ":"
        lbl09Kommentar.Text = trans.Late(363, "Kommentar") & ":"
        lbl10Material.Text = trans.Late(369, "Material") & ":"
        lbl11Autor.Text = trans.Late(361, "Autor") & ":"

        tpBenutzerfelder.Text = trans.Late(1003, "Benutzerfelder")
        gbTxtBenutzerfelder.Text = trans.Late(498, "Benutzerfelder der Hauptansicht")
        ' Fields 1 to 3 use ids 552 to 554, while fields 4 to 10 use ids 995 to 1001.
        lblUserFld01.Text = trans.Late(552, "Name Feld 1:")
        lblUserFld02.Text = trans.Late(553, "Name Feld 2:")
        lblUserFld03.Text = trans.Late(554, "Name Feld 3:")
        lblUserFld04.Text = trans.Late(995, "Name Feld 4:")
        lblUserFld05.Text = trans.Late(996, "Name Feld 5:")
        lblUserFld06.Text = trans.Late(997, "Name Feld 6:")
        lblUserFld07.Text = trans.Late(998, "Name Feld 7:")
        lblUserFld08.Text = trans.Late(999, "Name Feld 8:")
        lblUserFld09.Text = trans.Late(1000, "Name Feld 9:")
        lblUserFld10.Text = trans.Late(1001, "Name Feld 10:")

        'Reiter emails
        tpEMail.Text = trans.Late(480, "E-Mail")
        gbEMail.Text = trans.Late(525, "E-Mail Absender Konto ")
        cbUseSSL.Text = trans.Late(1070, "Benutze SSL Verbindung")
        ShowPassword.Text = trans.Late(526, "Passwort anzeigen")
        lblPasswort.Text = trans.Late(527, "smtp Passwort")
        lblAnmeldung.Text = trans.Late(528, "smtp e-mail Adresse")
        lblSmtpServer.Text = trans.Late(529, "smtp Server")
        lblAbsender.Text = trans.Late(530, "Anzeigename")
        ' This works only because the constructor replaced FolderBrowserDialog with an Ookii
        ' dialog right after InitializeComponent.
        FolderBrowserDialog.Description = trans.Late(531, "Wählen Sie das überwachte Verzeichnis:")

        'Reiter Revisionierung
        tpRevisions.Text = trans.Late(510, "Revisionierung")
        ' The revision tab and its main group box both use id 510, so they always show the same
        ' text.
        gbRevisionierung.Text = trans.Late(510, "Revisionierung")
        gbAufbau.Text = trans.Late(322, "Aufbau")
        lbRevBaseIndex.Text = trans.Late(13, "Basis") & ":"
        lbTrennzeichen.Text = trans.Late(348, "Trennzeichen") & ":"
        gbRevHandling.Text = trans.Late(379, "Besonderheiten")
        cbNeueRevision.Text = trans.Late(524, "Erstellen neuer Revisionen nur von freigegebenen Dokumenten ?")
        cbAssiForName.Text = trans.Late(262, "Benutze den Dateinamen Assistent (keine Revision im Dateinamen)")
        cbRevResetArtikelNr.Text = trans.Late(1121, "Artikelnummer zurücksetzen")
        gbOlderRevisions.Text = trans.Late(512, "Ältere Revisionen im FFViewer")
        rbOlderRevisionsShowNormal.Text = trans.Late(513, "Normal anzeigen")
        rbOlderRevisionsShowDimmed.Text = trans.Late(514, "Abgeschwächt anzeigen")
        rbOlderRevisionsHide.Text = trans.Late(515, "Nicht anzeigen")
        gbRevUserFields.Text = trans.Late(380, "Benutzerdefinierte Revisionsfelder")
        cbUseBenRev.Text = trans.Late(523, "Ausfüllen benutzerdefinierter  Revisionsfelder ?")
        ' The designer-named Label controls in this block get their captions here. The name of
        ' each label does not indicate which text it shows.
        Label42.Text = trans.Late(517, "Rev Name") & ":"
        Label41.Text = trans.Late(518, "Rev Datum") & ":"
        Label19.Text = trans.Late(519, "Rev Text") & ":"
        Label44.Text = trans.Late(511, "Länge") & ":"
        Label18.Text = trans.Late(308, "Revision") & ":"
        Label11.Text = trans.Late(521, "PostFix") & ":"
        Label10.Text = trans.Late(522, "Prefix") & ":"

        'Reiter Sonstiges
        tpSonstiges.Text = trans.Late(499, "Allgemein")
        gbZeichnungen.Text = trans.Late(107, "Zeichnungen")
        cbDraftAutomatischAktualisieren.Text = trans.Late(504, "Sollen nicht aktuelle Zeichnungen beim Öffnen automatisch aktualisiert werden ?")
        gbPflichtfelder.Text = trans.Late(505, "Pflichtfelder")
        cbPflichtfeld.Text = trans.Late(506, "Soll mit Pflichtfeldern gearbeitet werden ?")
        gbAbgeleiteteDokumente.Text = trans.Late(214, "Abgeleitete, andere und zusätzliche Dokumente anzeigen")
        cbShowSEDocumentsInAdditionalFiles.Text = trans.Late(1116, "Sollen Dokumente mit SE - Dateierweiterung (.par, .asm, ...) angezeigt werden?")
        ' This group box uses id 141, the same id used above for the document-name label.
        gbFillDokuBez.Text = trans.Late(141, "Dokumentnummer")
        cbFillEmptyDokuBez.Text = trans.Late(1120, "Soll eine leere Dokumentnummer automatisch aus dem Dateinamen abgeleitet werden?")
        gbUseGlobalDokColumns.Text = trans.Late(1192, "Eigenschaften anzeigen")
        cbUseGlobalDokColumns.Text = trans.Late(1191, "Sollen globale Einstellungen für die Anzeige der Eigenschaften verwendet werden?")

        'Reiter Dateinamen Assistent
        tpAssi.Text = trans.Late(507, "Dateinamen Assistent")
        gbDateinamensAssistent.Text = trans.Late(507, "Dateinamen Assistent")
        gpDNAssiMethod.Text = trans.Late(1071, "Verfahren")
        rbLfdNr.Text = trans.Late(819, "über laufende Nummer")
        rbDatum.Text = trans.Late(820, "über Datum und eindeutige 3-stellige Nummer")
        rbTime.Text = trans.Late(821, "über Datum und Uhrzeit")
        rbProperties.Text = trans.Late(1060, "Über Eigenschaften")
        cbUseDateinamenAssi.Text = trans.Late(508, "Sollen Dateinamen vom Assistenten autmatisch erzeugt werden ?")
        cbDateinamenAssiUeberAlleTypen.Text = trans.Late(509, "Sollen alle SolidEdge Dokumenttypen zur Bestimmung des Dateinnamens verwendet werden?")
        cbDateinamenAssiUeberSondertabellen.Text = trans.Late(1015, "Sollen Dateien in den Sondertabellen berücksichtigt werden?")
        cbUseForDraft.Text = trans.Late(1114, "Erzeuge auch Zeichnungsnamen. (Nicht vom Modell übernehmen)")
        ' These labels name the running-number counters for the file-name wizard, one for each
        ' document kind (assemblies, drawings, parts, sheet metal, weldments).
        lbLfdNr.Text = trans.Late(1084, "Laufende Nummer")
        lbLfdNrAsm.Text = trans.Late(1085, "Laufende Nummer Baugruppen")
        lbLfdNrDft.Text = trans.Late(1086, "Laufende Nummer Zeichnungen")
        lbLfdNrPar.Text = trans.Late(1087, "Laufende Nummer Bauteile")
        lbLfdNrPsm.Text = trans.Late(1088, "Laufende Nummer Bleche")
        lbLfdNrPwd.Text = trans.Late(1089, "Laufende Nummer Schweißteile")

        gbStati.Text = trans.Late(1080, "Status")
        cbAuchSEStatiSetzen.Text = trans.Late(1081, "SE Status zusätzlich setzen (Freigegeben, Festgeschrieben und Ungültig)?")
        SetWriteProtectIfSEStatusIsSet.Text = trans.Late(1186, "Schreibschutz setzen, auch wenn SE Status setzen aktiviert ist?")


        ' Called only after every caption has been set.
        ZeigeLfdNr()

    End Sub

End Class
