' Creates a new SQL Server database on a chosen server and sets up its tables, indexes and roles
' as a wizard. Execute stores the server name, creates the DLM and TranslationClass objects and
' then starts the base wizard. The Load handler reads trans, so Execute must assign it first. On
' the folder page the form suggests a folder and, when the user leaves the page, checks it and
' clears any existing database files. On the progress page it runs database creation, tables,
' indexes and roles in that order, marking three stages, and then jumps to the result page.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data.SqlClient
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Scripting

Public Class CreateDatabaseForm
    Inherits FFprep.WizardForm

    ''' <summary>
    ''' Runs every SQL statement of the wizard; a new instance is made on each Execute call.
    ''' </summary>
    Private theDLM As DLM
    Private trans As TranslationClass
    ''' <summary>
    ''' Server name passed to Execute, used for the CREATE DATABASE call against master and then
    ''' copied into theDLM.ServerName.
    ''' </summary>
    Private _Server As String

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' Each caption comes from trans.Late with a numeric text id and a German text; trans is
    ''' Nothing until Execute has run.
    ''' </summary>
    Private Sub CreateDatabaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PageDBFile.Text = trans.Late(4, "Verzeichnis")
        Label1.Text = trans.Late(619, "Speicherort für die Datenbank")
        PageProgress.Text = trans.Late(621, "Fortschritt")
        PageProgress.ToolTipText = trans.Late(622, "Die Datenbank wird erstellt. Dieser Vorgang kann einige Zeit in Anspruch nehmen. ") & trans.Late(623, "Bitte warten Sie...")
        LabelStep3.Text = trans.Late(624, "Berechtigungsgruppen definieren")
        LabelStep2.Text = trans.Late(625, "Tabellen erstellen")
        LabelStep1.Text = trans.Late(626, "Datenbank anlegen")
        PageSuccess.Text = trans.Late(994, "Ergebnis")
        TextBox1.Text = trans.Late(609, "Hinweis:") & neueZeile & _
                        trans.Late(610, "1. Für den Benutzer der Datenbank muss in Windows ein Benutzerkonto angelegt sein.") & _
                        neueZeile & trans.Late(611, "2. 'Prüfer', 'Anwender' und 'Viewer' sind Mitglied der Gruppe Benutzer") & _
                        neueZeile & trans.Late(612, "3. Die Anmeldung an der Datenbank erfolgt ausschließlich über die Windowsauthorisierung.") & _
                        neueZeile & trans.Late(613, "4. Jeder Benutzer der Datenbank muss einer der oben genannten Rollen zugeordet sein.") & _
                        neueZeile & trans.Late(614, "5. Durch die Zuordnung des Benutzers zu einer Rolle wird seine Berechtigung geregelt.") & _
                        neueZeile & trans.Late(615, "6. Ist ein Benutzer mehreren Rollen zugeordet, so gilt die Berechtigung mit der höchtsten Rolle.") & _
                        neueZeile & trans.Late(616, "Reihenfolge: 'SysAdmin', 'Prüfer', 'Anwender', 'Viewer'") & _
                        neueZeile & trans.Late(617, "7. Der 'SysAdmin' hat immer alle Rechte.")
        PageSuccess.ToolTipText = trans.Late(627, "Die Datenbank wurde erfolgreich erstellt.")
        Me.Text = trans.Late(628, "Datenbank erstellen")
        ButtonSelectFolder.Text = trans.Late(917, "ändern")
    End Sub

    Friend Overloads Function Execute(ByVal Server As String) As Boolean
        _Server = Server
        theDLM = New DLM
        trans = New TranslationClass
        PageDBFile.ToolTipText = trans.Late(618, "Wo soll die Datenbank gespeichert werden?")

        ' Returns whatever the base wizard returns for this run.
        Return MyBase.Execute(trans)
    End Function

    Private Sub CreateDatabaseForm_PreparePage(ByVal Sender As System.Object, ByVal Page As System.Windows.Forms.TabPage, ByVal IsForward As Boolean) Handles Me.PreparePage
        If Page Is PageDBFile Then 'Verzeichnis
            ' Stays "C:" only if no fixed drive reports free space above zero; "\FFDB" is appended
            ' in every case.
            Dim dbfolder As String = "C:"

            Dim FSO As FileSystemObject = New FileSystemObject
            Dim D As Drive, DriveLetter As String = "", DriveSpace As Long = 0
            ' Picks the fixed drive with the most free space; the strict comparison keeps the
            ' earlier drive on a tie. Example: C: with 20 GB and D: with 50 GB free gives
            ' "D:\FFDB".
            For Each D In FSO.Drives
                If D.DriveType = DriveTypeConst.Fixed Then
                    If CLng(D.FreeSpace) > DriveSpace Then
                        dbfolder = D.Path
                        DriveSpace = CLng(D.FreeSpace)
                    End If
                End If
            Next
            dbfolder += "\FFDB"
            TextBoxDBFolder.Text = dbfolder

            Label2.Text = String.Format(trans.Late(629, "In diesem Ordner werden die zwei Dateien '{0}' und '{1}' erstellt, in denen die Datenbankinhalte gespeichert werden."), "DLM_SE_dat.mdf", "DLM_SE_log.ldf")

        ElseIf Page Is PageProgress Then 'Fortschritt
            ' Clears bold labels and check images so a repeated visit starts from an empty
            ' display.
            ResetProgress()
        End If
    End Sub

    ''' <summary>
    ''' Setting Cancel keeps the user on the folder page, so a refused or failed folder creation
    ''' stops the wizard here.
    ''' </summary>
    Private Sub CreateDatabaseForm_FinishPage(ByVal Sender As System.Object, ByVal Page As System.Windows.Forms.TabPage, ByRef Cancel As Boolean) Handles MyBase.FinishPage
        If Page Is PageDBFile Then 'Verzeichnis
            Dim DBFolder As String = TextBoxDBFolder.Text
            If Not Directory.Exists(DBFolder) Then
                If MsgBox(trans.Late(630, "Der Ordner existiert nicht. Soll der Ordner erstellt werden?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, trans.Late(631, "Ordner existiert nicht")) = MsgBoxResult.Yes Then
                    Try
                        Directory.CreateDirectory(DBFolder)
                    Catch ex As Exception
                        MsgBox(String.Format(trans.Late(632, "Der Ordner konnte nicht erstellt werden. Meldung: {0}"), ex.Message), MsgBoxStyle.Critical, "Fehler")
                        Cancel = True
                        Exit Sub
                    End Try
                Else
                    Cancel = True
                    Exit Sub
                End If
            End If

            ' The prompt appears if either file is present, and both are then deleted; if the
            ' first delete throws, the second is not tried and Cancel is set.
            If File.Exists(Path.Combine(DBFolder, "DLM_SE_dat.mdf")) OrElse File.Exists(Path.Combine(DBFolder, "DLM_SE_log.ldf")) Then
                If MsgBox(String.Format(trans.Late(633, "Mindestens eine der Datenbankdateien {0} und {1} existieren in dem angegebenen Ordner bereits. Sollen die Dateien unwiederruflich gelöscht werden?"), "DLM_SE_dat.mdf", "DLM_SE_log.ldf"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, trans.Late(186, "Löschen bestätigen")) = MsgBoxResult.Yes Then
                    Try
                        Utils.DeleteFile(Path.Combine(DBFolder, "DLM_SE_dat.mdf"))
                        Utils.DeleteFile(Path.Combine(DBFolder, "DLM_SE_log.ldf"))
                    Catch ex As Exception
                        MsgBox(String.Format(trans.Late(634, "Die Dateien konnten nicht gelöscht werden. Meldung: {0}"), ex.Message))
                        Cancel = True
                    End Try
                End If
            End If
        End If
    End Sub

#Region "Fortschrittsanzeige"
    ''' <summary>
    ''' Returns all three stage labels to the form's own font and hides their completion images.
    ''' </summary>
    Private Sub ResetProgress()
        LabelStep1.Font = Font
        LabelStep2.Font = Font
        LabelStep3.Font = Font
        PictureBox1.Visible = False
        PictureBox2.Visible = False
        PictureBox3.Visible = False
    End Sub

    ''' <summary>
    ''' BeginNotEnd True bolds the stage label when work starts; False shows the stage's image when
    ''' it ends. A Stage outside 1 to 3 only repaints. Refresh is called so the change is drawn
    ''' while the long SQL calls still block the form.
    ''' </summary>
    Private Sub DisplayProgress(ByVal BeginNotEnd As Boolean, ByVal Stage As Integer)
        Dim bold As New Font(Font, FontStyle.Bold)
        Select Case Stage
            Case 1 : If BeginNotEnd Then LabelStep1.Font = bold Else PictureBox1.Visible = True
            Case 2 : If BeginNotEnd Then LabelStep2.Font = bold Else PictureBox2.Visible = True
            Case 3 : If BeginNotEnd Then LabelStep3.Font = bold Else PictureBox3.Visible = True
        End Select
        Refresh()
    End Sub
#End Region

    Private Sub CreateDatabaseForm_PageActive(ByVal Sender As System.Object, ByVal Page As System.Windows.Forms.TabPage) Handles Me.PageActive
        If Page Is PageProgress Then
            Cursor = Cursors.WaitCursor
            ' Next stays disabled while the database is built; the Finally block turns it back on
            ' and restores the cursor even after an error.
            CanGoNext = False
            Try
                DisplayProgress(True, 1)
                Try
                    Dim DBFolder As String = TextBoxDBFolder.Text
                    Dim DatPath As String = Path.Combine(DBFolder, "DLM_SE_dat.mdf")
                    Dim LogPath As String = Path.Combine(DBFolder, "DLM_SE_log.ldf")
                    ' Single quotes in the paths are doubled for the SQL string literal, so a
                    ' folder "D:\it's" becomes 'D:\it''s\DLM_SE_dat.mdf'. The data file starts at
                    ' 100 MB growing by 10 percent, the log at 3 MB.
                    theDLM.SQLExecute("CREATE DATABASE DLM_SE ON (NAME=DLM_SE_dat, FILENAME ='" + DatPath.Replace("'", "''") + "', SIZE = 100, FILEGROWTH = 10%) LOG ON (NAME=DLM_SE_log, FILENAME ='" + LogPath.Replace("'", "''") + "', SIZE = 3)", 1, "master", _Server)
                    DisplayProgress(False, 1)
                    ' The table, index and role steps pass Nothing for the server argument, so the
                    ' server is set on theDLM before them.
                    theDLM.ServerName = _Server

                    CreateTables()
                    CreateIndexes()
                    CreateRoles()
                Catch ex As Exception
                    ' Any exception from the four steps is shown here; the wizard still moves on
                    ' to the result page afterwards.
                    ExceptionBoxForm.ExceptionBox(trans.Late(635, "Unerwarterter Ausnahmefehler beim Erstellen der Datenbank."), ex)
                End Try
            Finally
                Cursor = Cursors.Default
                CanGoNext = True
            End Try
            CurrentPage(True) = PageSuccess
            ' Going back is blocked so the creation steps cannot be run a second time.
            CanGoPrevious = False
        End If
    End Sub

#Region "CreateTables"
    ''' <summary>
    ''' Creates every table in DLM.Tables, then writes one row into table 13 holding the current
    ''' time as LetzteDBAktualisierung. Only a SqlException from that insert is caught and shown, so
    ''' creation goes on; other errors reach the PageActive handler.
    ''' </summary>
    Private Sub CreateTables()
        DisplayProgress(True, 2)
        For Each TS As DLM.TableSpec In DLM.Tables.Values
            CreateTable(TS)
        Next
        Try
            theDLM.SQLParam(DLM.Tables(13), "LetzteDBAktualisierung", VB.Now)
            Dim CommandText As String = theDLM.CreateInsertCommandText(DLM.Tables(13))
            theDLM.SQLExecute(CommandText, 1, "DLM_SE", Nothing)
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Die Tabelle " & DLM.Tables(13).Name & " konnte nicht initialisiert werden.")
        End Try
        DisplayProgress(False, 2)
    End Sub

    ''' <summary>
    ''' Builds one CREATE TABLE statement from the field specs, skipping AdditionalField entries.
    ''' Example: fields A "int" and B "nvarchar(50)" on table T give "CREATE TABLE T ([A] int, [B]
    ''' nvarchar(50))". MoreArgs is placed inside the closing parenthesis; AlterAdd runs as a
    ''' separate ALTER TABLE after the table exists.
    ''' </summary>
    Private Sub CreateTable(ByVal TS As DLM.TableSpec)
        Dim CommandText As String = String.Format("CREATE TABLE {0} (", TS.Name)
        Dim FirstField As Boolean = True
        For Each F As DLM.FieldSpec In TS.Fields
            If TypeOf F Is DLM.AdditionalField Then Continue For
            If Not FirstField Then CommandText &= ", "
            FirstField = False
            CommandText &= "[" & F.Name & "] " & F.TypeSpec
        Next
        If TS.MoreArgs IsNot Nothing Then CommandText &= " " & TS.MoreArgs
        CommandText &= ")"
        theDLM.SQLExecute(CommandText, 1, "DLM_SE", Nothing)
        If TS.AlterAdd IsNot Nothing Then
            CommandText = String.Format("ALTER TABLE {0} ADD {1}", TS.Name, TS.AlterAdd)
            theDLM.SQLExecute(CommandText, 1, "DLM_SE", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The name "IDate" is reused on several tables, which SQL Server allows because index names
    ''' only need to be unique per table. The checksum index on table 0 is UNIQUE, so duplicate
    ''' checksums are then rejected by the server.
    ''' </summary>
    Private Sub CreateIndexes()
        CreateIndex("IDate", DLM.Tables(0).Name, DLM.DFN(DLM.FieldIDs.Changed), "") 'Datum
        CreateIndex("IDate", DLM.Tables(5).Name, "Date", "") 'Datum
        CreateIndex("IErw", DLM.Tables(0).Name, DLM.DFN(DLM.FieldIDs.Erweiterung), "")
        CreateIndex("IPNMD5", DLM.Tables(0).Name, DLM.DFN(DLM.FieldIDs.Checksum), "UNIQUE") 'PNMD5
        CreateIndex("IDate", DLM.Tables(1).Name, DLM.DFN(DLM.FieldIDs.Changed), "") 'Datum
        CreateIndex("IDate", DLM.Tables(2).Name, DLM.DFN(DLM.FieldIDs.Changed), "") 'Datum
        CreateIndex("IDate", DLM.Tables(4).Name, DLM.DFN(DLM.FieldIDs.Changed), "") 'Datum
        CreateIndex("IDate", DLM.Tables(3).Name, DLM.DFN(DLM.FieldIDs.Changed), "") 'Datum
    End Sub

    ''' <summary>
    ''' With unique empty, the text becomes "CREATE  INDEX [IErw] ON [X] ([Y])"; the extra space
    ''' does not matter to SQL Server. The debug line is written before the statement runs.
    ''' </summary>
    Private Sub CreateIndex(ByVal index_name As String, ByVal table_name As String, ByVal column_name As String, Optional ByVal unique As String = "")
        Dbg("Info", "CREATE " & unique & " INDEX [" & index_name & "] ON [" & table_name & "] ([" & column_name & "])done!")
        theDLM.SQLExecute("CREATE " & unique & " INDEX [" & index_name & "] ON [" & table_name & "] ([" & column_name & "])", 1, "DLM_SE", Nothing)
    End Sub

    ''' <summary>
    ''' Must run after CreateTables, because each role gets grants on every table and GRANT needs
    ''' the table to exist.
    ''' </summary>
    Private Sub CreateRoles()
        DisplayProgress(True, 3)
        For Each RoleName As String In DLM.Roles
            theDLM.SQLExecute("CREATE ROLE " & RoleName, 1, "DLM_SE", Nothing)
            For Each TS As DLM.TableSpec In DLM.Tables.Values
                CreateRole(TS, RoleName)
            Next
        Next
        DisplayProgress(False, 3)
    End Sub

    ''' <summary>
    ''' SELECT is granted on every table first, so tables 7, 8 and 9 end with SELECT only. The role
    ''' "DLM_SldEdgeViewers" gets no INSERT or DELETE on table 0 and tables 1 to 4, yet does get
    ''' UPDATE on tables 0, 10 and 13 and DELETE on tables 6 and 10. Tables not listed get ALL.
    ''' </summary>
    Private Sub CreateRole(ByVal TS As DLM.TableSpec, ByVal RoleName As String)
        Grant("SELECT", TS.Name, RoleName)
        Select Case TS.Name
            Case DLM.Tables(13).Name
                Grant("UPDATE", TS.Name, RoleName)
            Case DLM.Tables(0).Name
                If RoleName <> "DLM_SldEdgeViewers" Then
                    Grant("INSERT", TS.Name, RoleName)
                    Grant("DELETE", TS.Name, RoleName)
                End If
                Grant("UPDATE", TS.Name, RoleName)
            Case DLM.Tables(1).Name, DLM.Tables(4).Name, DLM.Tables(2).Name, DLM.Tables(3).Name
                If RoleName <> "DLM_SldEdgeViewers" Then
                    Grant("INSERT", TS.Name, RoleName)
                    Grant("DELETE", TS.Name, RoleName)
                    Grant("UPDATE", TS.Name, RoleName)
                End If
            Case DLM.Tables(6).Name
                If RoleName <> "DLM_SldEdgeViewers" Then
                    Grant("INSERT", TS.Name, RoleName)
                    Grant("UPDATE", TS.Name, RoleName)
                End If
                Grant("DELETE", TS.Name, RoleName)
            Case DLM.Tables(9).Name, DLM.Tables(7).Name, DLM.Tables(8).Name
                Return
            Case DLM.Tables(10).Name
                Grant("UPDATE", TS.Name, RoleName)
                Grant("DELETE", TS.Name, RoleName)
                Grant("INSERT", TS.Name, RoleName)
            Case Else
                Grant("ALL", TS.Name, RoleName)
        End Select
    End Sub

    ''' <summary>
    ''' Example: Grant("SELECT", "T", "R") runs "GRANT SELECT ON T TO R" in DLM_SE.
    ''' </summary>
    Private Sub Grant(ByVal PRIVILEGE_TYPE As String, ByVal Table As String, ByVal RoleName As String)
        theDLM.SQLExecute("GRANT " & PRIVILEGE_TYPE & " ON " & Table & " TO " & RoleName, 1, "DLM_SE", Nothing)
    End Sub
#End Region

#Region "Sonstige Ereignishandler"
    Private Sub ButtonSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectFolder.Click
        Dim NewFolder As String = InputBox.InputPath(trans, trans.Late(620, "Wählen Sie das Verzeichnis für die Datenbank:"), True, trans.Late(619, "Speicherort für die Datenbank:"), TextBoxDBFolder.Text)
        ' VB compares a string with Nothing as an empty string, so an empty result leaves the
        ' current folder unchanged.
        If NewFolder <> Nothing Then TextBoxDBFolder.Text = NewFolder
    End Sub
#End Region

End Class
