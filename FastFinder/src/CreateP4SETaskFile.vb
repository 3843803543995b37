''' <summary>
''' Shows a dialog that builds a Print4SE print job from the rows passed in through Daten, then
''' saves the chosen options and writes the job file. Daten must be set before the form loads,
''' because the Load handler reads _Daten. The Load handler fills the option controls from Config,
''' lists only the ".dft" rows in the grid and reads the printer names from Drucker.txt in the
''' Print4SE input folder. It sets DialogResult to Cancel when there is nothing to print or no
''' Drucker.txt. btnOk_Click stores the options back to Config and writes one line per row to a
''' ".tmp" file, which it then renames to ".sep", reusing the registry key opened during Load.
''' </summary>
Public Class CreateP4SETaskFile
    ''' <summary>
    ''' Rows handed over by the caller; btnOk_Click writes a line for each of them, not only for the
    ''' ".dft" rows shown in the grid.
    ''' </summary>
    Private _Daten As List(Of System.Data.DataRow)
    ''' <summary>
    ''' Grid source with just the two name and path columns; ImportRow copies only the values of
    ''' columns with matching names.
    ''' </summary>
    Private bs As DataTable
    ''' <summary>
    ''' Print4SE registry key opened in Load and read again in btnOk_Click for InputPath, so Load
    ''' must run first.
    ''' </summary>
    Private sk As Microsoft.Win32.RegistryKey

    WriteOnly Property Daten() As List(Of DataRow)
        Set(ByVal value As List(Of DataRow))
            _Daten = value
            ' Each caption comes from trans.Late with a numeric text id and the German text as its
            ' second argument.
            Me.Text = trans.Late(1196, "Print4SE Druckauftrag")
            Auftragsbox.Text = trans.Late(1197, "Einstellungen")
            btnOk.Text = trans.Late(193, "OK")
            btnCancel.Text = trans.Late(192, "Abbrechen")
            lblAnzahlKopien.Text = trans.Late(1198, "Anzahl Kopien")
            lblAusgabeFormat.Text = trans.Late(1199, "Ausgabeformat")
            lblDruckerName.Text = trans.Late(1200, "Druckername")
            lblEMail.Text = trans.Late(1201, "E-Mail Adresse")
            AlleSeiten.Text = trans.Late(1202, "Alle Seiten")
            SchwarzWeiss.Text = trans.Late(1203, "Schwarz/Weiss")
            NurAktuelle.Text = trans.Late(1204, "Nur wenn aktuell")
        End Set
    End Property

    Private Sub CreateP4SETaskFile_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If _Daten IsNot Nothing AndAlso _Daten.Count > 0 Then
            'nur ausgewählte Datensätze übernehmen und dgv füllen

            AlleSeiten.Checked = Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_ALLE_SEITEN)

            EMail.Text = Config.AsString(FastFinderCommons.Configuration.ConfigItem.P4SE_EMAIL)

            ' Item 5 is the fallback, so the list needs at least six entries; a stored index of 2
            ' selects item 2, while 9 with six items matches no index and leaves item 5.
            AusgabeFormat.Text = AusgabeFormat.Items.Item(5).ToString
            For i As Integer = 0 To AusgabeFormat.Items.Count - 1
                If i = Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.P4SE_A) Then
                    AusgabeFormat.Text = AusgabeFormat.Items.Item(i).ToString
                End If
            Next

            AnzahlKopien.Value = Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.P4SE_NR_OF_COPIES)

            NurAktuelle.Checked = Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_NUR_AKTUELL)
            SchwarzWeiss.Checked = Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_SCHWARZWEISS)

            With dgv
                .ReadOnly = True
                .AllowDrop = False
                .RowHeadersVisible = False

                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False

                .AutoGenerateColumns = False
                ' The alternating colour takes the grid's original background before the next line
                ' replaces that background with the form colour, so these two lines must stay in
                ' this order.
                .AlternatingRowsDefaultCellStyle.BackColor = .BackgroundColor

                .BackgroundColor = Me.BackColor
            End With

            bs = New DataTable
            ' The column names must equal the field names in the passed rows, or ImportRow leaves
            ' these cells empty.
            bs.Columns.Add(New DataColumn(DLM.DFN(DLM.FieldIDs.zzDRFILNAM), Type.GetType("System.String")))
            bs.Columns.Add(New DataColumn(DLM.DFN(DLM.FieldIDs.zzFULLPATH), Type.GetType("System.String")))
            dgv.DataSource = bs

            dgv.Columns.Clear()

            addStringColumn(Config.UserFriendlyName(DLM.FieldIDs.zzDRFILNAM), DLM.DFN(DLM.FieldIDs.zzDRFILNAM))
            ' Only the path column gets Fill; the file name column keeps AllCells from
            ' addStringColumn.
            addStringColumn(Config.UserFriendlyName(DLM.FieldIDs.zzFULLPATH), DLM.DFN(DLM.FieldIDs.zzFULLPATH)).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            Try
                For Each row As DataRow In _Daten
                    ' Exact, case-sensitive match on the extension value; an exception inside the
                    ' loop ends the import, and rows already imported stay.
                    If row(DLM.DFN(DLM.FieldIDs.zzDREXT)).Equals(".dft") Then
                        bs.ImportRow(row)
                    End If
                Next
            Catch
            End Try

            If bs.Rows.Count > 0 Then

                DruckerName.Items.Clear()

                Dim registryKey As String = "SOFTWARE\WOW6432Node\Print4SE"
                sk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(registryKey)
                ' InputPath is the folder for both Drucker.txt and the job file; a missing value
                ' gives an empty string, so the path becomes "\Drucker.txt".
                Dim dateipfad As String = sk.GetValue("InputPath", "").ToString

                Dim tempfile As String = dateipfad & "\Drucker.txt"

                If System.IO.File.Exists(tempfile) Then
                    ' Open the file to read from.
                    Dim sr As New System.IO.StreamReader(tempfile, System.Text.Encoding.UTF8())

                    DruckerName.Text = ""
                    Dim s As String = "!Standardprofil"   '(1. Zeile in Drucker.txt)

                    ' The standard profile is always the first entry, ahead of the file's lines;
                    ' its leading "!" is what btnOk_Click and DruckerName_SelectedIndexChanged
                    ' test for.
                    DruckerName.Items.Add(s)
                    If s.Equals(Config.AsString(FastFinderCommons.Configuration.ConfigItem.P4SE_DRUCKER)) Then
                        DruckerName.Text = s
                    End If

                    Do While sr.EndOfStream = False
                        s = sr.ReadLine
                        DruckerName.Items.Add(s)

                        ' The saved printer is selected only on an exact match; the last matching
                        ' line wins.
                        If s.Equals(Config.AsString(FastFinderCommons.Configuration.ConfigItem.P4SE_DRUCKER)) Then
                            DruckerName.Text = s
                        End If
                    Loop
                    sr.Close()


                    If DruckerName.Items.Count > 0 Then
                        ' With no match, the first entry, the standard profile, is selected.
                        If DruckerName.Text.Length = 0 Then
                            DruckerName.Text = DruckerName.Items.Item(0).ToString
                        End If
                    Else
                        '1. Zeile in Drucker.txt nicht gefunden -> im Print4SE ist kein Drucker definiert.
                        MessageBox.Show(trans.Late(1206, "Im Print4SE sind keine Drucker definiert."))
                        ' Setting DialogResult while the form is shown as a dialog closes it with
                        ' Cancel once loading ends.
                        Me.DialogResult = DialogResult.Cancel
                    End If
                Else
                    'Drucker.txt nicht gefunden -> im Print4SE wurde noch kein Drucker definiert.
                    MessageBox.Show(trans.Late(1205, "Im Print4SE wurde noch kein Drucker definiert."))
                    Me.DialogResult = DialogResult.Cancel
                End If
            Else
                Me.DialogResult = DialogResult.Cancel
            End If
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Function addStringColumn(ByVal headerName As String, ByVal value As String) As DataGridViewTextBoxColumn
        Dim column As New DataGridViewTextBoxColumn()
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        column.HeaderText = headerName
        ' Binding is by DataPropertyName, since AutoGenerateColumns is off and only these added
        ' columns appear.
        column.DataPropertyName = value
        dgv.Columns.Add(column)
        Return column
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_ALLE_SEITEN) = AlleSeiten.Checked
        Config.AsString(FastFinderCommons.Configuration.ConfigItem.P4SE_EMAIL) = EMail.Text
        ' The index is stored again as the same setting Load uses to pick the output format.
        Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.P4SE_A) = AusgabeFormat.SelectedIndex
        Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.P4SE_NR_OF_COPIES) = CInt(AnzahlKopien.Value)

        Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_NUR_AKTUELL) = NurAktuelle.Checked
        Config.AsString(FastFinderCommons.Configuration.ConfigItem.P4SE_DRUCKER) = DruckerName.Text
        Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.P4SE_SCHWARZWEISS) = SchwarzWeiss.Checked

        ' The name is user name plus date (ddMMyyyy, no '/' of other cultures) and time with ':'
        ' removed, e.g. a time of 14:05:09 becomes 140509; two jobs by one user in the same second get the same name.
        Dim neuedatei As String = sk.GetValue("InputPath").ToString & "\" & GlobalDLM.UserName & Now.ToString("ddMMyyyy") & Now.ToLongTimeString.Replace(":", "") & ".tmp"

        ' False overwrites any existing file of the same name.
        Dim objWriter As New System.IO.StreamWriter(neuedatei, False, System.Text.Encoding.UTF8()) 'False fuer append=false -> ueberschreiben

        For Each row As DataRow In _Daten
            objWriter.Write(row.Item(DLM.DFN(DLM.FieldIDs.zzFULLPATH)).ToString & ";")
            ' A standard-profile line has the path, empty fields, "n" and the e-mail, leaving all
            ' printer options to Print4SE.
            If DruckerName.Text.StartsWith("!") Then
                'alle Druckaufträge erzeugen mit Standardprofil (muss 1. Einstellung sein in Print4SE)
                objWriter.Write(";;;;;;;;;;n;")
            Else
                ' Example with printer "PDF", format index 2, one copy, black/white checked, "only
                ' if current" unchecked and no e-mail: "C:\a.dft;PDF;;;;2;;1;j;;;;j;;".
                objWriter.Write(DruckerName.Text & ";")
                objWriter.Write(";;;")
                objWriter.Write(CStr(AusgabeFormat.SelectedIndex) & ";")
                objWriter.Write(";")
                objWriter.Write(AnzahlKopien.Text & ";")
                If SchwarzWeiss.Checked = True Then
                    objWriter.Write("j;")
                Else
                    objWriter.Write("n;")
                End If
                objWriter.Write(";;;")
                ' Checked writes "n" and unchecked writes "j", the opposite of the black/white
                ' field.
                If NurAktuelle.Checked = True Then
                    objWriter.Write("n;")
                Else
                    objWriter.Write("j;")
                End If
            End If

            objWriter.WriteLine(EMail.Text & ";")
        Next

        objWriter.Close()

        ' The file is given the ".sep" extension only after it has been closed, so a ".sep" file
        ' always holds every line; VB's Rename fails if the target already exists.
        Rename(neuedatei, System.IO.Path.ChangeExtension(neuedatei, ".sep"))
    End Sub

    Private Sub DruckerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckerName.SelectedIndexChanged
        ' The special settings are disabled for the "!" standard profile, because its job line
        ' ignores them.
        If DruckerName.Text.StartsWith("!") Then
            Spezialeinstellungen.Enabled = False
        Else
            Spezialeinstellungen.Enabled = True
        End If
    End Sub
End Class
