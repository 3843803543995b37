' Administers a SQL Server database for the DLM class: it selects the server, creates or removes
' the database, and imports Blattformat, Schriftkopf and Kategorien data from Excel workbooks into
' its tables. Most actions first call GetDLM, which probes the server named in TextBoxServer and
' can offer to create the database. They then call OpenDLMConnection, whose SqlConnection the
' handler closes in a Finally. Schema and permission work goes through SQLDMO with Windows
' authentication, row data through SqlClient, and sheets are read with the Jet OLE DB provider in
' ExcelReader. UseNewServer and IsAdmin decide which controls are enabled, and the server name is
' loaded at Load and saved at Closing.
Imports System.Security.Principal
Imports System.Threading
Imports System.IO

Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports FFprep.DatabaseUsers
Imports FastFinderCommons
Imports FastFinderCommons.CommandLine
Imports FastFinderCommons.Utils
Imports FastFinderCommons.Configuration

Public Class MainForm

#Region " Initialisation of the Form "

	''' <summary>
	''' Sets up the file dialogs after InitializeComponent has built the form's controls.
	''' </summary>
	Public Sub New()
		MyBase.New
		'
		' Needed for Windows Form Designer support
		'
		InitializeComponent()

		'
		' Add any constructor code after InitializeComponent call
		'
		'
		' Initialisierung der Open-Dialog
		' 
		OpenSolidEdgeFiles.Filter = "Solid Edge Dateien|*.par;*.psm;*.pwd;*.asm;*.dft"
		OpenSolidEdgeFiles.CheckFileExists = False
		OpenSolidEdgeFiles.Multiselect = True
		OpenSolidEdgeFiles.Title = "Solid Edge Dateien auswählen"
		OpenSolidEdgeFiles.ValidateNames = True
		WatchFolderBrowser.ShowNewFolderButton = False
	End Sub

#End Region

#Region "Members"
	''' <summary>
	''' Shared between all instances of the form, so each new MainForm's constructor reapplies its
	''' settings to the same two dialog objects.
	''' </summary>
	Friend Shared WithEvents OpenSolidEdgeFiles As New OpenFileDialog
	Friend Shared WithEvents WatchFolderBrowser As New FolderBrowserDialog
#End Region


#Region "Form Events"

	''' <summary>
	''' Restores the server name saved by MainForm_Closing and runs the same admin check and control
	''' enabling as a manual server change.
	''' </summary>
	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		UseNewServer(FastFinderCommons.Configuration.ConfigClass.ReadServername)
	End Sub

	Private Sub ButtonDBWechseln_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDBWechseln.Click
		Dim strServerNameOld As String
		Dim strServerNameNew As String

		strServerNameOld = TextBoxServer.Text
		strServerNameNew = FastFinderCommons.Utils.InputStringBox("Geben Sie den Namen des Servers an:", True, _
			"Servername", strServerNameOld)

		' A Nothing result leaves the current server and the control states untouched; any other
		' string, even the unchanged name, reruns UseNewServer.
		If Not strServerNameNew Is Nothing Then
			UseNewServer(strServerNameNew)
		End If

	End Sub

	''' <summary>
	''' The button's Tag, set by UpdateCreateDeleteButtonText, selects the mode: True creates the
	''' database through CreateDatabaseForm, False removes it after a confirmation. If the
	''' connection fails, a message is shown and the method leaves before either mode runs.
	''' </summary>
	Private Sub ButtonCreateDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCreateDelete.Click
		Dim server As New SQLDMO.SQLServer
		server.LoginSecure = True
		Try
			server.Connect(TextBoxServer.Text)
		Catch Ex As Exception
			MsgBox(String.Format("Mit dem Server '{0}' konnte keine Verbindung aufgebaut werden. (Meldung: {1})", TextBoxServer.Text, Ex.Message), 16, "Keine Verbindung zum Server")
			Exit Sub
		End Try
		Try
			If CBool(CType(sender, Button).Tag) Then
				Try
					Dim CreateDatabaseForm1 As New CreateDatabaseForm
					If Not CreateDatabaseForm1.Execute(server) Then

					End If
				Catch Ex As Exception
					ExceptionBox("Unerwarteter Fehler beim Erstellen der Datenbank.", Ex)
				End Try
			Else
				' Style 4+32+256 is Yes/No with a question icon and No as the default button, so
				' pressing Enter does not delete.
				If MsgBox( _
				"Alle Daten gehen unwiderruflich verloren! Wollen Sie die Datenbank " & _
				"wirklich vollständig entfernen?", 4 + 32 + 256, "Wirklich entfernen?") = MsgBoxResult.Yes Then
					Try
						server.Databases.Item(FastFinderCommons.DLM.DatabaseName).Remove()
					Catch Ex As Exception
						ExceptionBox("Unerwarteter Fehler beim Entfernen der Datenbank.", Ex)

					End Try
				End If
			End If
		Finally
			' Runs whatever the outcome, so the button's text, Tag and enabled state follow
			' whether the database now exists.
			UpdateCreateDeleteButtonText(IsAdmin(TextBoxServer.Text))
			Try
				server.Close()
			Catch

			End Try
		End Try
	End Sub

	''' <summary>
	''' GetDLM returns Nothing after it has shown its own message, so the handler just leaves.
	''' </summary>
	Private Sub ButtonConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfigure.Click
		Try
			Dim dlmObj As FastFinderCommons.DLM
			Dim ConfigForm1 As ConfigForm

			dlmObj = GetDLM()
			If dlmObj Is Nothing Then Exit Sub
			ConfigForm1 = New ConfigForm
			ConfigForm1.Execute(dlmObj)

		Catch Ex As Exception
			Utils.ExceptionBox("Unerwarteter Ausnahmefehler", Ex)
		End Try
	End Sub

	''' <summary>
	''' OpenDLMConnection builds one DLM to open the connection, and GetDLM here builds and probes a
	''' second one for the dialog. The connection is closed even if the dialog throws.
	''' </summary>
	Private Sub ButtonAddToDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddToDB.Click
		Dim connDLM As SqlConnection

		Try
			connDLM = OpenDLMConnection()
			If connDLM Is Nothing Then Exit Sub
			Try
				Dim dialog As New AddToDBForm()
				dialog.Execute(GetDLM(), connDLM)
			Finally
				connDLM.Close()
			End Try

		Catch Ex As Exception
			Utils.ExceptionBox("Unerwarteter Ausnahmefehler", Ex)
		End Try
	End Sub


	Private Sub ButtonRemoveFromDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveFromDB.Click
		Dim connDLM As SqlConnection

		Try
			connDLM = OpenDLMConnection()
			If connDLM Is Nothing Then Exit Sub
			Try
				Dim dialog As New RemoveFromDBForm()
				Dim Config As New ConfigClass
				' The global user's configuration is loaded over the same open connection before
				' the dialog receives it.
				Config.Load(connDLM, ConfigClass.GlobalUser)
				dialog.Execute(Config, connDLM)
			Finally
				connDLM.Close()
			End Try

		Catch Ex As Exception
			Utils.ExceptionBox("Unerwarteter Ausnahmefehler", Ex)
		End Try
	End Sub

	''' <summary>
	''' Opens the context menu just below the button's lower left corner; its two item handlers
	''' below pass All as False or True to CreatePreviews.
	''' </summary>
	Private Sub ButtonCreatePreviews_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCreatePreviews.Click
		Dim b As Button = CType(sender, Button)

		ContextMenuPreviews.Show(b, New Point(0, b.Height))

	End Sub

	Private Sub MenuItemMissingAndOldPreviewa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemMissingAndOldPreviewa.Click
		CreatePreviews(False)
	End Sub

	Private Sub MenuItemDoAllPreviews_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemDoAllPreviews.Click
		CreatePreviews(True)
	End Sub

	''' <summary>
	''' The user first picks the file, then the connection is opened and DLM_Blattformat is created
	''' if absent. Only if the table already existed is the user asked to confirm that its rows will
	''' be replaced.
	''' </summary>
	Private Sub ButtonBlattformate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBlattformate.Click
		Dim connDLM As SqlConnection
		Dim strFile As String
		Dim dlmObj As FastFinderCommons.DLM

		With OpenFileDialog2
			.Reset()
			.Filter = "Blattformat.xls|Blattformat.xls"
			.FileName = "Blattformat.xls"
			.Multiselect = False
			.Title = "Excel-Datei mit Blattformat auswählen"
			If .ShowDialog() <> DialogResult.OK Then Exit Sub
			strFile = .FileName
		End With

		' Connection öffnen
		connDLM = OpenDLMConnection()
		If connDLM Is Nothing Then Exit Sub
		dlmObj = GetDLM()

		Me.Cursor = Cursors.WaitCursor
		Try
			Try
				Try
					' True means the table existed, so the DELETE in ReadBlattformatExcel would
					' discard rows; a freshly created table needs no confirmation.
					If MaybeCreateBlattformat(dlmObj, connDLM) Then
						' Style 52 is Yes/No with an exclamation icon. Exit Sub inside the nested
						' Try still runs both Finally blocks, closing the connection and resetting
						' the cursor.
						If MsgBox("Alle bereits eingetragenen Blattformate werden gelöscht. Möchten Sie den Vorgang fortsetzen?", 52, "Bestätigen") <> MsgBoxResult.Yes Then Exit Sub
					End If
				Catch Ex As Exception
					MsgBox("Die Tabelle 'DLM_Blattformat' konnte nicht erstellt werden. Meldung: " & Ex.Message & CrLf & _
						"Die Blattformate können nicht eingelesen werden.", 16, "Fataler Fehler")
					Exit Sub
				End Try

				' A failing insert of a single row is counted inside ReadBlattformatExcel rather
				' than thrown, so only failures outside the row loop reach the Catch below.
				ReadBlattformatExcel(connDLM, strFile)
			Catch Ex As Exception
				ExceptionBox("Unerwarteter Ausnahemfehler beim einlesen der Blattformate.", Ex)
			Finally
				connDLM.Close()
			End Try
		Finally
			Me.Cursor = Cursors.Default
		End Try
	End Sub

	''' <summary>
	''' Follows the same flow as the Blattformat import, but for the fixed table DLM_Schriftkopf.
	''' The connection comes straight from DLM.OpenConnection, so its failure gets a dedicated
	''' message.
	''' </summary>
	Private Sub ButtonSchriftkopfvorlagen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSchriftkopfvorlagen.Click
		Dim connDLM As SqlConnection
		Dim strFile As String
		Dim strTableName As String
		Dim dlmObj As FastFinderCommons.DLM

		With OpenFileDialog2
			.Reset()
			.Filter = "alle Schriftkopf-Dateien (Schriftkopf*.xls)|Schriftkopf*.xls|Alle Excel-Dateien (*.xls)|*.xls|alle Dateien (*.*)|*.*"
			.Multiselect = False
			.Title = "Excel-Datei für Schriftkopfformat auswählen"
			If .ShowDialog() <> DialogResult.OK Then Exit Sub
			strFile = .FileName
		End With

		strTableName = "DLM_Schriftkopf"

		' Connection öffnen
		dlmObj = GetDLM()
		If dlmObj Is Nothing Then Exit Sub
		Me.Cursor = Cursors.WaitCursor
		Try
			Try
				connDLM = dlmObj.OpenConnection()
			Catch Ex As Exception
				MsgBox(Ex.Message, 16, "Verbindung zur Datenbank")
				' This Exit Sub lies only in the outer Try, so the cursor is reset but the inner
				' Finally with connDLM.Close is not reached.
				Exit Sub
			End Try
			Try
				Try
					If MaybeCreateSchriftKopf(dlmObj, connDLM, strTableName) Then
						If MsgBox("Alle bereits eingetragenen Daten in " & strTableName & " werden gelöscht. " & _
						"Möchten Sie den Vorgang fortsetzen?", 52, "Bestätigen") <> MsgBoxResult.Yes Then Exit Sub
					End If

				Catch Ex As Exception
					MsgBox("Die Tabelle '" & strTableName & "' konnte nicht erstellt werden. Meldung: " & Ex.Message & CrLf & _
						"Der Schriftkopf kann nicht beschriftet werden.", 16, "Fataler Fehler")
					Exit Sub
				End Try
				ReadSchriftkopfXExcel(connDLM, strFile, strTableName)
			Catch Ex As Exception
				ExceptionBox("Unerwarteter Ausnahemfehler beim Einlesen der Schriftkopftabelle.", Ex)
			Finally
				connDLM.Close()
			End Try
		Finally
			Me.Cursor = Cursors.Default
		End Try

	End Sub

	''' <summary>
	''' The workbook's file name, not its contents, decides which category group is replaced. Only
	''' the three exact names below are accepted; any other file matching the filter is rejected.
	''' </summary>
	Private Sub ButtonKategoriesierungschema_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonKategoriesierungschema.Click
		Dim katGruppe As KatType
		Dim Dlg As OpenFileDialog
		Dim strFilename As String
		Dim strFile As String

		Dlg = OpenFileDialog2
		With Dlg
			.Reset()
			.Filter = "Excel-Tabelle Kategorien (Kategorien_*.xls)|Kategorien_*.xls"
			.Multiselect = False
			.Title = "Excel-Tabelle mit Kategorienschema auswählen"
			If .ShowDialog() <> DialogResult.OK Then Exit Sub
			strFilename = IO.Path.GetFileName(.FileName)
			If strFilename = "Kategorien_Bauteile.xls" Then
				katGruppe = KatType.bt
			ElseIf strFilename = "Kategorien_Baugruppen.xls" Then
				katGruppe = KatType.bg
			ElseIf strFilename = "Kategorien_Zeichnungen.xls" Then
				katGruppe = KatType.dr
			Else
				MsgBox("Es wurde eine falsche Datei ausgewählt. Die Datei muß 'Kategorien_Bauteile/Baugruppen/Zeichnungen.xls' heißen.", 16, "Fehler")
				Exit Sub
			End If
			strFile = .FileName
		End With

		Try
			Me.Cursor = Cursors.WaitCursor
			Try
				' ReadKategorienExcel asks for its own confirmation and opens its own connection.
				ReadKategorienExcel(strFile, katGruppe)
			Catch Ex As Exception
				ExceptionBox("Fehler beim Einlesen der Kategorien.", Ex)
			Finally

			End Try
		Finally
			Me.Cursor = Cursors.Default
		End Try

	End Sub
	Private Sub ButtonSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSchliessen.Click
		Me.Close()
	End Sub
	''' <summary>
	''' Saves whatever is in TextBoxServer, so MainForm_Load reopens the same server next time, even
	''' one that was never reachable.
	''' </summary>
	Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		FastFinderCommons.Configuration.ConfigClass.WriteServername(TextBoxServer.Text)
	End Sub
#End Region

#Region "Hilfsfunktionen"

	''' <summary>
	''' An exception from IsAdmin, for example for an unreachable server, is treated as no rights,
	''' so the admin-only controls are disabled instead of the change failing.
	''' </summary>
	Private Sub UseNewServer(ByVal ServerName As String)
		Dim bIsAdmin As Boolean

		Try
			bIsAdmin = IsAdmin(ServerName)
		Catch
			bIsAdmin = False
		End Try

		TextBoxServer.Text = ServerName
		Try
			UpdateCreateDeleteButtonText(bIsAdmin)
		Catch

		End Try
		' Configuration, the extras group and both DLM_Ini2 backup buttons need admin rights.
		ButtonConfigure.Enabled = bIsAdmin
		GroupBoxExtras.Enabled = bIsAdmin
		BTNBackupIni.Enabled = bIsAdmin
		BTNRestoreIni.Enabled = bIsAdmin
	End Sub

	''' <summary>
	''' Starts from a disabled neutral state, so a failing DBExists, whose exception is swallowed,
	''' leaves the button unusable. Tag records the mode for ButtonCreateDelete_Click. Creating is
	''' offered to anyone, but removing only when IsAdmin is True.
	''' </summary>
	Private Sub UpdateCreateDeleteButtonText(ByVal IsAdmin As Boolean)
		Try
			ButtonCreateDelete.Text = "Erstellen/Entfernen"
			ButtonCreateDelete.Enabled = False
			If DBExists(TextBoxServer.Text) Then
				ButtonCreateDelete.Text = "Entfernen"
				ButtonCreateDelete.Tag = False
				ButtonCreateDelete.Enabled = IsAdmin
			Else
				ButtonCreateDelete.Text = "Erstellen"
				ButtonCreateDelete.Tag = True
				ButtonCreateDelete.Enabled = True
			End If
		Catch Ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Looks the database up by name; the lookup throws when the database is missing, which gives
	''' False. A failed Connect is not caught here and reaches the caller.
	''' </summary>
	Private Function DBExists(ByVal ServerName As String) As Boolean
		Try
			Me.Cursor = Cursors.WaitCursor

			Dim server As New SQLDMO.SQLServer
			server.LoginSecure = True
			server.Connect(ServerName)
			Try

				Dim db As Object = server.Databases.Item(FastFinderCommons.DLM.DatabaseName)
				Return True
			Catch
				Return False
			Finally
				server.Close()
			End Try
		Finally
			Me.Cursor = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Runs three checks in order. Membership of the local Windows Administrators role returns True
	''' without contacting the server; next comes a sysadmin login, then db_owner membership of the
	''' login's user in the DLM database. Any error in the last check, such as a missing database or
	''' no user for the login, gives False, while a failed Connect propagates.
	''' </summary>
	Private Function IsAdmin(ByVal ServerName As String) As Boolean
		' The policy must be set before Thread.CurrentPrincipal is read, because the cast to
		' WindowsPrincipal on the next line relies on it.
		AppDomain.CurrentDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)
		Dim currentPrincipal As WindowsPrincipal = CType(Thread.CurrentPrincipal, WindowsPrincipal)
		Dim userName As String = Environment.UserName

		Dim db As SQLDMO.Database
		Dim user As SQLDMO.User
		Dim UID As String

		If currentPrincipal.IsInRole(WindowsBuiltInRole.Administrator) Then Return True
		Dim server As New SQLDMO.SQLServer
		Me.Cursor = Cursors.WaitCursor
		Try
			server.LoginSecure = True
			server.Connect(ServerName)

			If server.Issysadmin Then Return True
			Try
				db = CType(server.Databases.Item(FastFinderCommons.DLM.DatabaseName), SQLDMO.Database)

				UID = server.TrueLogin
				user = CType(db.Users.Item(UID), SQLDMO.User)

				Return user.IsMember("db_owner")
			Catch Ex As Exception
				Return False
			End Try

		Finally
			Me.Cursor = Cursors.Default
			server.Close()
		End Try
	End Function

#End Region

	''' <summary>
	''' All is passed through to CreatePreviewsForm.Execute, and the connection is closed however
	''' the dialog ends.
	''' </summary>
	Private Sub CreatePreviews(ByVal All As Boolean)
		Try
			Dim connDLM As SqlConnection
			Dim CreatePreviewsForm1 As CreatePreviewsForm
			connDLM = OpenDLMConnection()
			If connDLM Is Nothing Then Exit Sub

			Try
				CreatePreviewsForm1 = New CreatePreviewsForm
				CreatePreviewsForm1.Execute(connDLM, All)

			Finally
				connDLM.Close()
			End Try

		Catch Ex As Exception
			Utils.ExceptionBox("Unerwarteter Ausnahmefehler", Ex)
		End Try
	End Sub

	''' <summary>
	''' Returns True when DLM_Blattformat already exists, meaning the probe query ran, and False
	''' after creating it. Only a SqlException from the probe counts as missing; other errors and a
	''' failed creation reach the caller, which reports that the formats cannot be read.
	''' </summary>
	Private Function MaybeCreateBlattformat(ByVal DLM As DLM, ByVal connDLM As SqlConnection) As Boolean
		Dim dlm_ini2 As New SqlCommand("SELECT VersatzX FROM DLM_Blattformat", connDLM)
		Try
			dlm_ini2.ExecuteScalar()
			Return True

		Catch ex As System.Data.SqlClient.SqlException
		End Try
		Dim sqlGrant As SQLDMO.SQLServer2

		sqlGrant = Nothing
		Try
			Dim sql As String

			Try
				' A separate SQLDMO login is opened only to grant rights. If its Connect fails,
				' the error is rethrown as a message asking for administrator rights.
				sqlGrant = CType(CreateObject("SQLDMO.SQLServer"), SQLDMO.SQLServer2)
				sqlGrant.LoginSecure = True
				sqlGrant.Connect(DLM.ServerName)
			Catch Ex As Exception
				Throw New Exception("Sie haben keine Berechtigung zum Erstellen von Tabellen auf dem Server, oder die Berechtigung konnte nicht festgestellt werden. Stellen Sie sicher, daß sie auf dem Server Administrator-Rechte besitzen.")
			End Try
			' Tabelle anlegen
			sql = "CREATE TABLE DLM_Blattformat(Template NVARCHAR(63), Blattformat NVARCHAR(63), VersatzX INTEGER, VersatzY INTEGER, Schriftkopftabelle NVARCHAR(63), F_01_leer NVARCHAR(15) NULL)"
			' The table is created through the caller's SqlClient connection, while the grants
			' below go through SQLDMO to the database named literally DLM_SldEdge, so both must
			' refer to the same database.
			dlm_ini2 = New SqlCommand(sql, connDLM)
			dlm_ini2.ExecuteNonQuery()
			Try
				' Grant failures only warn (a refused execute grant is skipped); the new table stays
				' and False is still returned.
				For Each strRole As String In New String() {"DLM_SldEdgePruefer", "DLM_SldEdgeViewers", "DLM_SldEdgeUsers"}
					' Each role gets SELECT, UPDATE, and then DELETE, INSERT, SELECT and UPDATE
					' combined in one bit-ORed grant. A failure in any grant other than EXECUTE
					' leaves the loop, so the remaining roles get no rights.
					sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item("DLM_Blattformat").Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_SELECT, strRole)
					Try
						sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item("DLM_Blattformat").Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_EXECUTE, strRole)
					Catch

					End Try
					sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item("DLM_Blattformat").Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_UPDATE, strRole)
					sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item("DLM_Blattformat").Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_DELETE Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_INSERT Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_SELECT Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_UPDATE, strRole)
				Next
			Catch ex As Exception
				MsgBox("Fehler beim Setzen der Zugriffsberechtigungen für die Tabelle DLM_Blattformat. Auf die Blattformate kann möglicherweise nicht korrekt zugegriffen werden. Meldung: " & ex.Message & CrLf & _
					"Löschen die gegebenenfalls die Tabelle DLM_Blattformat und starten den Vorgang erneut.", 64, "Hinweis")
			End Try
		Finally
			sqlGrant.Close()
		End Try

		Return False
	End Function

	''' <summary>
	''' Replaces all rows of DLM_Blattformat with the first sheet of the workbook, mapping columns A
	''' to E to Template, Blattformat, VersatzX, VersatzY and Schriftkopftabelle. The DELETE runs
	''' before the workbook is opened, so a file that cannot be opened leaves the table empty.
	''' </summary>
	Private Sub ReadBlattformatExcel(ByVal connDLM As SqlConnection, ByVal strfilename As String)
		Dim sql As String
		Dim cmdInsert As SqlCommand
		Dim intBad As Integer
		Dim intGood As Integer
		Dim strRet As String
		Dim excel As OleDbDataReader
		Dim intValue As Integer
		Dim strDelete As String

		strDelete = "DELETE FROM DLM_Blattformat"

		cmdInsert = New SqlCommand(strDelete, connDLM)
		cmdInsert.ExecuteNonQuery()

		Try
			' Index 0 picks the first table in the workbook's schema listing. HDR=YES in
			' ExcelReader makes the first row headers, so only the rows below it are read.
			excel = ExcelReader(strfilename, 0)
		Catch Ex As Exception
			MsgBox(Ex.Message() & CrLf & "Die Blattformate können nicht eingelesen werden.", 16, "Fehler")
			Exit Sub
		End Try
		intBad = 0
		intGood = 0
		While excel.Read()
			sql = "INSERT INTO DLM_Blattformat (Template, Blattformat, VersatzX, VersatzY, Schriftkopftabelle) " & _
				"Values(@Template, @Blattformat, @VersatzX, @VersatzY, @Schriftkopftabelle)"

			' A new command is built for each row because each iteration adds its parameters
			' again.
			cmdInsert = New SqlCommand(sql, connDLM)
			Try
				With cmdInsert.Parameters
					Dim strtemplate As String = ""

					' A cell that CStr cannot convert, such as an empty cell read as DBNull,
					' becomes an empty string instead of failing the row.
					Try
						strtemplate = CStr(excel.GetValue(0))
					Catch ex As Exception
					End Try
					.Add("@Template", SqlDbType.NVarChar).Value = strtemplate
					Dim strblattformat As String = ""
					Try
						strblattformat = CStr(excel.GetValue(1))
					Catch ex As Exception
					End Try
					.Add("@Blattformat", SqlDbType.NVarChar).Value = strblattformat
					' The offsets are passed unconverted; a value the server cannot treat as an
					' integer makes ExecuteNonQuery fail, and the row is counted as bad.
					.Add("@VersatzX", SqlDbType.Int).Value = excel.GetValue(2)
					.Add("@VersatzY", SqlDbType.Int).Value = excel.GetValue(3)
					' Truncated to 63 characters to fit NVARCHAR(63). An empty cell here makes
					' CStr throw, and the row is counted as bad.
					.Add("@Schriftkopftabelle", SqlDbType.NVarChar).Value = Microsoft.VisualBasic.Left(CStr(excel.GetValue(4)), 63)
				End With
				cmdInsert.ExecuteNonQuery()
				intGood += 1
			Catch Ex As Exception
				' Bad rows are only counted, not reported one by one, and the import goes on with
				' the next row.
				intBad = intBad + 1
			End Try
		End While
		excel.Close()

		strRet = ""
		If intBad > 0 Then
			strRet = String.Format("{0} Zeilen der Excel-Tabelle enthielten fehlerhafte Daten und konnten nicht in die Datenbank eingefügt werden.", intBad)
		End If
		' Example: 12 data rows with 2 failed inserts report 10 imported rows, followed by the
		' note about 2 faulty rows.
		MsgBox(String.Format("{0} Daten zum Blattformat wurden in die Tabelle eingelesen. {1}", intGood, strRet), 64, "Blattformat")

	End Sub

	''' <summary>
	''' Works like MaybeCreateBlattformat but for a table name supplied by the caller. It returns
	''' True when SELECT * on the table succeeds, and False after creating the table in the
	''' Schriftkopf column layout and granting the three roles access.
	''' </summary>
	Private Function MaybeCreateSchriftKopf(ByVal DLM As DLM, ByVal conn As SqlConnection, ByVal TableName As String) As Boolean
		Try
			Dim cmdCreate As SqlCommand
			cmdCreate = New SqlCommand("SELECT * FROM " & TableName, conn)
			' On an empty table ExecuteScalar just returns Nothing, so existence is judged only by
			' whether the statement fails.
			cmdCreate.ExecuteScalar()
			Return True
		Catch sqlex As System.Data.SqlClient.SqlException
			Dim sqlGrant As SQLDMO.SQLServer2
			sqlGrant = Nothing
			Try
				Dim cmd As SqlCommand, strSql As String

				Try
					sqlGrant = CType(CreateObject("SQLDMO.SQLServer"), SQLDMO.SQLServer2)
					sqlGrant.LoginSecure = True
					sqlGrant.Connect(DLM.ServerName)
				Catch Ex As Exception
					Throw New Exception("Sie haben keine Berechtigung zum Erstellen von Tabellen auf dem Server, oder die Berechtigung konnte nicht festgestellt werden. Stellen Sie sicher, daß sie auf dem Server Administrator-Rechte besitzen.")
				End Try
				' ID_Nr, Ja_Nein, Fett, Kursiv and Unterstrichen have defaults, but
				' ReadSchriftkopfXExcel fills all 16 columns explicitly, in this order.
				strSql = "CREATE TABLE " & TableName & "(Name NVARCHAR(63), ID_Nr NVARCHAR(16) DEFAULT '', Bezeichnung NVARCHAR(63), Ja_Nein BIT DEFAULT 0, UrsprungX FLOAT, UrsprungY FLOAT, Breite FLOAT, Hoehe FLOAT, MaxZeichen FLOAT, L_Z_R NVARCHAR(1), Schriftart NVARCHAR(63), Schriftgrad FLOAT, Fett BIT DEFAULT 0, Kursiv BIT DEFAULT 0, Unterstrichen BIT DEFAULT 0, Farbe FLOAT)"
				cmd = New SqlCommand(strSql, conn)
				cmd.ExecuteNonQuery()
				Try
					For Each strRole As String In New String() {"DLM_SldEdgePruefer", "DLM_SldEdgeViewers", "DLM_SldEdgeUsers"}
						sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item(TableName).Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_SELECT, strRole)
						Try
							sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item(TableName).Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_EXECUTE, strRole)
						Catch

						End Try
						sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item(TableName).Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_UPDATE, strRole)
						sqlGrant.Databases.Item("DLM_SldEdge").Tables.Item(TableName).Grant(SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_DELETE Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_INSERT Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_SELECT Or SQLDMO.SQLDMO_PRIVILEGE_TYPE.SQLDMOPriv_UPDATE, strRole)
					Next
				Catch ex As Exception
					MsgBox(String.Format("Fehler beim Setzen der Zugriffsberechtigungen für die Tabelle {0}. Auf die Schriftkopfvorlagen kann möglicherweise nicht korrekt zugegriffen werden. Meldung: {1}{2}Löschen die gegebenenfalls die Tabelle und starten den Vorgang erneut.", TableName, ex.Message, CrLf), 64, "Hinweis")
				End Try
			Finally
				sqlGrant.Close()
			End Try
			Return False
		End Try
	End Function


	''' <summary>
	''' Replaces all rows of TableName with the workbook's first sheet, reading columns A to P in
	''' the order of the CREATE TABLE in MaybeCreateSchriftKopf. Unlike the Blattformat import, each
	''' failed row shows an error box naming its row and column, and the import then goes on.
	''' </summary>
	Private Sub ReadSchriftkopfXExcel(ByVal sqlconn As SqlConnection, ByVal Filename As String, ByVal TableName As String)
		Dim strDelete As String
		Dim sql As String
		Dim cmdInsert As SqlCommand
		Dim excel As OleDbDataReader
		Dim intValue As Integer
		Dim intRow As Integer
		Dim intCol As Integer
		Dim intColor_RGB As Integer
		Dim intColor_Red As Integer
		Dim intColor_Green As Integer
		Dim intColor_Blue As Integer

		strDelete = "DELETE FROM " & TableName

		cmdInsert = New SqlCommand(strDelete, sqlconn)
		cmdInsert.ExecuteNonQuery()

		Try
			excel = ExcelReader(Filename, 0)
		Catch Ex As Exception
			MsgBox(Ex.Message() & CrLf & "Die Schriftkopfvorlagen können nicht eingelesen werden.", 16, "Fehler")
			Exit Sub
		End Try
		' intRow starts at 1 for the header row and is incremented before each data row is read,
		' so the first data row is reported as row 2, as Excel numbers it.
		intRow = 1
		intValue = 0
		While excel.Read()
			sql = "INSERT INTO " & TableName & " (Name, ID_Nr, Bezeichnung, Ja_Nein, " & _
			"UrsprungX, UrsprungY, Breite, Hoehe, MaxZeichen, L_Z_R, Schriftart, Schriftgrad, " & _
			"Fett, Kursiv, Unterstrichen, Farbe) " & _
			"Values(@Name, @ID_Nr, @Bezeichnung, @Ja_Nein, " & _
			"@UrsprungX, @UrsprungY, @Breite, @Hoehe, @MaxZeichen, @L_Z_R, @Schriftart, @Schriftgrad, " & _
			"@Fett, @Kursiv, @Unterstrichen, @Farbe)"
			cmdInsert = New SqlCommand(sql, sqlconn)
			Try
				With cmdInsert.Parameters
					intRow = intRow + 1
					intCol = 0
					' The typed getters throw when a cell is empty or of another type, which
					' aborts the row at that column; intCol then still holds the index of the
					' failing column.
					.Add("@Name", SqlDbType.NVarChar).Value = excel.GetString(intCol)
					intCol = intCol + 1
					.Add("@ID_Nr", SqlDbType.NVarChar).Value = excel.GetValue(intCol)
					intCol = intCol + 1
					.Add("@Bezeichnung", SqlDbType.NVarChar).Value = excel.GetString(intCol)
					intCol = intCol + 1
					.Add("@Ja_Nein", SqlDbType.Bit).Value = excel.GetBoolean(intCol)
					intCol = intCol + 1
					.Add("@UrsprungX", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@UrsprungY", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@Breite", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@Hoehe", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@MaxZeichen", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@L_Z_R", SqlDbType.NVarChar).Value = excel.GetString(intCol)
					intCol = intCol + 1
					.Add("@Schriftart", SqlDbType.NVarChar).Value = excel.GetString(intCol)
					intCol = intCol + 1
					.Add("@Schriftgrad", SqlDbType.Float).Value = excel.GetDouble(intCol)
					intCol = intCol + 1
					.Add("@Fett", SqlDbType.Bit).Value = excel.GetBoolean(intCol)
					intCol = intCol + 1
					.Add("@Kursiv", SqlDbType.Bit).Value = excel.GetBoolean(intCol)
					intCol = intCol + 1
					.Add("@Unterstrichen", SqlDbType.Bit).Value = excel.GetBoolean(intCol)
					intCol = intCol + 1
					Try
						' Ohne Alpha-Kanal
						intColor_RGB = CInt(excel.GetDouble(intCol))
						' The stored colour swaps the lowest and third bytes and drops the top
						' byte. Example: the cell value &H123456 gives red &H560000, green
						' &H003400 and blue &H000012, so &H563412 is stored.
						intColor_Red = (intColor_RGB And &HFF) << 16
						intColor_Green = (intColor_RGB And &HFF00)
						intColor_Blue = (intColor_RGB And &HFF0000) >> 16
						intColor_RGB = intColor_Red Or intColor_Green Or intColor_Blue
						.Add("@Farbe", SqlDbType.Float).Value = intColor_RGB
					Catch Ex As Exception
						' Eingabefehler korrigieren. Farben sind schwarz
						.Add("@Farbe", SqlDbType.Float).Value = 0
					End Try
				End With
				cmdInsert.ExecuteNonQuery()
				intValue = intValue + 1
			Catch Ex As Exception
				' Chr(intCol + 65) turns the zero-based column index into its letter: 0 gives A,
				' and 15, the colour column, gives P.
				ExceptionBox(String.Format("Zeile {0}, Spalte {1} wurde nicht eingelesen", intRow, Chr(intCol + 65)), Ex)
			End Try
		End While
		excel.Close()
		' intValue counts only successful inserts.
		MsgBox(String.Format("{0} Zeilen zum Schriftkopf wurden eingelesen.", intValue), 64, "Schriftkopfvorlagen eingelesen")
	End Sub

	''' <summary>
	''' Drops and recreates the category table for the chosen group, then walks the sheet from top
	''' to bottom. Columns A to E hold the five Kategorie levels, and the columns after them hold
	''' the aliases, one per DLM.Hauptwert value in enum order.
	''' </summary>
	Private Sub ReadKategorienExcel(ByVal strfilename As String, ByVal iKatGruppe As KatType)
		If MsgBox("Sofern ein Kategorisierungsschema bereits in der Datenbank eingetragen ist, wird dieses überschrieben! Möchten Sie fortfahren?", 4 + 256 + 32, "Vorhandene Einträge überschreiben?") = MsgBoxResult.No Then Exit Sub

		Dim connDLM As SqlConnection

		connDLM = OpenDLMConnection()
		If connDLM Is Nothing Then Exit Sub

		Me.Cursor = Cursors.WaitCursor

		Try
			' The table is rebuilt before the workbook is opened, so a file that fails to open
			' leaves an empty, freshly created table.
			DeleteAllKat(connDLM, iKatGruppe)
			Dim excel As OleDbDataReader = Nothing
			Try
				excel = ExcelReader(strfilename, 0)

				Dim KatABCDE(4) As Integer		'   Nummerierung Kat 1-5
				Dim exSchema(4) As String		'   Exemplarische Werte auf einer Zeile lesen
				Dim exVorher(4) As String		'   Exemplarische Werte der vorherigen Zeile

				KatABCDE(0) = -1		 'Nummerierung = 0 vor Zählung
				KatABCDE(1) = -1		 'Nummerierung = 0 vor Zählung
				KatABCDE(2) = -1		 'Nummerierung = 0 vor Zählung
				KatABCDE(3) = -1		 'Nummerierung = 0 vor Zählung
				KatABCDE(4) = -1		 'Nummerierung = 0 vor Zählung
				exSchema(0) = ""
				exSchema(1) = ""
				exSchema(2) = ""
				exSchema(3) = ""
				exSchema(4) = ""
				exVorher(0) = ""
				exVorher(1) = ""
				exVorher(2) = ""
				exVorher(3) = ""
				exVorher(4) = ""

				While excel.Read()
					Dim iSpalte As Integer

					Dim iKat As Integer

					Try
						For iKat = 0 To 4
							Dim x As Object

							' Kategorien A bis E einlesen
							x = excel.GetValue(iKat)
							If x Is DBNull.Value Then
								exSchema(iKat) = ""
							Else
								exSchema(iKat) = Trim(CStr(x))
							End If
						Next
						' Kategorie-Aliases einlesen
						Dim intHauptwerte As Integer = [Enum].GetValues(GetType(DLM.Hauptwert)).Length
						Dim strAlias(intHauptwerte - 1) As String		'   Werte der Aliase
						' With n Hauptwert values the aliases come from zero-based columns 5 to
						' 4+n, for example F, G and H when there are three values. A missing
						' column reads as DBNull and leaves that alias Nothing.
						For iSpalte = 5 To 5 + intHauptwerte - 1
							Dim o As Object

							Try
								o = excel.GetValue(iSpalte)
							Catch ex As Exception
								o = DBNull.Value
							End Try
							If Not o Is DBNull.Value Then strAlias(iSpalte - 5) = Trim(CStr(o))
						Next

						' A level gets a new number only when its cell is non-empty and differs
						' from the same column in the row above; it then resets all deeper levels
						' to -1 and inserts one row with the current numbers. Example: the rows
						' (Metall), (Metall, Blech), (Metall, Rohr), (Kunststoff) insert Metall as
						' 0,-1,-1,-1,-1, Blech as 0,0,-1,-1,-1, Rohr as 0,1,-1,-1,-1 and
						' Kunststoff as 1,-1,-1,-1,-1.
						For iKat = 0 To 4
							If exSchema(iKat) <> "" AndAlso _
							exSchema(iKat) <> exVorher(iKat) Then
								KatABCDE(iKat) = KatABCDE(iKat) + 1		   '   Nummer der vorherigen Kat um 1 erhöhen
								' wenn eine Kategorie eingetragen wird, muss die Folgenummer auf -1 gesetzt werden, damit wieder von vorne angefangen wird
								For iSpalte = iKat + 1 To 4
									KatABCDE(iSpalte) = -1
								Next

								' Every level introduced by the same sheet row is stored with that
								' row's alias array.
								AddLineKat(connDLM, iKatGruppe, KatABCDE(0), KatABCDE(1), KatABCDE(2), KatABCDE(3), KatABCDE(4), exSchema(iKat), strAlias)
							End If
						Next
						' Each column is compared only with the row directly above, empty cells
						' included, so a value that reappears after a different or empty cell gets
						' a new number.
						For iKat = 0 To 4
							exVorher(iKat) = exSchema(iKat)
						Next
					Catch Ex As Exception
						FastFinderCommons.ExceptionBoxForm.Display("Fehler beim Eintrag der Kategorien.", Ex)
						' Leaving here skips the success message, while the Finally blocks still
						' close the reader and the connection.
						Exit Sub
					End Try
				End While

				excel.Close()

			Catch Ex As Exception
				MsgBox(Ex.Message(), 16, "Fehler")
			Finally
				If Not excel Is Nothing Then excel.Close()
			End Try

			If iKatGruppe = KatType.bg Then
				MsgBox("Das Kategorienschema für Baugruppen wurde in die Tabelle eingelesen.", 64, "Einlesen Kategorienschema Baugruppen")
			ElseIf iKatGruppe = KatType.bt Then
				MsgBox("Das Kategorienschema für Bauteile wurde in die Tabelle eingelesen.", 64, "Einlesen Kategorienschema Bauteile")
			Else
				MsgBox("Das Kategorienschema für Zeichnungen wurde in die Tabelle eingelesen.", 64, "Einlesen Kategorienschema Zeichnungen")
			End If

		Catch Ex As Exception
			Utils.ExceptionBox("Fehler beim Einlesen der Kategorien.", Ex)
		Finally
			connDLM.Close()
		End Try

	End Sub

	''' <summary>
	''' Maps the group to its table name; any other value yields an empty string.
	''' </summary>
	Private Function KatTableName(ByVal KatGruppe As FastFinderCommons.Configuration.KatType) As String
		Select Case KatGruppe
			Case KatType.bg
				KatTableName = "DLM_Kategorien_Baugruppen"
			Case KatType.bt
				KatTableName = "DLM_Kategorien_Bauteile"
			Case KatType.dr
				KatTableName = "DLM_Kategorien_Draft"
			Case Else
				' nicht möglich
				KatTableName = ""
		End Select
	End Function
	''' <summary>
	''' Empties the group's table by dropping it, then recreates it and sets up its role rights
	''' through CreateDatabaseForm. This uses a separate SQLDMO login to the server in
	''' TextBoxServer.
	''' </summary>
	Private Sub DeleteAllKat(ByVal connDLM As SqlConnection, ByVal iKatGruppe As KatType)
		Dim KatTabelle As String

		KatTabelle = KatTableName(iKatGruppe)
		Try
			Dim DLM_Kategorien_Bauteile As SqlCommand
			DLM_Kategorien_Bauteile = New SqlCommand("DROP TABLE " & KatTabelle, connDLM)
			DLM_Kategorien_Bauteile.ExecuteNonQuery()
		Catch ex As SqlClient.SqlException
			' Error 3701 is SQL Server's report that the table to drop does not exist, so a first
			' import goes on; any other failure of the drop is rethrown.
			If ex.Number <> 3701 Then Throw ex
		End Try

		CreateDatabaseForm.Create_Table(connDLM, KatTabelle)

		Dim server As New SQLDMO.SQLServer
		server.LoginSecure = True
		server.Connect(TextBoxServer.Text)
		CreateDatabaseForm.Create_Role(server, KatTabelle)
		server.Close()
	End Sub

	''' <summary>
	''' Inserts one category row into the group's table. Aliase needs at least one entry per
	''' DLM.Hauptwert value, indexed in enum order, because both the column list and the parameters
	''' are built by iterating that enum.
	''' </summary>
	Private Sub AddLineKat(ByVal connDLM As SqlConnection,
	 ByVal KatGruppe As KatType,
	 ByVal intKatA As Integer, ByVal intKatB As Integer, _
	  ByVal intKatC As Integer, ByVal intKatD As Integer, ByVal intKatE As Integer, _
	  ByVal strBezeichnung As String, ByVal Aliase As String())
		Dim cmdInsert As SqlCommand
		Dim intHauptwerte As Integer = [Enum].GetValues(GetType(DLM.Hauptwert)).Length
		Dim Felder As String
		Dim Values As String
		Dim alias_col As String
		Dim alias_values As String
		Dim strKat As String
		Dim eHauptwert As DLM.Hauptwert

		Dim Hauptwert As DLM.Hauptwert
		Dim Index As Integer

		Dim I As Integer
		Dim HauptwertColumns As Object
		Dim HauptwertValues As Object
		Dim KatTabelle As String
		Dim Params As SqlParameterCollection

		KatTabelle = KatTableName(KatGruppe)

		' CreateDatabaseForm.MigrateTable runs for every inserted row, before the INSERT is built.
		CreateDatabaseForm.MigrateTable(connDLM, KatTabelle)

		alias_col = ""
		alias_values = ""
		' Each value adds a leading comma, giving for example ", ColA, ColB" for two values, which
		' follows Bezeichnung directly in the statement.
		For Each eHauptwert In System.Enum.GetValues(GetType(DLM.Hauptwert))
			alias_col = alias_col & ", " & DLM.HauptwertDescrColumn(eHauptwert)
			alias_values = alias_values & ", @" & DLM.HauptwertDescrColumn(eHauptwert)
		Next

		cmdInsert = New SqlCommand("INSERT INTO " & KatTabelle & " (Kategorie_A, Kategorie_B, Kategorie_C, Kategorie_D, Kategorie_E, Bezeichnung" & _
		   alias_col & ") " & _
			 "Values(@Kategorie_A, @Kategorie_B, @Kategorie_C, @Kategorie_D, @Kategorie_E, @Bezeichnung" & _
			 alias_values & ")", connDLM)
		Params = cmdInsert.Parameters
		Params.Add("@Kategorie_A", SqlDbType.Int).Value = intKatA
		Params.Add("@Kategorie_B", SqlDbType.Int).Value = intKatB
		Params.Add("@Kategorie_C", SqlDbType.Int).Value = intKatC
		Params.Add("@Kategorie_D", SqlDbType.Int).Value = intKatD
		Params.Add("@Kategorie_E", SqlDbType.Int).Value = intKatE
		' Bezeichnung is cut to 63 characters and each alias below to 123; an alias left Nothing
		' is stored as NULL.
		Params.Add("@Bezeichnung", SqlDbType.NVarChar).Value = Microsoft.VisualBasic.Left(strBezeichnung, 63)

		Index = 0
		For Each Hauptwert In System.Enum.GetValues(GetType(DLM.Hauptwert))
			Dim o As Object

			o = System.DBNull.Value
			If Not (Aliase(Index) Is Nothing) Then o = Microsoft.VisualBasic.Left(Aliase(Index), 123)
			Params.Add("@" & DLM.HauptwertDescrColumn(Hauptwert), SqlDbType.NVarChar).Value = o
			Index = Index + 1
		Next
		Params = Nothing

		cmdInsert.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Opens the workbook with the Jet 4.0 provider in Excel 8.0 mode with HDR=YES, so the first
	''' sheet row supplies the column names. A String Table names the sheet directly; any other
	''' value must convert to an Integer index into the provider's table list, and callers pass 0.
	''' With CloseConnection, closing the reader closes the workbook; any failure before that closes
	''' the connection and rethrows.
	''' </summary>
	Private Function ExcelReader(ByVal FileName As String, ByVal Table As Object) As OleDbDataReader
		Dim sqlConnection As New OleDbConnection( _
				  "Provider=Microsoft.Jet.OLEDB.4.0;Data Source =" & FileName & _
				  ";Extended Properties =" & Chr(34) & "Excel 8.0;HDR=YES" & Chr(34))
		sqlConnection.Open()
		Try
		Dim sTable As String
		If Table.GetType() Is GetType(String) Then
			sTable = CType(Table, String)
		Else
			Dim oTable As DataTable = sqlConnection.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
			sTable = CType(oTable.Rows.Item(CType(Table, Integer))("TABLE_NAME"), String)
		End If
		Dim sqlCommand As New OleDbCommand( _
				"Select * From [" & sTable & "]", sqlConnection)
		ExcelReader = sqlCommand.ExecuteReader(CommandBehavior.CloseConnection)
		Catch
			sqlConnection.Close()
			Throw
		End Try
	End Function

	''' <summary>
	''' Returns Nothing only after GetDLM has already reported a problem; an exception from
	''' OpenConnection goes to the caller.
	''' </summary>
	Private Function OpenDLMConnection() As SqlClient.SqlConnection
		Dim dlmObj As FastFinderCommons.DLM
		dlmObj = GetDLM()
		If dlmObj Is Nothing Then
			Return Nothing
		Else
			Return dlmObj.OpenConnection()
		End If
	End Function

	''' <summary>
	''' Builds a DLM for the current server and probes it with GetRevision. On a SqlException it
	''' checks through SQLDMO whether the database exists. If it does, the original exception is
	''' rethrown past the filtered Catch and reported by the outer handler. If not, administrators
	''' may create the database and then get the DLM; every other path shows a message and returns
	''' Nothing.
	''' </summary>
	Private Function GetDLM() As FastFinderCommons.DLM
		Try
			Dim dlmObj As New FastFinderCommons.DLM
			Dim Server As String
			Dim VersionDatabase As Date

			Server = TextBoxServer.Text
			dlmObj.ServerName = Server
			Try
				' mit Error einfach version auslesen
				VersionDatabase = dlmObj.GetRevision()
				Return dlmObj
			Catch sqlEx As SqlClient.SqlException
				Dim srv As New SQLDMO.SQLServer
				srv.LoginSecure = True
				Try
					srv.Connect(Server)
					Dim i As Integer
					' The loop runs from 1 to Count, matching the 1-based SQLDMO Databases
					' collection.
					For i = 1 To srv.Databases.Count
						If srv.Databases.Item(i).Name = FastFinderCommons.DLM.DatabaseName Then
							' Version läuft wahrscheinlich über, weil noch keine Einträge vorhanden
							' sind. Daher Dialog mit update.
							Throw sqlEx
						End If
					Next

					If IsAdmin(Server) Then
						If MsgBox( _
						String.Format("Die FastFinder-Datenbank '{1}' konnte auf dem ausgewählten SQL-Server '{0}' nicht gefunden werden. Soll die Datenbank jetzt angelegt werden?", Server, FastFinderCommons.DLM.DatabaseName), _
						vbYesNo, _
						"Datenbank nicht gefunden") = vbYes Then
							Try
								Dim CreateDatabaseForm1 As New CreateDatabaseForm
								If Not CreateDatabaseForm1.Execute(srv) Then
									Return Nothing
								End If

							Catch Ex As Exception
								ExceptionBox("Unerwarteter Fehler beim Erstellen der Datenbank.", Ex)
								Return Nothing
							Finally
								Try
									srv.Close()
								Catch
									' egal
								End Try
							End Try
						Else
							Return Nothing
						End If
					Else
						MsgBox( _
							String.Format("Die FastFinder-Datenbank '{0}' konnte auf dem ausgewählten Server '{1}' nicht gefunden werden. Zum Erstellen der Datenbank sind jedoch Administrator-Rechte erforderlich, die Sie nicht besitzen.", FastFinderCommons.DLM.DatabaseName, Server), _
						vbOKOnly Or vbExclamation, _
							 "Datenbank nicht gefunden")
						Return Nothing
					End If
				Catch Ex As Exception When Not Ex Is sqlEx
					MsgBox(String.Format("Mit dem Server '{0}' konnte keine Verbindung aufgebaut werden. Möglicherweise existiert der Server nicht, oder Sie haben keine Zugriffsrechte. (Meldung: {1})", Server, Ex.Message), 16, "Keine Verbindung zum Server")
					Return Nothing
				Finally
					Try
						srv.Close()
					Catch
						' egal
					End Try
				End Try
				' Reached only after the database has been created; by then srv has been closed in
				' both Finally blocks, each inside a Try that ignores errors.
				Return dlmObj
			End Try
		Catch ex As Exception
			Utils.ExceptionBox("Fehler beim Aufbau der Verbindung mit dem Server.", ex)
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Exports the rows of DLM_Ini2 in the DLM database to a file the user picks, using SQLDMO
	''' BulkCopy with the default data file type. If the database or the table is not found, nothing
	''' is written and no message appears.
	''' </summary>
	Private Sub BTNBackupIni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNBackupIni.Click
		Try
			Dim dlmObj As DLM = GetDLM()
			If dlmObj Is Nothing Then Exit Sub
			With SaveFileDialog1
				.Reset()
				.Filter = "Backup-Dateien (*.dat)|*.dat"
				.FileName = "BUP_DLM_SldEdge_Konfig.dat"
				.Title = "Datei für die Sicherung auswählen"
				If .ShowDialog() <> DialogResult.OK Then Exit Sub
				Dim strFilename As String = .FileName

				Dim server As New SQLDMO.SQLServer
				Dim copy As New SQLDMO.BulkCopy
				Dim db As SQLDMO.Database
				Dim table As SQLDMO.Table

				server.LoginSecure = True
				server.Connect(dlmObj.ServerName)
				Try

				copy.DataFilePath() = strFilename
				copy.DataFileType = SQLDMO.SQLDMO_DATAFILE_TYPE.SQLDMODataFile_Default
				For Each db In server.Databases
					If db.Name = DLM.DatabaseName Then
						For Each table In db.Tables
							If table.Name = "DLM_Ini2" Then
								table.ExportData(copy)
								Exit For
							End If
						Next
						Exit For
					End If
				Next
				Finally
					server.Close()
				End Try
			End With
		Catch ex As Exception
			Utils.ExceptionBox("Unerwarteter Fehler", ex)
		End Try

	End Sub

	''' <summary>
	''' Restores DLM_Ini2 from such a file: all existing rows are first deleted through a SqlClient
	''' connection, then the file is imported with the same BulkCopy settings. The connection is
	''' opened only once the table has been found, and both it and the SQLDMO login are closed in
	''' the Finally.
	''' </summary>
	Private Sub BTNRestoreIni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNRestoreIni.Click
		Try
			Dim dlmObj As DLM = GetDLM()
			If dlmObj Is Nothing Then Exit Sub
			With OpenFileDialog2
				.Reset()
				.Filter = "Backup-Dateien(*.dat)|*.dat"
				.FileName = "BUP_DLM_SldEdge_Konfig.dat"
				.Title = "Datei für die Wiederherstellung auswählen"
				If .ShowDialog() <> DialogResult.OK Then Exit Sub
				Dim strFilename As String = .FileName

				Dim server As New SQLDMO.SQLServer
				Dim copy As New SQLDMO.BulkCopy
				Dim db As SQLDMO.Database
				Dim table As SQLDMO.Table
				Dim connDLM As SqlConnection = Nothing
				Dim cmdDelete As SqlCommand

				server.LoginSecure = True
				server.Connect(dlmObj.ServerName)
				Try

				copy.DataFilePath() = strFilename
				copy.DataFileType = SQLDMO.SQLDMO_DATAFILE_TYPE.SQLDMODataFile_Default
				For Each db In server.Databases
					If db.Name = DLM.DatabaseName Then
						For Each table In db.Tables
							If table.Name = "DLM_Ini2" Then
								connDLM = OpenDLMConnection()
								If connDLM Is Nothing Then Throw New Exception("Unerwarteter Fehler bei SQLConnection.")
								cmdDelete = New SqlCommand("DELETE FROM DLM_Ini2", connDLM)
								cmdDelete.ExecuteNonQuery()

								table.ImportData(copy)
								Exit For
							End If
						Next
						Exit For
					End If
				Next
				Finally
					server.Close()
					If Not connDLM Is Nothing Then connDLM.Close()
				End Try
			End With
		Catch ex As Exception
			Utils.ExceptionBox("Unerwarteter Fehler", ex)
		End Try
	End Sub
End Class
