' Runs the main window that connects to a SQL Server instance, decides from the server state
' whether the DLM_SE database can be created or removed, and offers the administration tasks for
' it. UseNewServer creates or retargets the shared theDLM object and then, through
' UpdateCreateDeleteButtonText and DBExists, sets the Create/Remove button Tag and which button
' groups are enabled; every later handler relies on that theDLM. Import handlers open an Excel
' sheet with XLSReadOpen, clear the target table only once the file has opened, and insert the
' rows one by one. Export handlers create a sheet with XLSCreateOpen, pass each database row to
' XLSWrite, which inserts or updates, and finish with XLSClose, which reports the row count.
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports FastFinderCommons.Utils
Imports FastFinderCommons

''' <summary>
''' Programm zum Einrichten und Verwalten der Datenbank
''' </summary>
Partial Public Class FFPrepMain

    ''' <summary>
    ''' Shared file dialog for Solid Edge documents; MainForm_Load sets its filter, multi-selection
    ''' and title, and no handler in this class opens it.
    ''' </summary>
    Friend Shared WithEvents OpenSolidEdgeFiles As New System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' Set by UseNewServer and stays Nothing if the first construction fails; most handlers use it
    ''' without a check and rely on the button groups being disabled in that case.
    ''' </summary>
    Private theDLM As DLM
    ''' <summary>
    ''' Supplies the UI texts; Late is called with a numeric id plus the German text, and Language
    ''' is set from the user configuration or from setLanguageFromRegOrAsk.
    ''' </summary>
    Friend trans As New Configuration.TranslationClass
    Friend imgs As New Images
    ''' <summary>
    ''' Created at the end of MainForm_Load with the new-folder button hidden.
    ''' </summary>
    Friend FolderBrowserDialog As Ookii.Dialogs.FolderBrowserDialog

    ''' <summary>
    ''' Bundles the export state that XLSCreateOpen builds, XLSWrite updates and XLSClose reports;
    ''' as a structure it is copied when passed by value, so callers must store the value XLSWrite
    ''' returns or records_written is lost.
    ''' </summary>
    Private Structure SXLS
        ''' <summary>
        ''' Full path, used in the closing message of XLSClose.
        ''' </summary>
        Dim FileName As String
        ''' <summary>
        ''' Holds the sheet name already wrapped as " [name$] " so SQL text can be concatenated to
        ''' it without extra spaces.
        ''' </summary>
        Dim TableName As String
        ''' <summary>
        ''' The open export connection; XLSClose closes it.
        ''' </summary>
        Dim Verbdg As OleDbConnection
        ''' <summary>
        ''' One command created from the connection and reused for every SELECT, INSERT and UPDATE
        ''' that XLSWrite runs.
        ''' </summary>
        Dim cmd As OleDbCommand
        ''' <summary>
        ''' Counts each XLSWrite call, whether it inserted or updated.
        ''' </summary>
        Dim records_written As Integer
    End Structure

    ''' <summary>
    ''' Set by the import or export button just before the shared category context menu opens, so
    ''' the menu items know which direction was chosen.
    ''' </summary>
    Private _einlesenKat As Boolean

#Region "Standard Initialisierung"

    ''' <summary>
    ''' Only Load is wired here; every other event handler is attached inside MainForm_Load, so that
    ''' method must run exactly once or handlers would be attached twice.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler Me.Load, AddressOf MainForm_Load
    End Sub

    ''' <summary>
    ''' Der Hauptverteiler des Programms. Soll einem C-Programm, bei dem hier Schluss wäre, entsprechen. 
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        ' Runs the default form instance as the message loop; the application ends when this form
        ' closes.
        System.Windows.Forms.Application.Run(My.Forms.FFPrepMain)
    End Sub

#End Region

#Region "Form-Load: Überprüfung ServerName und Datenbank, Beschriftungen"

    ''' <summary>
    ''' Sets up the file log, connects to the server stored from the last run, and then labels and
    ''' wires every control.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any failure while creating the log directory or file is swallowed, so the program runs
        ' on without a file log.
        Try
            ' Dateilog einrichten
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString() & "\BraleVo\FastFinder")
            ' The log sits below the roaming application-data folder, in the directory created
            ' just above.
            twTraceListenerName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString() & "\BraleVo\FastFinder\FFPrepLog.txt"
            ' File.Create truncates an existing log, so each start begins with an empty file;
            ' Close releases the handle before AppendText reopens it.
            File.Create(twTraceListenerName).Close()
            twTraceListener = New TextWriterTraceListener(File.AppendText(twTraceListenerName))
            ' Adding the listener to Debug sends the Dbg and Err output of this session into the
            ' file.
            Debug.Listeners.Add(twTraceListener)
        Catch ex2 As Exception
            ' Festplatte voll?
        End Try

        ' Runs before the labels are set, so the Create/Remove text and the group states come from
        ' UpdateCreateDeleteButtonText, not from this method.
        UseNewServer(SQLServerNameOfRegistry)

        ' Every argument is lower-cased and appended with no separator, so "A" and "B" give "ab".
        For Each chArg As String In My.Application.CommandLineArgs
            DbgLevel &= chArg.ToLower
        Next

        ' Controls initialisieren
        gbDatenbank.Text = trans.Late(205, "Datenbank")
        ' The ": " suffix separates the label from the server name shown next to it.
        lblServerName.Text = trans.Late(410, "Servername") & ": "
        ' btnCreateDelete gets no text here; UpdateCreateDeleteButtonText sets it according to
        ' whether the database exists.
        AddHandler btnCreateDelete.Click, AddressOf btnCreateDelete_Click
        btnDBWechseln.Text = trans.Late(423, "Wechseln")
        AddHandler btnDBWechseln.Click, AddressOf btnDBWechseln_Click
        btnConfigure.Text = trans.Late(424, "Konfigurieren")
        AddHandler btnConfigure.Click, AddressOf btnConfigure_Click
        gbTasks.Text = trans.Late(422, "Aufgaben")
        btnAddToDB.Text = trans.Late(420, "Dokumente zur Datenbank hinzufügen...")
        AddHandler btnAddToDB.Click, AddressOf btnAddToDB_Click
        btnRemoveFromDB.Text = trans.Late(421, "Dokumente aus der Datenbank entfernen...")
        AddHandler btnRemoveFromDB.Click, AddressOf btnRemoveFromDB_Click
        gbExtras.Text = trans.Late(419, "Sonder-Aufgaben (Administrator)")
        btnLizenzEinlesen.Text = trans.Late(503, "Lizenzdatei einlesen")
        AddHandler btnLizenzEinlesen.Click, AddressOf BtnLizenzpfad_Click
        btnLizenzPruefen.Text = trans.Late(544, "Lizenzprüfung")
        AddHandler btnLizenzPruefen.Click, AddressOf Me.btnLizenzPruefen_Click
        btnBlattformate.Text = trans.Late(428, "Blattformate einlesen...")
        AddHandler btnBlattformate.Click, AddressOf btnBlattformate_Click
        btnBlattformatExport.Text = trans.Late(425, "Blattformat Export")
        AddHandler btnBlattformatExport.Click, AddressOf btnBlattformatExport_Click
        btnEigenschaften.Text = trans.Late(429, "Eigenschaften einlesen...")
        AddHandler btnEigenschaften.Click, AddressOf btnEigenschaften_Click
        btnEigenschaftenExport.Text = trans.Late(426, "Eigenchaften Export")
        AddHandler btnEigenschaftenExport.Click, AddressOf btnEigenschaftenExport_Click
        btnEinlesenKat.Text = trans.Late(430, "Kategorisierung einlesen...")
        AddHandler btnEinlesenKat.Click, AddressOf btnEinlesenKat_Click
        btnSpeichernKat.Text = trans.Late(427, "Kategorisierung Export")
        AddHandler btnSpeichernKat.Click, AddressOf btnKategorisierungExport_Click
        miBaugruppen.Text = trans.Late(105, "Baugruppen")
        AddHandler miBaugruppen.Click, AddressOf miBaugruppen_Click
        miBauteile.Text = trans.Late(103, "Bauteile")
        AddHandler miBauteile.Click, AddressOf miBauteile_Click
        miZeichnungen.Text = trans.Late(107, "Zeichnungen")
        AddHandler miZeichnungen.Click, AddressOf miZeichnungen_Click
        btnPflichtfelderDefinieren.Text = trans.Late(1143, "Pflichtfelder definieren")
        AddHandler btnPflichtfelderDefinieren.Click, AddressOf btnPflichtfelderDefinieren_Click

        btnSchliessen.Text = trans.Late(180, "Schließen")
        AddHandler btnSchliessen.Click, AddressOf btnSchliessen_Click
        AddHandler Me.Closing, AddressOf MainForm_Closing

        ' The filter lists part, sheet-metal, welding, assembly and draft extensions under one
        ' entry.
        OpenSolidEdgeFiles.Filter = trans.Late(408, "Solid Edge Dateien") & " |*.par;*.psm;*.pwd;*.asm;*.dft"
        ' Existence is not checked, so names of files that are not present are accepted as well.
        OpenSolidEdgeFiles.CheckFileExists = False
        OpenSolidEdgeFiles.Multiselect = True
        OpenSolidEdgeFiles.Title = trans.Late(409, "Solid Edge Dateien auswählen")
        OpenSolidEdgeFiles.ValidateNames = True

        ' The folder dialog only lets the user pick existing folders.
        FolderBrowserDialog = New Ookii.Dialogs.FolderBrowserDialog With {
            .ShowNewFolderButton = False
          }
    End Sub

    ''' <summary>
    ''' InputServerName returns Nothing on cancel, and the current server then stays in use.
    ''' </summary>
    Private Sub btnDBWechseln_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NewServer As String = InputServerName(Me, trans, TextBoxServer.Text)
        If Not IsNothing(NewServer) Then
            UseNewServer(NewServer)
        End If
    End Sub

    ''' <summary>
    ''' Connects to ServerName and recomputes all button states from the result; it is called at
    ''' start, on server change, after create or decline, and it is the only place that creates
    ''' theDLM.
    ''' </summary>
    Private Sub UseNewServer(ServerName As String)
        ' The text box shows the requested name even if the connection fails, so MainForm_Closing
        ' stores it for the next start.
        TextBoxServer.Text = ServerName
        Cursor = Cursors.WaitCursor
        Try
            ' The first call creates the DLM; later calls only change its ServerName, so a failed
            ' retarget leaves the old object in place.
            If theDLM Is Nothing Then
                theDLM = New DLM(ServerName)
            Else
                theDLM.ServerName = ServerName
            End If
        Catch ex As Exception
            ' An empty name, as on a first start with no stored server, fails silently instead of
            ' showing an error box.
            If ServerName.Length > 0 Then ExceptionBoxForm.ExceptionBox("UseNewServer.New.DLM " & ServerName, ex)
        End Try
        Cursor = Cursors.Default
        Dim IsAdmin As Boolean = False
        If Not (theDLM Is Nothing) Then
            ' Shows the name the DLM now holds, replacing the typed text when the DLM reports a
            ' different one.
            If theDLM.ServerName IsNot Nothing Then TextBoxServer.Text = theDLM.ServerName
            IsAdmin = theDLM.IsSysAdmin
        End If
        ' Sets the button Tag (True means the database is missing, False means it exists) and a
        ' first value for gbTasks.Enabled, both of which the next three lines read.
        UpdateCreateDeleteButtonText(IsAdmin)
        ' Comparison binds tighter than And, so this reads (Tag = False) And IsAdmin And a DLM
        ' exists: configuring needs an existing database and administrator rights.
        btnConfigure.Enabled = False = CBool(btnCreateDelete.Tag) And IsAdmin And (theDLM IsNot Nothing)
        ' Keeps the value that UpdateCreateDeleteButtonText gave gbTasks and additionally demands
        ' an existing database and a DLM; a missing database or a failed connection disables the
        ' tasks.
        gbTasks.Enabled = gbTasks.Enabled And False = CBool(btnCreateDelete.Tag) And Not (theDLM Is Nothing)
        ' Same condition as btnConfigure: the extra tasks need an existing database, administrator
        ' rights and a DLM.
        gbExtras.Enabled = False = CBool(btnCreateDelete.Tag) And IsAdmin And (theDLM IsNot Nothing)
    End Sub

#End Region

#Region "Datenbank erstellen/ Datenbank entfernen"

    ''' <summary>
    ''' The Tag chooses the branch: True creates the database through CreateDatabaseForm, False
    ''' removes it after a confirmation.
    ''' </summary>
    Private Sub btnCreateDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If CBool(CType(sender, Button).Tag) Then
            Try
                Dbg("Info", "CreateDatabase started")
                Dim CDBForm As New CreateDatabaseForm
                ' Creation only runs when the server text begins with this computer's name (case
                ' ignored), for example "PC01\SQL" on PC01; otherwise a message names the host to
                ' start the program on.
                If TextBoxServer.Text.ToLower.StartsWith(Environment.MachineName.ToLower) Then
                    ' Whether the form ends with done or with close only changes the log entry;
                    ' the database version is written in both cases.
                    If CDBForm.Execute(TextBoxServer.Text) Then
                        Dbg("Info", "CreateDatabaseForm done clicked")
                    Else
                        Dbg("Info", "CreateDatabaseForm x clicked")
                    End If
                    Try
                        SQLServerNameOfRegistry = TextBoxServer.Text
                        ' Takes the third dot-separated part of the string, "4", and stores it as
                        ' the integer dbVersion.
                        Dim iVersion As Integer = CInt(Split("8.7.4.269", ".")(2))
                        Dim config As New Configuration.ConfigClass
                        ' A separate DLM is created for the newly stored server name so that
                        ' config.Save writes to that server.
                        Dim dlm As New DLM(SQLServerNameOfRegistry)
                        config.Load("")
                        config.AsInteger(Configuration.ConfigItem.dbVersion) = iVersion
                        config.Save(dlm)
                    Catch ex As Exception
                        ' Errors while saving the version are logged only, with no message box.
                        Err("Saving config for DBVersion. Server: " & SQLServerNameOfRegistry & " " & ex.ToString)
                    End Try
                Else
                    Dim serverHost As String = Nothing
                    Try
                        ' Takes everything before the first "/" of the server text; the empty
                        ' Catch leaves serverHost Nothing on failure.
                        serverHost = TextBoxServer.Text.Split("/"c)(0)
                    Catch ex As Exception
                    End Try
                    ExceptionBoxForm.ExceptionBox(String.Format(trans.Late(994, "Um die Datenbank erstellen zu können, müssen Sie dieses Programm auf dem Rechner {0} starten"), serverHost), Nothing)
                End If
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(411, "Unerwarteter Fehler beim Erstellen der Datenbank."), ex)
            End Try
            Dbg("Info", "CreateDatabase ended.")
        Else
            ' DefaultButton2 makes No the default, so pressing Enter does not drop the database.
            If MsgBox(trans.Late(412, "Alle Daten gehen unwiderruflich verloren! Wollen Sie die Datenbank wirklich vollständig entfernen?"), _
                      MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, trans.Late(413, "Wirklich entfernen?")) = MsgBoxResult.Yes Then
                Try
                    theDLM.SQLExecute("", 6, "DLM_SE")
                    ' Single-user mode with rollback immediate disconnects other sessions and
                    ' rolls back their open transactions, which DROP DATABASE needs; both
                    ' statements run against master because the database cannot be dropped while
                    ' it is in use.
                    theDLM.SQLExecute("ALTER DATABASE DLM_SE set single_user with rollback immediate", 1, "master")
                    theDLM.SQLExecute("DROP DATABASE DLM_SE", 1, "master")
                Catch ex As Exception
                    ExceptionBoxForm.ExceptionBox(trans.Late(414, "Unerwarteter Fehler beim Entfernen der Datenbank."), ex)
                End Try
                ' The program closes even when removal failed, because theDLM still points at the
                ' dropped database; the Return skips the refresh below.
                MsgBox(trans.Late(636, "Das Programm wird beendet. Bitte erneut starten!"), MsgBoxStyle.Exclamation, trans.Late(637, "Ende"))
                Close()
                Return
            End If
        End If
        ' Refreshes the button text, the Tag and the group states after creating or declining.
        UseNewServer(TextBoxServer.Text)
    End Sub

    ''' <summary>
    ''' Decides Create versus Remove by asking DBExists, sets the UI language, and gives gbTasks a
    ''' first value that UseNewServer narrows further.
    ''' </summary>
    Private Sub UpdateCreateDeleteButtonText(ByVal IsAdmin As Boolean)
        ' Only administrators can create or remove; non-admins still see the label that matches
        ' the database state.
        btnCreateDelete.Enabled = IsAdmin
        ' Stays disabled unless the database exists and a non-empty SSPfad is configured.
        gbTasks.Enabled = False
        Try
            If DBExists() Then
                Dim conf As New Configuration.ConfigClass With {.Trans = trans}
                ' Loads the settings for the DLM login; if that user has own entries, their
                ' language wins over the registry or the prompt.
                conf.Load(theDLM.LoginName)
                If conf.HasOwnEntries Then
                    trans.Language = conf.AsString(Configuration.ConfigItem.Sprache)
                Else
                    setLanguageFromRegOrAsk()
                End If

                btnCreateDelete.Text = trans.Late(416, "Entfernen")
                ' False marks the remove state; UseNewServer and btnCreateDelete_Click read this
                ' Tag.
                btnCreateDelete.Tag = False
                If conf.AsString(Configuration.ConfigItem.SSPfad).Length > 0 Then gbTasks.Enabled = True
            Else
                setLanguageFromRegOrAsk()
                btnCreateDelete.Text = trans.Late(417, "Erstellen")
                btnCreateDelete.Tag = True
            End If
        Catch ex As Exception
            ' On any error the button is disabled with a neutral label, and the Tag keeps whatever
            ' value it had before.
            btnCreateDelete.Enabled = False
            btnCreateDelete.Text = trans.Late(415, "Erstellen/Entfernen")
            Err(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a language only when none is set yet; the choices are the names of files matching
    ''' "??.txt" beside the executable, lower-cased, such as "de" from "DE.txt".
    ''' </summary>
    Private Sub setLanguageFromRegOrAsk()
        If trans.Language.Length = 0 Then
            Dim strList As New List(Of String)
            For Each intFile As String In System.IO.Directory.GetFiles(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "??.txt")
                strList.Add(System.IO.Path.GetFileNameWithoutExtension(intFile).ToLower())
            Next

            Dim strLanguage As String = FastFinderCommons.InputBox.AuswahlListe(trans,
                                                   "Wählen Sie bitte Ihre Sprache!" & vbLf &
                                                   "Please select your language!" & vbLf &
                                                   "S'il vous plaît sélectionner votre langue!" & vbLf &
                                                   "Si prega di selezionare la lingua!" & vbLf,
                                                   False,
                                                   strList,
                                                   ComboBoxStyle.DropDownList)
            ' Cancelling the prompt falls back to German.
            If strLanguage Is Nothing Then strLanguage = "de"
            trans.Language = strLanguage
        End If
    End Sub

    ''' <summary>
    ''' The database counts as present when its name appears in master.dbo.sysdatabases; without a
    ''' DLM or on any query error it counts as absent.
    ''' </summary>
    Private Function DBExists() As Boolean
        Cursor = Cursors.WaitCursor
        Try
            If theDLM Is Nothing Then
                Return False
            Else
                ' DB existiert, wenn sie in MASTER.DBO.SYSDATABASES eingetragen ist
                Dim strSQL As String = "SELECT * FROM MASTER.DBO.SYSDATABASES WHERE NAME='DLM_SE'"
                ' A non-Nothing result from the query means a matching row was found.
                Return Not (theDLM.SQLExecute(strSQL, 2, "master") Is Nothing)
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Finally restores the cursor on every return path, including the early False.
            Cursor = Cursors.Default
        End Try
    End Function

    Private Sub btnConfigure_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim ConfigForm As New ConfigForm
            ConfigForm.Execute(theDLM)
            ' True is passed because this button is only enabled for administrators; refreshing
            ' afterwards picks up a changed SSPfad or language.
            UpdateCreateDeleteButtonText(True)
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(418, "Unerwarteter Ausnahmefehler"), ex)
        End Try
    End Sub

#End Region

#Region "Dokumente zur FF-Datenbank hinzufügen/entfernen"

    ''' <summary>
    ''' Opens the dialog for adding documents and hands it the current DLM; errors are shown instead
    ''' of ending the program.
    ''' </summary>
    Private Sub btnAddToDB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim forma As New AddToDBForm
            forma.Execute(theDLM)
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(418, "Unerwarteter Ausnahmefehler"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' The removal dialog gets both the DLM and freshly loaded settings.
    ''' </summary>
    Private Sub btnRemoveFromDB_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim forma As New RemoveFromDBForm
            Dim config As New Configuration.ConfigClass()
            config.Load("")
            forma.Execute(theDLM, config)
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(418, "Unerwarteter Ausnahmefehler"), ex)
        End Try
    End Sub

#End Region

#Region "Einlesen Blattformate"

    ''' <summary>
    ''' Lets the user choose the sheet-format workbook and imports it, keeping the wait cursor up
    ''' during the import.
    ''' </summary>
    Private Sub btnBlattformate_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Excel-Datei auswählen
        Dim strFileBlattformat As String

        With OpenFileDialog
            ' Reset clears state left over from the other imports that share OpenFileDialog before
            ' it is configured again.
            .Reset()
            .Filter = trans.Late(431, "Alle Excel-Dateien") & " (*.xls)|*.xls"
            .FileName = "Blattformat.xls"
            .Multiselect = False
            .Title = trans.Late(432, "Excel-Datei mit Blattformat auswählen")
            If .ShowDialog() = DialogResult.OK Then
                strFileBlattformat = .FileName
            Else
                Exit Sub
            End If
        End With

        ' Excel-Datei lesen und in Table schreiben
        Cursor = Cursors.WaitCursor
        Try
            Try
                ' The inner Catch handles every exception, so the outer Catch is never reached;
                ' Finally restores the cursor.
                ReadBlattformatExcel(strFileBlattformat)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(433, "Unerwarteter Ausnahemfehler beim Einlesen der Blattformate."), ex)
            End Try
        Catch ex As Exception
            ' Keine Excel-Datei ausgewählt
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the whole sheet-format table with the rows of the first sheet; columns A to E are
    ''' template, format, X and Y offset, and title-block table.
    ''' </summary>
    Private Sub ReadBlattformatExcel(ByVal strfilename As String)

        ' Excel-Datei öffnen
        Dim mydatareader As OleDbDataReader
        Try
            ' An exception while opening (for example, no Excel OLE DB provider) leaves the table
            ' untouched.
            mydatareader = XLSReadOpen(strfilename)
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(434, "Die Blattformate können nicht eingelesen werden."), ex)
            Exit Sub
        End Try

        ' Alle Daten löschen, erst wenn die Datei gelesen werden kann
        If mydatareader IsNot Nothing Then theDLM.SQLExecute("DELETE FROM " & DLM.Tables(11).Name, 1, "DLM_SE")

        ' Datenbank kopieren und Datum-Datenbank neu einlesen
        Dim intZeileFehler As Integer = 0
        Dim intZeileOK As Integer = 0
        ' Each row is inserted on its own; a failing row only increments the error count and the
        ' rest continue.
        While mydatareader.Read()

            Try
                Dim strTemplate As String = ""
                ' Cells that cannot be cast to String, such as empty cells, leave the text empty
                ' instead of failing the row.
                Try : strTemplate = CType(mydatareader.GetValue(0), String) : Catch : End Try
                theDLM.SQLParam(DLM.Tables(11), "Template", strTemplate)
                Dim strBlattformat As String = ""
                Try : strBlattformat = CType(mydatareader.GetValue(1), String) : Catch : End Try
                theDLM.SQLParam(DLM.Tables(11), "Blattformat", strBlattformat)
                ' GetDouble raises on an empty or non-numeric cell, which counts the row as
                ' faulty.
                theDLM.SQLParam(DLM.Tables(11), "VersatzX", mydatareader.GetDouble(2))
                theDLM.SQLParam(DLM.Tables(11), "VersatzY", mydatareader.GetDouble(3))
                ' The title-block name is cut to its first 63 characters.
                theDLM.SQLParam(DLM.Tables(11), "Schriftkopftabelle", Strings.Left(CType(mydatareader.GetValue(4), String), 63))
                ' SQLParam is called for each column before CreateInsertCommandText builds the
                ' insert for the same table.
                Dim strSQLBlattformat As String = theDLM.CreateInsertCommandText(DLM.Tables(11))
                theDLM.SQLExecute(strSQLBlattformat, 1, "DLM_SE")
                intZeileOK += 1
            Catch ex As Exception
                intZeileFehler += 1
            End Try

        End While

        ' Excel-Datei schließen
        mydatareader.Close()

        ' Erfolg melden
        Dim strMessage As String = ""
        ' The error sentence is only added when rows failed; otherwise {1} stays empty.
        If intZeileFehler > 0 Then strMessage = String.Format(trans.Late(435, "{0} Zeilen der Excel-Tabelle enthielten fehlerhafte Daten und konnten nicht in die Datenbank eingefügt werden."), intZeileFehler)
        MsgBox(String.Format(trans.Late(436, "{0} Daten zum Blattformat wurden in die Tabelle eingelesen. {1}"), intZeileOK, strMessage),
               MsgBoxStyle.Information, trans.Late(437, "Blattformat"))
    End Sub

    ''' <summary>
    ''' Lets the user choose the target workbook and writes the sheet-format table into it.
    ''' </summary>
    Private Sub btnBlattformatExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Excel-Datei auswählen
        Dim strFileBlattformat As String
        With SaveFileDialog1
            .Reset()
            .Filter = trans.Late(431, "Alle Excel-Dateien") & " (*.xls)|*.xls"
            .FileName = "Blattformat.xls"
            .Title = trans.Late(432, "Excel-Datei für Blattformat auswählen")
            If .ShowDialog() = DialogResult.OK Then
                strFileBlattformat = .FileName
            Else
                Exit Sub
            End If
        End With

        ' Table in Excel-Datei schreiben
        Cursor = Cursors.WaitCursor
        Try
            Try
                WriteBlattformatExcel(strFileBlattformat)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(438, "Unerwarteter Ausnahemfehler beim Schreiben der Blattformate."), ex)
            End Try
        Catch ex As Exception
            ' Keine Excel-Datei ausgewählt
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Writes the sheet-format table into a new workbook; Template plus Blattformat form the key
    ''' that decides between inserting and updating a sheet row.
    ''' </summary>
    Private Sub WriteBlattformatExcel(ByVal FNameBlattFormat As String)
        Dim dictIndex As New Dictionary(Of String, String)
        Dim dictItems As New Dictionary(Of String, String)
        Dim dictValues As New Dictionary(Of String, String)

        ' Excel-Datei erstellen
        dictItems.Clear()
        ' dictItems lists the sheet columns with their types for CREATE TABLE in XLSCreateOpen and
        ' stays the same for every row.
        dictItems.Add("Template", "char(255)")
        dictItems.Add("Blattformat", "char(255)")
        dictItems.Add("VersatzX", "Double")
        dictItems.Add("VersatzY", "Double")
        dictItems.Add("Schrifkopftabelle", "char(255)")
        ' XLSCreateOpen deletes an existing file of the same name first.
        Dim UsedXLS As SXLS = XLSCreateOpen(FNameBlattFormat, dictItems)

        ' Daten aus DB lesen
        Dim strSQL As String = String.Format("SELECT {0}, {1}, {2}, {3}, {4} FROM {5}",
                                              "Template", "Blattformat", "VersatzX", "VersatzY",
                                              "Schriftkopftabelle", DLM.Tables(11).Name)
        ' Mode 3 returns a SqlDataReader, which the Finally block closes.
        Dim MyBlattFormat As SqlClient.SqlDataReader = theDLM.SQLExecute(strSQL, 3, "DLM_SE")

        With MyBlattFormat
            Try
                Dim strTemplate As String = Nothing
                Dim strBlattformat As String = Nothing
                Dim strSchriftkopftabelle As String = Nothing
                While (.Read)
                    ' A NULL offset cannot be converted to Double; the exception is swallowed by
                    ' the empty Catch and ends the export at that row.
                    Dim dblVersatzX As Double = CType(.Item("VersatzX"), Double)
                    Dim dblVersatzY As Double = CType(.Item("VersatzY"), Double)
                    strSchriftkopftabelle = .Item("Schriftkopftabelle").ToString
                    strTemplate = .Item("Template").ToString
                    strBlattformat = .Item("Blattformat").ToString

                    ' Eintrag in die Excel-Datei schreiben, Falls Schriftkopftabelle vorhanden
                    If Not (strSchriftkopftabelle Is Nothing) Then
                        ' Spalten für Where-Klausel
                        dictIndex.Clear()
                        ' XLSWrite builds its WHERE clause from these keys, so a second database
                        ' row with the same template and format updates the existing sheet row
                        ' instead of adding one.
                        dictIndex.Add("Template", strTemplate)
                        dictIndex.Add("Blattformat", strBlattformat)
                        ' Spalten, die unverändert bleiben
                        dictValues.Clear()
                        dictValues.Add("Template", strTemplate)
                        dictValues.Add("Blattformat", strBlattformat)
                        ' Double.ToString uses the current culture, so the decimal separator
                        ' follows the system settings.
                        dictValues.Add("VersatzX", dblVersatzX.ToString)
                        dictValues.Add("VersatzY", dblVersatzY.ToString)
                        dictValues.Add("Schrifkopftabelle", strSchriftkopftabelle)
                        ' Daten schreiben
                        UsedXLS = XLSWrite(UsedXLS, dictIndex, dictItems, dictValues)
                    Else
                        Throw New Exception
                    End If
                End While
            Catch ex As Exception
            Finally
                ' Runs after a normal end and after a swallowed error alike, so the reader is
                ' always closed before the workbook is closed.
                .Close()
                theDLM.SQLExecute("", 6, "DLM_SE")
            End Try
        End With

        ' Excel-Datei schliessen
        XLSClose(UsedXLS)
    End Sub
#End Region

#Region "Einlesen Eigenschaften"

    ''' <summary>
    ''' Lets the user choose the property-handling workbook and imports it.
    ''' </summary>
    Private Sub btnEigenschaften_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Excel-Datei auswählen
        Dim strFileEigenschaften As String
        With OpenFileDialog
            .Reset()
            .Filter = trans.Late(431, "Alle Excel-Dateien") & " (*.xls)|*.xls"
            .FileName = "Properties.xls"
            .Multiselect = False
            .Title = trans.Late(439, "Excel-Datei für Behandlung der Eigenschaften auswählen")
            If .ShowDialog() = DialogResult.OK Then
                strFileEigenschaften = .FileName
            Else
                Exit Sub
            End If
        End With

        ' Excel-Datei lesen und in Table schreiben
        Cursor = Cursors.WaitCursor
        Try
            Try
                ReadSchriftkopfXExcel(strFileEigenschaften)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(440, "Unerwarteter Ausnahemfehler beim Einlesen der Eigenschaftsbeschreibungen."), ex)
            End Try
        Catch ex As Exception
            ' Keine Excel-Datei ausgewählt
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the property-handling table with the first sheet of the workbook, reading 16
    ''' columns A to P in a fixed order, and collects the fields for the Import table.
    ''' </summary>
    Private Sub ReadSchriftkopfXExcel(ByVal Filename As String)

        ' Excel-Datei öffnen
        Dim mydatareader As OleDbDataReader
        Try
            mydatareader = XLSReadOpen(Filename)
        Catch ex As Exception
            MsgBox(ex.Message & Configuration.neueZeile & trans.Late(441, "Die Eigenschaften Vorlagen können nicht eingelesen werden."), MsgBoxStyle.Critical, trans.Late(15, "Fehler"))
            Exit Sub
        End Try

        ' Alle Daten löschen, erst wenn die Datei gelesen werden kann
        If mydatareader IsNot Nothing Then theDLM.SQLExecute("DELETE FROM " & DLM.Tables(12).Name, 1, "DLM_SE")

        ' Datenbank kopieren und Datum-Datenbank neu einlesen
        Dim j As Integer
        ' Starts at 1 and is raised before each row, so the first data row is reported as row 2,
        ' matching the worksheet below its header row.
        Dim intZeile As Integer = 1
        Dim intZeileOK As Integer = 0
        ' Keyed by Bezeichnung, so duplicate descriptions add only one column to the Import table.
        Dim ImportFields As New Dictionary(Of String, DLM.FieldSpec)
        Dim config As New Configuration.ConfigClass()
        config.Load("")
        While mydatareader.Read()
            Try
                intZeile += 1
                j = 0
                'Feldnamen lesen
                Dim strName As String = mydatareader.GetString(j)
                theDLM.SQLParam(DLM.Tables(12), "Name", strName)
                j += 1

                'ID_Nr lesen
                Dim strID_Nr As String = ""
                ' An empty ID cell is stored as an empty string instead of failing the row.
                If Not (mydatareader.GetValue(j) Is DBNull.Value) Then
                    strID_Nr = mydatareader.GetString(j)
                End If
                theDLM.SQLParam(DLM.Tables(12), "ID_Nr", strID_Nr)
                j += 1

                'Bezeichnung lesen
                Dim strBezeichnung As String = mydatareader.GetString(j)
                theDLM.SQLParam(DLM.Tables(12), "Bezeichnung", strBezeichnung)
                j += 1

                'Checkbox "Ja/Nein" lesen
                Dim bolJaNein As Boolean = s2b(mydatareader.GetValue(j))
                theDLM.SQLParam(DLM.Tables(12), "Ja_Nein", bolJaNein)
                If bolJaNein Then
                    ' Only rows marked Yes whose name starts with "import" (case ignored) become
                    ' NVarChar(255) columns of the Import table, named after the description.
                    If strName.ToLower.StartsWith("import") Then
                        If Not ImportFields.ContainsKey(strBezeichnung) Then ImportFields.Add(strBezeichnung, New DLM.TableField(strBezeichnung, "", SqlDbType.NVarChar, 255))
                    End If
                End If
                j += 1

                'UsprungX lesen
                theDLM.SQLParam(DLM.Tables(12), "UrsprungX", mydatareader.GetDouble(j))
                j += 1

                'UsprungY lesen
                theDLM.SQLParam(DLM.Tables(12), "UrsprungY", mydatareader.GetDouble(j))
                j += 1

                'Breite lesen
                theDLM.SQLParam(DLM.Tables(12), "Breite", mydatareader.GetDouble(j))
                j += 1

                'Hoehe lesen
                theDLM.SQLParam(DLM.Tables(12), "Hoehe", mydatareader.GetDouble(j))
                j += 1

                'Max. Zeichenanzahl lesen
                theDLM.SQLParam(DLM.Tables(12), "MaxZeichen", mydatareader.GetDouble(j))
                j += 1

                'Justierung L/Z/R lesen
                theDLM.SQLParam(DLM.Tables(12), "L_Z_R", mydatareader.GetString(j))
                j += 1

                'Schriftart lesen
                theDLM.SQLParam(DLM.Tables(12), "Schriftart", mydatareader.GetString(j))
                j += 1

                'Schriftgrad lesen
                theDLM.SQLParam(DLM.Tables(12), "Schriftgrad", mydatareader.GetDouble(j))
                j += 1

                'Checkbox Fett lesen
                theDLM.SQLParam(DLM.Tables(12), "Fett", s2b(mydatareader.GetValue(j)))
                j += 1

                'Checkbox Kursiv lesen
                theDLM.SQLParam(DLM.Tables(12), "Kursiv", s2b(mydatareader.GetValue(j)))
                j += 1

                'Checkbox Unterstrichen lesen
                theDLM.SQLParam(DLM.Tables(12), "Unterstrichen", s2b(mydatareader.GetValue(j)))
                j += 1

                'Integerwert RGB lesen (Feld "Farbe")
                Try
                    ' Swaps the lowest and the third byte and drops anything above: 255 (0x0000FF)
                    ' becomes 16711680 (0xFF0000), and 0x123456 becomes 0x563412.
                    Dim iRGBInhalt As Integer = CType(mydatareader.GetDouble(j), Integer)
                    Dim iRChan As Integer = (iRGBInhalt And &HFF) << 16
                    Dim iGChan As Integer = iRGBInhalt And &HFF00
                    Dim iBChan As Integer = (iRGBInhalt And &HFF0000) >> 16
                    iRGBInhalt = iRChan Or iGChan Or iBChan
                    theDLM.SQLParam(DLM.Tables(12), "Farbe", iRGBInhalt)
                Catch ex As Exception
                    ' A missing or non-numeric colour cell stores 0 instead of failing the row.
                    theDLM.SQLParam(DLM.Tables(12), "Farbe", 0)
                End Try


                Dim strSQLSchriftkopf As String = theDLM.CreateInsertCommandText(DLM.Tables(12))
                theDLM.SQLExecute(strSQLSchriftkopf, 1, "DLM_SE")

                intZeileOK += 1

            Catch ex As Exception
                ' Chr(j + 65) turns the column index into a letter, so j = 0 gives "A" and j = 3
                ' gives "D"; one message box appears for each failing row and reading continues.
                ExceptionBoxForm.ExceptionBox(String.Format(trans.Late(442, "Zeile {0}, Spalte {1} wurde nicht eingelesen"), intZeile, Chr(j + 65)), ex)
            End Try

        End While

        ' Excel-Datei schließen
        mydatareader.Close()

        ' CreateTable drops any existing Import table first, so a new import replaces its columns
        ' and its data.
        If ImportFields.Count > 0 Then createImportTable(ImportFields)

        ' Erfolgsmeldung
        MsgBox(String.Format(trans.Late(443, "{0} Zeilen zur Eigenschaftsbehandlung wurden eingelesen."), intZeileOK),
               MsgBoxStyle.Information, trans.Late(444, "Eigenschaftsbehandlung eingelesen"))
    End Sub

    ''' <summary>
    ''' Reads a sheet cell as Yes/No: "wahr" or "true" or text starting with w or t gives True;
    ''' "falsch" or "false" or text starting with f gives False; a Boolean passes through; other
    ''' text, numbers and DBNull give False, so "Ja" yields False.
    ''' </summary>
    Private Function s2b(ByVal ss As Object) As Boolean
        If TypeOf ss Is String Then
            Dim s As String = CType(ss, String)
            If s.ToLower = "wahr" Then Return True
            If s.ToLower = "falsch" Then Return False
            If s.ToLower = "true" Then Return True
            If s.ToLower = "false" Then Return False
            If (s.ToLower.StartsWith("w")) Then Return True
            If (s.ToLower.StartsWith("f")) Then Return False
            If (s.ToLower.StartsWith("t")) Then Return True
        ElseIf TypeOf ss Is Boolean Then
            Return CType(ss, Boolean)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Lets the user choose the target workbook and writes the property-handling table into it.
    ''' </summary>
    Private Sub btnEigenschaftenExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Excel-Datei auswählen
        Dim strFileProperties As String
        With SaveFileDialog1
            .Reset()
            .Filter = trans.Late(431, "Alle Excel-Dateien") & " (*.xls)|*.xls"
            .FileName = "Properties.xls"
            .Title = trans.Late(439, "Excel-Datei der Eigenschaften auswählen")
            If .ShowDialog() = DialogResult.OK Then
                strFileProperties = .FileName
            Else
                Exit Sub
            End If
        End With

        ' Tabelle nach Excel-Datei kopieren
        Cursor = Cursors.WaitCursor
        Try
            Try
                WriteEigenschaftenExcel(strFileProperties)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(445, "Unerwarteter Ausnahemfehler beim Schreiben der Eigenschaften."), ex)
            End Try
        Catch ex As Exception
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the property-handling table into a new workbook, renaming columns on the way (ID_Nr
    ''' to Art, Bezeichnung to Meta, Ja_Nein to Anzeigen, Hoehe to Höhe, MaxZeichen to
    ''' AnzahlZeichen, L_Z_R to Bündigkeit), with Name plus Meta as the row key.
    ''' </summary>
    Private Sub WriteEigenschaftenExcel(ByVal FNameEigenschaften As String)
        Dim dictIndex As New Dictionary(Of String, String)
        Dim dictItems As New Dictionary(Of String, String)
        Dim dictValues As New Dictionary(Of String, String)

        ' Excel-Datei erstellen
        dictItems.Clear()
        dictItems.Add("Name", "char(255)")
        dictItems.Add("Art", "char(255)")
        dictItems.Add("Meta", "char(255)")
        dictItems.Add("Anzeigen", "char(255)")
        dictItems.Add("UrsprungX", "Double")
        dictItems.Add("UrsprungY", "Double")
        dictItems.Add("Breite", "Double")
        dictItems.Add("Höhe", "Double")
        dictItems.Add("AnzahlZeichen", "Double")
        dictItems.Add("Bündigkeit", "char(255)")
        dictItems.Add("Schriftart", "char(255)")
        dictItems.Add("Schriftgrad", "Double")
        dictItems.Add("Fett", "char(255)")
        dictItems.Add("Kursiv", "char(255)")
        dictItems.Add("Unterstrichen", "char(255)")
        dictItems.Add("Farbe", "Double")
        Dim UsedXLS As SXLS = XLSCreateOpen(FNameEigenschaften, dictItems)

        ' Daten aus DB lesen
        Dim strSQL As String = "SELECT * FROM " & DLM.Tables(12).Name
        ' SELECT * is used, so the columns below are read by name, not by position.
        Dim MyEigenschaften As SqlClient.SqlDataReader = theDLM.SQLExecute(strSQL, 3, "DLM_SE")

        With MyEigenschaften
            Try
                While (.Read)

                    Dim strName As String = .Item("Name").ToString
                    If Not (strName Is Nothing) Then

                        ' Eintrag in die Excel-Datei schreiben
                        ' Spalten für Where-Klausel
                        dictIndex.Clear()
                        dictIndex.Add("Name", strName)
                        ' Rows sharing both Name and Bezeichnung end up as one sheet row, the
                        ' later one overwriting the earlier.
                        dictIndex.Add("Meta", .Item("Bezeichnung").ToString)

                        dictValues.Clear()
                        dictValues.Add("Name", strName)
                        dictValues.Add("Art", .Item("ID_Nr").ToString)
                        dictValues.Add("Meta", .Item("Bezeichnung").ToString)
                        ' A Boolean column value turns into "True" or "False", which s2b reads
                        ' back on import.
                        dictValues.Add("Anzeigen", .Item("Ja_Nein").ToString)
                        ' A NULL in any of these numeric columns cannot be converted; the empty
                        ' Catch then ends the export at that row.
                        dictValues.Add("UrsprungX", CType(.Item("UrsprungX"), Double).ToString)
                        dictValues.Add("UrsprungY", CType(.Item("UrsprungY"), Double).ToString)
                        dictValues.Add("Breite", CType(.Item("Breite"), Double).ToString)
                        dictValues.Add("Höhe", CType(.Item("Hoehe"), Double).ToString)
                        dictValues.Add("AnzahlZeichen", CType(.Item("MaxZeichen"), Double).ToString)
                        dictValues.Add("Bündigkeit", .Item("L_Z_R").ToString)
                        dictValues.Add("Schriftart", .Item("Schriftart").ToString)
                        dictValues.Add("Schriftgrad", CType(.Item("Schriftgrad"), Double).ToString)
                        dictValues.Add("Fett", .Item("Fett").ToString)
                        dictValues.Add("Kursiv", .Item("Kursiv").ToString)
                        dictValues.Add("Unterstrichen", .Item("Unterstrichen").ToString)
                        ' Umwandeln des Integer-Thousands-Wertes für RGB in die drei Farbanteile
                        ' Mandatory-field rows (MandatoryFields.writeRow) leave Farbe empty: 0.
                        Dim iColorThousands As Integer = If(IsDBNull(.Item("Farbe")), 0, CType(.Item("Farbe"), Integer))
                        Dim iRChan As Integer = (iColorThousands And &HFF) << 16
                        Dim iGChan As Integer = iColorThousands And &HFF00
                        Dim iBChan As Integer = (iColorThousands And &HFF0000) >> 16
                        ' The same byte swap as on import: exporting 16711680 writes 255, so
                        ' colours survive a round trip within 24 bits.
                        iColorThousands = iBChan Or iGChan Or iRChan
                        dictValues.Add("Farbe", iColorThousands.ToString)

                        ' Daten schreiben
                        UsedXLS = XLSWrite(UsedXLS, dictIndex, dictItems, dictValues)
                    Else
                        Throw New Exception
                    End If
                End While
            Catch ex As Exception
            Finally
                ' Closes the reader whether the loop ended normally or through the swallowed
                ' exception.
                .Close()
                theDLM.SQLExecute("", 6, "DLM_SE")
            End Try
        End With

        ' Excel-Datei schliessen
        XLSClose(UsedXLS)
    End Sub

#End Region

#Region "Einlesen Kategorisierung"

    ''' <summary>
    ''' The flag set by the button that opened the menu decides between import and export of the
    ''' assembly scheme.
    ''' </summary>
    Private Sub miBaugruppen_Click(sender As Object, ByVal e As System.EventArgs)
        If _einlesenKat Then
            einlesenKategorisierung(Configuration.KatType.KatTypeBaugruppe)
        Else
            exportierenKategorisierung(Configuration.KatType.KatTypeBaugruppe)
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch for the part scheme.
    ''' </summary>
    Private Sub miBauteile_Click(sender As Object, e As EventArgs)
        If _einlesenKat Then
            einlesenKategorisierung(Configuration.KatType.KatTypeBauteil)
        Else
            exportierenKategorisierung(Configuration.KatType.KatTypeBauteil)
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch for the drawing scheme.
    ''' </summary>
    Private Sub miZeichnungen_Click(sender As Object, e As EventArgs)
        If _einlesenKat Then
            einlesenKategorisierung(Configuration.KatType.KatTypeZeichnung)
        Else
            exportierenKategorisierung(Configuration.KatType.KatTypeZeichnung)
        End If
    End Sub
    ''' <summary>
    ''' The flag must be set before Show, because the menu items read it when clicked.
    ''' </summary>
    Private Sub btnEinlesenKat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        _einlesenKat = True
        ' Opens the menu directly below the button.
        ContextMenuKategorie.Show(btnEinlesenKat, New Point(0, btnEinlesenKat.Height))
    End Sub

    ''' <summary>
    ''' Offers the default workbook name for the chosen type and imports the selected file; an
    ''' unknown type returns before any dialog.
    ''' </summary>
    Private Sub einlesenKategorisierung(ByVal iKatGruppe As Configuration.KatType)

        ' Excel-Datei auswählen
        Dim strFileKategorisierung As String

        Select Case iKatGruppe
            Case Configuration.KatType.KatTypeBauteil
                strFileKategorisierung = "Kategorien_Bauteile.xls"
            Case Configuration.KatType.KatTypeBaugruppe
                strFileKategorisierung = "Kategorien_Baugruppen.xls"
            Case Configuration.KatType.KatTypeZeichnung
                strFileKategorisierung = "Kategorien_Zeichnungen.xls"
            Case Else
                Exit Sub
        End Select

        With OpenFileDialog
            .Reset()
            .FileName = strFileKategorisierung
            ' Only files named Kategorien_*.xls are listed.
            .Filter = trans.Late(446, "Excel-Tabelle Kategorien") & " (Kategorien_*.xls)|Kategorien_*.xls"
            .Multiselect = False
            .Title = trans.Late(447, "Excel-Tabelle mit Kategorienschema auswählen")
            If .ShowDialog() = DialogResult.OK Then
                ' OK: Datei für das Einlesen ist bekannt
            Else
                Exit Sub
            End If
        End With

        ' Excel-Datei lesen und in Table schreiben
        Try
            Cursor = Cursors.WaitCursor
            Try
                ' The file name is read back from the dialog after it closes.
                ReadKategorienExcel(OpenFileDialog.FileName, iKatGruppe)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(449, "Fehler beim Einlesen der Kategorien."), ex)
            Finally
            End Try
        Catch
            ' Tu nix
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the category scheme of one type after a confirmation; columns A to E hold the five
    ''' hierarchy levels and the columns that follow hold one alias per Hauptwert value.
    ''' </summary>
    Private Sub ReadKategorienExcel(ByVal strfilename As String,
                                    ByVal iKatGruppe As Configuration.KatType)

        ' Soll ein bereits vorhandenes Kategorisierungsschema ersetzt werden?
        If MsgBox(trans.Late(450, "Sofern ein Kategorisierungsschema bereits in der Datenbank eingetragen ist, wird dieses überschrieben! Möchten Sie fortfahren?"),
               MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, trans.Late(451, "Vorhandene Einträge überschreiben?")) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Try
            Dim mydatareader As OleDbDataReader = Nothing
            Try
                ' Excel-Datei öffnen
                mydatareader = XLSReadOpen(strfilename)
                ' Nur die Bedingung für diesen Kategorientyp löschen, erst wenn die Datei
                ' gelesen werden kann
                If mydatareader IsNot Nothing Then DeleteAllKat(iKatGruppe)
                ' intKat holds the running number per level (-1 means unused), strAct the current
                ' row and strPrv the previous row.
                Dim intKat() As Integer = {-1, -1, -1, -1, -1}
                Dim strAct() As String = {"", "", "", "", ""}
                Dim strPrv() As String = {"", "", "", "", ""}

                Do While mydatareader.Read
                    Dim intValue As Integer = 0
                    Try
                        Dim objValue As Object
                        ' Lesen und Ablegen der ersten fünf Spalten in Array
                        Do
                            ' Reads exactly five cells; a sheet with fewer columns raises here and
                            ' ends the import through the Catch below.
                            objValue = mydatareader.GetValue(intValue)
                            If objValue Is DBNull.Value Then
                                strAct(intValue) = ""
                            Else
                                strAct(intValue) = Trim(CType(objValue, String))
                            End If
                            intValue += 1
                        Loop Until intValue = 5

                        ' Lesen und Ablegen der mehrsprachigen Aliasbezeichnungen
                        Dim intCntHW As Integer = System.Enum.GetValues(GetType(DLM.Hauptwert)).Length
                        ' One alias slot per Hauptwert value; missing columns leave a slot
                        ' Nothing, and AddLineKat stores it as NULL.
                        Dim strHW(intCntHW - 1) As String
                        ' Alias columns start at index 5, right after the five levels.
                        For intValue = 5 To intCntHW - 1 + 5
                            Try
                                objValue = mydatareader.GetValue(intValue)
                            Catch
                                objValue = DBNull.Value
                            End Try
                            If objValue IsNot DBNull.Value Then strHW(intValue - 5) = Trim(CType(objValue, String))
                        Next

                        ' Ableitung der neuen Einträge, wenn Level nicht "disabled" und nicht gleich vorhergehender Zeile
                        For intValue = 0 To 4
                            ' An empty cell is not a new entry and does not reset deeper levels,
                            ' so a sheet with only one filled level per row, as the export writes
                            ' it, nests each row under the last entry above it.
                            If strAct(intValue).Length > 0 Then
                                If strAct(intValue) <> strPrv(intValue) Then
                                    ' neue Einträge
                                    intKat(intValue) += 1
                                    ' A new entry resets the numbers of all deeper levels to -1
                                    ' and clears their previous names, so the next deeper name
                                    ' always counts as new, as with Q under S in the example.
                                    For j As Integer = intValue + 1 To 4
                                        intKat(j) = -1
                                        ' below a new entry every name starts a new entry too
                                        strPrv(j) = ""
                                    Next
                                    ' The aliases of the current row are passed to every entry
                                    ' this row creates, including higher levels.
                                    AddLineKat(iKatGruppe, intKat(0), intKat(1), intKat(2), intKat(3), intKat(4), strAct(intValue), strHW)
                                End If
                            End If
                        Next
                        For j As Integer = 0 To 4
                            strPrv(j) = strAct(j)
                        Next
                    Catch ex As Exception
                        ExceptionBoxForm.ExceptionBox(trans.Late(452, "Fehler beim Eintrag der Kategorien."), ex)
                        ' A failing row stops the whole import; rows inserted so far stay in the
                        ' table, which was emptied before.
                        Exit Sub
                    End Try
                Loop
                mydatareader.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, trans.Late(15, "Fehler"))
                Exit Sub
            Finally
                ' Closes the reader on every path; the success message is skipped after an error
                ' because of the Exit Sub statements.
                If mydatareader IsNot Nothing Then mydatareader.Close()
            End Try

            ' Erfolg melden
            Select Case iKatGruppe
                Case Configuration.KatType.KatTypeBaugruppe
                    MsgBox(trans.Late(453, "Das Kategorienschema für Baugruppen wurde in die Tabelle eingelesen."), MsgBoxStyle.Information,
                           trans.Late(454, "Einlesen Kategorienschema Baugruppen"))
                Case Configuration.KatType.KatTypeBauteil
                    MsgBox(trans.Late(455, "Das Kategorienschema für Bauteile wurde in die Tabelle eingelesen."), MsgBoxStyle.Information,
                           trans.Late(456, "Einlesen Kategorienschema Bauteile"))
                Case Else
                    MsgBox(trans.Late(457, "Das Kategorienschema für Zeichnungen wurde in die Tabelle eingelesen."), MsgBoxStyle.Information,
                           trans.Late(458, "Einlesen Kategorienschema Zeichnungen"))
            End Select

        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(trans.Late(449, "Fehler beim Einlesen der Kategorien."), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the category type to its table: assemblies to table 7, drawings to 8, parts to 9; any
    ''' other value gives Nothing.
    ''' </summary>
    Private Function KatTable(KatGruppe As Configuration.KatType) As DLM.TableSpec
        Select Case KatGruppe
            Case Configuration.KatType.KatTypeBaugruppe
                Return DLM.Tables(7)
            Case Configuration.KatType.KatTypeZeichnung
                Return DLM.Tables(8)

            Case Configuration.KatType.KatTypeBauteil
                Return DLM.Tables(9)

            Case Else
        End Select
        Return Nothing
    End Function

    Private Sub DeleteAllKat(iKatGruppe As Configuration.KatType)
        ' TRUNCATE removes all rows of the type's table at once.
        theDLM.SQLExecute("TRUNCATE TABLE " & KatTable(iKatGruppe).Name, 1, "DLM_SE")
    End Sub

    ''' <summary>
    ''' Inserts one category entry: the five level numbers, the name cut to 63 characters and one
    ''' alias per Hauptwert value cut to 123 characters, with NULL where an alias is Nothing.
    ''' </summary>
    Private Sub AddLineKat(ByVal KatGruppe As Configuration.KatType, ByVal intKatA As Integer, ByVal intKatB As Integer, ByVal intKatC As Integer, ByVal intKatD As Integer, ByVal intKatE As Integer, ByVal strBezeichnung As String, ByVal Aliase() As String)

        Dim intCntHW As Integer = System.Enum.GetValues(GetType(DLM.Hauptwert)).Length
        ' The alias array must have one slot per Hauptwert value, in enum order, because the loop
        ' below pairs them by position.
        System.Diagnostics.Debug.Assert(intCntHW = Aliase.Length)

        Dim strHauptWerteSpec As String = ""
        Dim strHauptWerteParameter As String = ""
        For Each wert As DLM.Hauptwert In System.Enum.GetValues(GetType(DLM.Hauptwert))
            strHauptWerteSpec &= ", " & DLM.HauptwertDescrColumn(wert)
            strHauptWerteParameter &= ", @" & DLM.HauptwertDescrColumn(wert)
        Next

        'Summen-Datenbank
        theDLM.SQLParam(KatTable(KatGruppe), DLM.KategorieColumn(DLM.Kategorie.A), intKatA)
        theDLM.SQLParam(KatTable(KatGruppe), DLM.KategorieColumn(DLM.Kategorie.B), intKatB)
        theDLM.SQLParam(KatTable(KatGruppe), DLM.KategorieColumn(DLM.Kategorie.C), intKatC)
        theDLM.SQLParam(KatTable(KatGruppe), DLM.KategorieColumn(DLM.Kategorie.D), intKatD)
        theDLM.SQLParam(KatTable(KatGruppe), DLM.KategorieColumn(DLM.Kategorie.E), intKatE)
        theDLM.SQLParam(KatTable(KatGruppe), "Bezeichnung", Strings.Left(strBezeichnung, 63))

        Dim intIndex As Integer = 0
        For Each hw As DLM.Hauptwert In System.Enum.GetValues(GetType(DLM.Hauptwert))
            Dim objVal As Object = DBNull.Value
            ' A slot that was never filled gives DBNull, so an empty cell stores NULL rather than
            ' an empty string.
            If Not (Aliase(intIndex) Is Nothing) Then
                objVal = Strings.Left(Aliase(intIndex), 123)
            End If
            theDLM.SQLParam(KatTable(KatGruppe), DLM.HauptwertDescrColumn(hw), objVal)
            intIndex += 1
        Next

        'INSERT INTO ... fertigstellen und ausführen
        Dim strSQLKatA As String = theDLM.CreateInsertCommandText(KatTable(KatGruppe))
        theDLM.SQLExecute(strSQLKatA, 1, "DLM_SE")
    End Sub

    ''' <summary>
    ''' Marks the shared category menu for export and opens it below this button.
    ''' </summary>
    Private Sub btnKategorisierungExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        _einlesenKat = False
        ContextMenuKategorie.Show(btnSpeichernKat, New Point(0, btnSpeichernKat.Height))
    End Sub

    ''' <summary>
    ''' Offers the default workbook name for the chosen type and exports that type's scheme; with an
    ''' unknown type the dialog starts with an empty name.
    ''' </summary>
    Private Sub exportierenKategorisierung(ByVal iKatGruppe As Configuration.KatType)
        ' Excel-Datei auswählen
        Dim strFileKategorisierung As String = ""
        Select Case iKatGruppe
            Case Configuration.KatType.KatTypeBaugruppe
                strFileKategorisierung = "Kategorien_Baugruppen.xls"
            Case Configuration.KatType.KatTypeZeichnung
                strFileKategorisierung = "Kategorien_Zeichnungen.xls"
            Case Configuration.KatType.KatTypeBauteil
                strFileKategorisierung = "Kategorien_Bauteile.xls"
        End Select

        With SaveFileDialog1
            .Reset()
            .Filter = trans.Late(446, "Excel-Tabelle Kategorien") & " (Kategorien_*.xls)|Kategorien_*.xls"
            .FileName = strFileKategorisierung
            .Title = trans.Late(447, "Excel-Tabelle mit Kategorienschema auswählen")
            If .ShowDialog() = DialogResult.OK Then
                ' OK: Datei für das Einlesen ist bekannt
            Else
                Exit Sub
            End If
        End With

        ' Table in Excel-Datei schreiben
        Try
            Cursor = Cursors.WaitCursor
            Try
                ' The file name is read back from the save dialog after it closes.
                WriteKategorisierungExportExcel(SaveFileDialog1.FileName, iKatGruppe)
            Catch ex As Exception
                ExceptionBoxForm.ExceptionBox(trans.Late(459, "Fehler beim Export der Kategorien."), ex)
            Finally
            End Try

        Catch
            ' Tu nix
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes a category scheme with one sheet row per entry, putting the name into the column of
    ''' its deepest used level and reading the seven alias columns by field id.
    ''' </summary>
    Private Sub WriteKategorisierungExportExcel(ByVal FNameKategorie As String, ByVal iKatGruppe As Configuration.KatType)
        Dim dictIndex As New Dictionary(Of String, String)
        Dim dictItems As New Dictionary(Of String, String)
        Dim dictValues As New Dictionary(Of String, String)

        ' Excel-Datei erstellen
        dictItems.Clear()
        dictItems.Add("Kat_A", "char(255)")
        dictItems.Add("Kat_B", "char(255)")
        dictItems.Add("Kat_C", "char(255)")
        dictItems.Add("Kat_D", "char(255)")
        dictItems.Add("Kat_E", "char(255)")
        dictItems.Add("Alias_a", "char(255)")
        dictItems.Add("Alias_b", "char(255)")
        dictItems.Add("Alias_c", "char(255)")
        dictItems.Add("Alias_d", "char(255)")
        dictItems.Add("Alias_e", "char(255)")
        dictItems.Add("Alias_f", "char(255)")
        dictItems.Add("Alias_g", "char(255)")
        Dim UsedXLS As SXLS = XLSCreateOpen(FNameKategorie, dictItems)

        ' Daten aus DB lesen
        Dim strSQL As String
        ' Sorting by the five level numbers puts a parent before its children, since -1 sorts
        ' below 0: (0,-1,…) comes before (0,0,…) and (0,1,…).
        strSQL = "SELECT * FROM " & KatTable(iKatGruppe).Name & String.Format(" ORDER BY [{0}], [{1}], [{2}], [{3}], [{4}]",
                                                                   DLM.KategorieColumn(DLM.Kategorie.A),
                                                                   DLM.KategorieColumn(DLM.Kategorie.B),
                                                                   DLM.KategorieColumn(DLM.Kategorie.C),
                                                                   DLM.KategorieColumn(DLM.Kategorie.D),
                                                                   DLM.KategorieColumn(DLM.Kategorie.E))
        Dim MyDatenbank As SqlClient.SqlDataReader = theDLM.SQLExecute(strSQL, 3, "DLM_SE")

        With MyDatenbank
            Dim iKat() As Integer
            Dim iA, iB, iC, iD, iE As Integer
            Dim iHW As Integer
            Dim strHW() As String
            Dim strBezeichnung As String = ""

            Try
                While (.Read)
                    ' A NULL level number cannot be converted; the exception is swallowed and ends
                    ' the export at that row.
                    iA = CType(.Item(DLM.KategorieColumn(DLM.Kategorie.A)), Integer)
                    iB = CType(.Item(DLM.KategorieColumn(DLM.Kategorie.B)), Integer)
                    iC = CType(.Item(DLM.KategorieColumn(DLM.Kategorie.C)), Integer)
                    iD = CType(.Item(DLM.KategorieColumn(DLM.Kategorie.D)), Integer)
                    iE = CType(.Item(DLM.KategorieColumn(DLM.Kategorie.E)), Integer)
                    strBezeichnung = .Item("Bezeichnung").ToString
                    If Not (strBezeichnung Is Nothing) Then
                        ' Max-Übereinstimmung ermitteln wegen Aliasnamen
                        iKat = New Integer() {-1, -1, -1, -1, -1}
                        iKat(0) = iA
                        iKat(1) = iB
                        iKat(2) = iC
                        iKat(3) = iD
                        iKat(4) = iE
                        strHW = New String() {"", "", "", "", ""}
                        ' Letzten vorbelegten Wert für Aliase nehmen
                        For iHW = 4 To 0 Step -1
                            If iKat(iHW) > -1 Then
                                strHW(iHW) = strBezeichnung
                                Exit For
                            End If
                        Next
                        ' Eintrag in die Excel-Datei schreiben
                        ' Spalten für Where-Klausel
                        dictIndex.Clear()
                        ' The key is all five level cells, so two entries with the same name at
                        ' the same level match one sheet row, and the later one updates it instead
                        ' of adding a row.
                        dictIndex.Add("Kat_A", strHW(0))
                        dictIndex.Add("Kat_B", strHW(1))
                        dictIndex.Add("Kat_C", strHW(2))
                        dictIndex.Add("Kat_D", strHW(3))
                        dictIndex.Add("Kat_E", strHW(4))

                        ' Spalten, die geschrieben werden
                        dictValues.Clear()
                        dictValues.Add("Kat_A", strHW(0))
                        dictValues.Add("Kat_B", strHW(1))
                        dictValues.Add("Kat_C", strHW(2))
                        dictValues.Add("Kat_D", strHW(3))
                        dictValues.Add("Kat_E", strHW(4))
                        dictValues.Add("Alias_a", .Item(DLM.DFN(DLM.FieldIDs.AliasA)).ToString)
                        dictValues.Add("Alias_b", .Item(DLM.DFN(DLM.FieldIDs.AliasB)).ToString)
                        dictValues.Add("Alias_c", .Item(DLM.DFN(DLM.FieldIDs.AliasC)).ToString)
                        dictValues.Add("Alias_d", .Item(DLM.DFN(DLM.FieldIDs.AliasD)).ToString)
                        dictValues.Add("Alias_e", .Item(DLM.DFN(DLM.FieldIDs.AliasE)).ToString)
                        dictValues.Add("Alias_f", .Item(DLM.DFN(DLM.FieldIDs.AliasF)).ToString)
                        dictValues.Add("Alias_g", .Item(DLM.DFN(DLM.FieldIDs.AliasG)).ToString)
                        UsedXLS = XLSWrite(UsedXLS, dictIndex, dictItems, dictValues)
                    Else
                        Throw New Exception
                    End If
                End While
            Catch ex As Exception
            Finally
                .Close()
                ' Closes the reader whether the loop ended normally or through the swallowed
                ' exception.
                theDLM.SQLExecute("", 6, "DLM_SE")
            End Try
        End With

        ' Excel-Datei schliessen
        XLSClose(UsedXLS)
    End Sub

    ''' <summary>
    ''' Builds a table spec named "Import" from the collected fields and recreates that table.
    ''' </summary>
    Private Sub createImportTable(ListOfFields As Dictionary(Of String, DLM.FieldSpec))
        Dim TS As New DLM.TableSpec("Import", New List(Of DLM.FieldSpec)(ListOfFields.Values), Nothing, Nothing, True, True)
        CreateTable(TS)
    End Sub

    ''' <summary>
    ''' The table counts as present when counting its rows succeeds; a query error makes it count as
    ''' absent.
    ''' </summary>
    Private Function existsTable(name As String) As Boolean
        Try
            Dim strSQL As String = String.Format("SELECT count(*) FROM {0}", name)
            Dim iCnt As Integer = CType(theDLM.SQLExecute(strSQL, 2, "DLM_SE"), Integer)
            Return (iCnt >= 0)
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Drops the table only if existsTable finds it; a failing drop is ignored, and CreateTable
    ''' then goes on.
    ''' </summary>
    Private Sub DeleteTable(ByVal Name As String)
        Try
            If existsTable(Name) Then
                Dim strSQL As String = String.Format("DROP TABLE {0}", Name)
                theDLM.SQLExecute(strSQL, 1, "DLM_SE")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the table from its spec: the old table and its data are dropped first, then CREATE
    ''' TABLE runs, then the optional ALTER TABLE ADD.
    ''' </summary>
    Private Sub CreateTable(ByVal TS As DLM.TableSpec)
        DeleteTable(TS.Name)

        Dim strSQL As String = String.Format("CREATE TABLE {0} (", TS.Name)

        Dim bolFirst As Boolean = True
        For Each fd As DLM.FieldSpec In TS.Fields
            ' Fields of type AdditionalField are left out of CREATE TABLE.
            If Not (TypeOf fd Is DLM.AdditionalField) Then
                ' The flag adds a comma only between columns, so two fields give "[A] …, [B] …".
                If Not bolFirst Then strSQL &= ", "
                bolFirst = False
                strSQL &= "[" & fd.Name & "] " & fd.TypeSpec
            End If
        Next
        ' MoreArgs goes inside the parentheses after the last column.
        If Not (TS.MoreArgs Is Nothing) Then
            strSQL &= " " & TS.MoreArgs
        End If
        strSQL &= ")"
        theDLM.SQLExecute(strSQL, 1, "DLM_SE")

        ' AlterAdd runs as a separate statement once the table exists.
        If Not (TS.AlterAdd Is Nothing) Then
            strSQL = String.Format("ALTER TABLE {0} ADD {1}", TS.Name, TS.AlterAdd)
            theDLM.SQLExecute(strSQL, 1, "DLM_SE")
        End If

    End Sub

#End Region

#Region "Excel-Read/Write Kopien aus Form1.vb aus Summendatenbank"

    ' Die zweite Excel Datei wird hier als eine Abfolge von Record-Sets betrachtet
    ' Lese eine Excel-Datei
    ' File = "C:\Dokumente und Einstellungen\...\Test.xls" Tablename = "TestExcelTabelle$"
    Private Function XLSReadOpen(ByVal FileName As String, Optional ByVal Tablename As String = "") As OleDbDataReader
        ' Die erste Table wird benutzt falls Tabellenname = ""

        ' Die Verbindungsparameter setzen
        Dim myconstring As String = XLSConnectionString(FileName, True)

        ' The connection string uses the header option, so the first sheet row supplies the column
        ' names and is not returned as data.
        Dim Verbdg As New OleDbConnection(myconstring)
        ' Open raises if the file cannot be opened; that exception reaches the caller, while later
        ' failures return Nothing.
        Verbdg.Open()

        ' Table auswählen
        If Tablename.Length = 0 Then
            ' Die erste Table auswählen, falls Tabellenname leer
            Try
                ' The "TABLE" restriction lists sheets and named ranges only; the first entry is
                ' used when no name is passed.
                Dim table As DataTable = Verbdg.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                If table.Rows.Count > 0 Then
                    Tablename = CStr(table.Rows(0)!TABLE_NAME)
                Else
                    Verbdg.Close()
                    Return Nothing
                End If
            Catch ex As Exception
                Verbdg.Close()
                Return Nothing
            End Try
        End If
        ' Wenn der Tabellenname nicht auf $ endet, ein $ anhängen
        Tablename = Tablename.Replace("'", "")
        If Not Tablename.EndsWith("$") Then Tablename &= "$"

        ' Die Auswahl des Tabellennamens machen
        Dim mydatareader As OleDbDataReader = Nothing
        Try
            Dim mycommand As New OleDbCommand("Select * From [" & Tablename & "]", Verbdg)
            ' CloseConnection makes closing the reader close the connection too, so the caller
            ' only needs to close the reader.
            mydatareader = mycommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            Verbdg.Close()
            Return Nothing
        End Try
        Return mydatareader
    End Function

    ' kopiert aus Form1.vb aus Summendatenbank
    Private Function XLSCreateOpen(ByVal FileName As String, _
                                 ByVal Items As Dictionary(Of String, String)) As SXLS
        ' Erstellen einer XLS-Datei für den Export
        Dim XLS As New SXLS()
        ' Starts from an empty state; a caller receiving this value with no connection fails on
        ' its first XLSWrite.
        XLS.cmd = Nothing
        XLS.Verbdg = Nothing
        XLS.TableName = ""
        XLS.records_written = 0
        XLS.FileName = FileName

        ' Bestehende Datei löschen
        Try
            ' An existing file is deleted so every export starts with an empty workbook; if
            ' deletion fails, the export goes on and writes into the existing file.
            DeleteFile(FileName)
        Catch ex As Exception
        End Try

        ' Die Verbindungsparameter setzen
        Dim myconstring As String = XLSConnectionString(FileName, False)

        ' Tabelle erstellen, falls nicht vorhanden
        Dim Verbdg As New OleDbConnection(myconstring)

        Verbdg.Open()

        ' If the connection did not open, the returned value has no connection or command.
        If Verbdg.State <> ConnectionState.Open Then
            Return XLS
        End If

        XLS.Verbdg = Verbdg
        XLS.cmd = (XLS.Verbdg.CreateCommand())
        ' TableName was just set to "", so the schema lookup always runs.
        If XLS.TableName.Length = 0 Then
            ' Die erste Table ermitteln, falls Tabellenname leer, da es hinzugefügt wird
            Try
                Dim table As DataTable = XLS.Verbdg.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                ' An existing sheet is reused by name; otherwise a sheet named after the file is
                ' created, for example "Blattformat" for Blattformat.xls.
                If table.Rows.Count > 0 Then
                    ' Table Name abrufen
                    XLS.TableName = table.Rows(0)!TABLE_NAME.ToString()
                    If Not XLS.TableName.EndsWith("$") Then
                        XLS.TableName &= "$"
                    End If
                Else
                    ' Erstellen eine Tabelle
                    XLS.TableName = System.IO.Path.GetFileNameWithoutExtension(FileName)
                    Dim sSQL As String = "CREATE TABLE [" & XLS.TableName & "]("
                    Dim doColon = True
                    ' Column order follows the order in which Items was filled, so it matches the
                    ' column order in dictValues.
                    For Each Item As KeyValuePair(Of String, String) In Items
                        If doColon Then
                            sSQL &= "[" & Item.Key & "] " & Item.Value
                            doColon = False
                        Else
                            sSQL &= ", [" & Item.Key & "] " & Item.Value
                        End If
                    Next
                    sSQL &= ")"

                    XLS.cmd.CommandText = sSQL
                    XLS.cmd.ExecuteNonQuery()
                End If
            Catch ex As Exception
                ' A schema or CREATE TABLE error is shown and an empty SXLS is returned, which
                ' makes the caller's later writes fail.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Nothing)
                XLS.Verbdg.Close()
                Return New SXLS
            End Try
        Else
            ' Das einer Tabelle hinzugefügt/bearbeitet werden soll schon existieren
        End If
        ' Wenn der Tabellenname nicht endet mit einem $ ein $ hinzufühgen
        If Not XLS.TableName.EndsWith("$") Then
            XLS.TableName &= "$"
        End If

        ' Die Auswahl des Tabellennamens erstellen
        XLS.TableName = " [" & XLS.TableName & "] "

        Return XLS
    End Function

    ''' <summary>
    ''' Writes one row: if a row matching all Index values exists it is updated with Values,
    ''' otherwise Values are inserted; the updated SXLS must be stored by the caller.
    ''' </summary>
    Private Function XLSWrite(ByVal XLS As SXLS, _
                               Index As Dictionary(Of String, String), _
                               Items As Dictionary(Of String, String), _
                               Values As Dictionary(Of String, String)) As SXLS

        ' Eine Zeile einfügen oder bearbeiten
        ' Den WHERE Filter für die Selektion setzen:
        Dim strWhere As String = "WHERE ["
        Dim bolFirst As Boolean = True
        For Each kvp As KeyValuePair(Of String, String) In Index
            If bolFirst Then
                ' OLE DB takes positional "?" markers, so parameter order must follow the order of
                ' the keys in Index; for example, Template and Blattformat give WHERE [Template] =
                ' ? AND [Blattformat] = ?.
                strWhere &= kvp.Key & "] = ?"
                bolFirst = False
            Else
                strWhere &= " AND [" & kvp.Key & "] = ?"
            End If
        Next

        ' Update oder insert durchführen
        Dim strSQL As String = "SELECT * FROM" & XLS.TableName & strWhere
        XLS.cmd.CommandText = strSQL
        XLS.cmd.Parameters.Clear()
        AddXLSParameters(XLS.cmd, Index)
        ' ExecuteScalar returns the first cell of the first match, or Nothing when nothing
        ' matches; a match whose first cell is empty still returns DBNull and therefore leads to
        ' an update.
        Dim cnt As Object = XLS.cmd.ExecuteScalar()
        ' Clearing the parameters here keeps the lookup values from being bound again to the
        ' INSERT or UPDATE.
        XLS.cmd.Parameters.Clear()
        If cnt Is Nothing Then
            ' Wert einfügen
            Dim strItems As String = "("
            Dim strValues As String = " VALUES("
            Dim doColon As Boolean = True
            For Each item As KeyValuePair(Of String, String) In Values
                If doColon Then
                    strItems &= "[" & item.Key & "]"
                    strValues &= "?"
                    doColon = False
                Else
                    strItems &= ", [" & item.Key & "]"
                    strValues &= ", ?"
                End If
            Next
            strItems &= ")"
            strValues &= ")"

            ' Zeile einfügen
            strSQL = "INSERT INTO" & XLS.TableName & strItems & strValues

            XLS.cmd.CommandText = strSQL
            ' The INSERT markers follow the order of Values, which is the order parameters are
            ' added in.
            AddXLSParameters(XLS.cmd, Values)
        Else
            ' Falls die Zeile existiert, wird sie aktualisiert
            Dim strSet As String = "SET "
            bolFirst = True
            For Each item As KeyValuePair(Of String, String) In Values
                If bolFirst Then
                    strSet &= "[" & item.Key & "] = ? "
                    bolFirst = False
                Else
                    strSet &= ", [" & item.Key & "] = ? "
                End If
            Next
            ' Update-Befehl
            strSQL = "UPDATE" & XLS.TableName & strSet & strWhere
            XLS.cmd.CommandText = strSQL
            ' SET markers come before WHERE markers in the SQL text, so Values must be added
            ' before Index.
            AddXLSParameters(XLS.cmd, Values)
            AddXLSParameters(XLS.cmd, Index)
        End If
        XLS.cmd.ExecuteNonQuery()
        ' Counts updates as well as inserts.
        XLS.records_written += 1
        Return XLS
    End Function

    Private Sub AddXLSParameters(ByVal cmd As OleDbCommand, ByVal Params As Dictionary(Of String, String))
        For Each kvp As KeyValuePair(Of String, String) In Params
            ' Nothing values are sent as empty strings, and every value is passed as text.
            cmd.Parameters.AddWithValue("?", If(kvp.Value, ""))
        Next
    End Sub

    ''' <summary>
    ''' Closes the export connection and reports how many rows were written; it returns False and
    ''' shows nothing when the connection is missing.
    ''' </summary>
    Private Function XLSClose(ByVal XLS As SXLS) As Boolean
        Try
            'Schliesst die mit XLSCreateOpen erstellte Excel-Datei
            XLS.Verbdg.Close()
            ' The placeholder {0} in the first text receives records_written; the file name and
            ' the bracketed sheet name are joined into the format string itself.
            MsgBox(String.Format(trans.Late(680, "{0} Zeilen in ") & XLS.FileName &
                                 ":" &
                                 XLS.TableName & trans.Late(681, " wurden geschrieben."),
                                 XLS.records_written),
                   MsgBoxStyle.Information, Path.GetFileName(XLS.FileName) & trans.Late(682, " schreiben."))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' kopiert aus Form1.vb aus Summendatenbank
    Public Function XLSConnectionString(ByVal XLSFileName As String,
                               Optional ByVal withHeader As Boolean = False) As String
        ' Lists the installed OLE DB providers into the log and picks the ACE 12.0 or Jet 4.0
        ' provider; if both are present, the one listed later is used.
        Dim objEnum As OleDbDataReader = OleDbEnumerator.GetRootEnumerator()
        Dim MyProv As String = ""

        Dim OleDBExists As Boolean = False

        Dbg("Info", "OLE DB - installed Providers")
        Debug.Indent()
        Do While objEnum.Read
            Dim strParse As String = CType(objEnum(0), String)
            Dbg("Info", strParse)
            If strParse.Equals("Microsoft.ACE.OLEDB.12.0") OrElse
                               strParse.Equals("Microsoft.Jet.OLEDB.4.0") Then
                MyProv = strParse
                OleDBExists = True
            End If
        Loop
        Debug.Unindent()
        Dbg("Info", "Using : " & MyProv)

        ' Without either provider no Excel file can be read or written, so the import and export
        ' handlers report this message.
        If Not OleDBExists Then Throw New Exception(trans.Late(683, "Es steht kein Excel OLE DB zur Verfügung!"))

        Dim XLSVersion As String = "Excel 8.0"

        ' With the header option, Extended Properties is quoted because its value contains a
        ' semicolon; without it only the format name is given.
        If (withHeader) Then
            Return "Provider=" & MyProv & ";Data Source=" & XLSFileName & ";Extended Properties=""" & XLSVersion & ";HDR=YES"""
        Else
            Return "Provider=" & MyProv & ";Data Source=" & XLSFileName & ";Extended Properties=" & XLSVersion & ";"
        End If
    End Function


#End Region

    ''' <summary>
    ''' Stores the server name for the next start, where MainForm_Load passes it to UseNewServer.
    ''' </summary>
    Private Sub MainForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        SQLServerNameOfRegistry = TextBoxServer.Text
    End Sub

    Private Sub btnSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub


    ''' <summary>
    ''' Lets the user pick a license file, by default FFlic.xml in the configured license folder; a
    ''' valid license is stored as XML together with its folder in the settings of the server shown
    ''' in the text box.
    ''' </summary>
    Private Sub BtnLizenzpfad_Click(sender As Object, e As EventArgs)
        Dim licensed As FastFinderCommons.Licence
        Dim Lizenz As Boolean = False

        Dim ofd As New System.Windows.Forms.OpenFileDialog
        Dim config As New Configuration.ConfigClass()
        Try
            Dim udbgFF As New DLM(TextBoxServer.Text)

            config.Load("")

            ofd.Reset()
            ofd.Filter = trans.Late(60, "Lizenz") & " (*.xml;*.lic)|*.xml;*.lic"
            ofd.FileName = config.AsString(Configuration.ConfigItem.LizenzPfad) & "\FFlic.xml"
            ofd.Multiselect = False
            ofd.Title = trans.Late(1112,
                                                      "Bitte die Lizenzdatei auswählen")
            If ofd.ShowDialog() = DialogResult.OK Then
                ' Datei existiert (her oder gewählt)
                Try
                    ' A file that fails to load or is invalid changes nothing and shows no
                    ' message.
                    licensed = New FastFinderCommons.Licence(ofd.FileName)
                    Lizenz = Not licensed.isInValid
                    If Lizenz Then
                        config.AsObject(Configuration.ConfigItem.Lizenzkennung) = licensed.GetXMLRepresentation

                        config.AsString(Configuration.ConfigItem.LizenzPfad) = System.IO.Path.GetDirectoryName(ofd.FileName)
                        config.Save(udbgFF)
                    Else
                    End If
                Catch
                    Lizenz = False
                End Try
            Else
                Lizenz = False
            End If
        Catch ex As Exception
            ' Any error while reaching the server or loading the settings is logged only.
            Err("Saving config for DBVersion. Server: " & SQLServerNameOfRegistry & " " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the license from the stored XML text and shows its description; any failure,
    ''' including a missing license, passes without a message.
    ''' </summary>
    Private Sub btnLizenzPruefen_Click(sender As Object, e As EventArgs)
        Dim licensed As FastFinderCommons.Licence
        Dim Lizenz As Boolean = False

        Dim ofd As New System.Windows.Forms.OpenFileDialog
        Dim config As New Configuration.ConfigClass()
        Try
            Dim udbgFF As New DLM(TextBoxServer.Text)

            config.Load("")

            licensed = New FastFinderCommons.Licence(CType(config.AsObject(Configuration.ConfigItem.Lizenzkennung), String), True)
            MsgBox(licensed.ToString(), MsgBoxStyle.Information, trans.Late(544, "Lizenz prüfen"))

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog that defines mandatory fields, passing the shared translations and the
    ''' current DLM.
    ''' </summary>
    Private Sub btnPflichtfelderDefinieren_Click(sender As Object, e As EventArgs)
        Dim mandatoryFieldsForm As New MandatoryFields(trans, theDLM)
        mandatoryFieldsForm.execute()
    End Sub
End Class
