Imports System.IO
Imports System.Reflection
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The admin program FFprep, job by job from its windows, on the SQL Server stand-in: the main
''' window as Sub Main shows it (its default instance), the wizards and dialogs it opens answered
''' as a user would, through the program's own (mostly private) members.
''' </summary>
<Collection("SqlServer")>
Public Class FFprepTests
    Implements IDisposable

    Private ReadOnly Fx As SqlServerFixture
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ff-prep-" & Guid.NewGuid.ToString("N").Substring(0, 8))
    Private ReadOnly Language As String

    Public Sub New(f As SqlServerFixture)
        Fx = f
        SQLServerNameOfRegistry = f.ServerName
        Directory.CreateDirectory(Root)
        ' A language chosen before the start: the start asks only without one (see the start test).
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\BraleVo\FastFinder")
            Language = CStr(k.GetValue("Sprache", ""))
            k.SetValue("Sprache", "de")
        End Using
        ' The installation's folder of language files, which the settings window lists, and the
        ' desktop folder, where Mono's file dialogs may start.
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BraleVo", "FastFinder"))
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\BraleVo\FastFinder")
            k.SetValue("Sprache", Language)
        End Using
        SQLServerNameOfRegistry = Fx.ServerName
        Directory.Delete(Root, True)
    End Sub

#Region "Helpers (others may use them)"

    ''' <summary>
    ''' Creates the database DLM_SE anew (an existing one is dropped first) through FFprep's
    ''' CreateDatabaseForm: its wizard, answered with a folder for the files, creates the database,
    ''' every table of DLM.Tables, the indexes and the roles. Returns what Execute returned.
    ''' </summary>
    Public Shared Function CreateDatabase(server As String) As Boolean
        Dim d As New DLM(server)
        SqlClient.SqlConnection.ClearAllPools()
        If d.SQLExecute("SELECT * FROM MASTER.DBO.SYSDATABASES WHERE NAME='DLM_SE'", 2, "master") IsNot Nothing Then
            d.SQLExecute("ALTER DATABASE DLM_SE set single_user with rollback immediate", 1, "master")
            d.SQLExecute("DROP DATABASE DLM_SE", 1, "master")
        End If
        Dim wizard As New FFprep.CreateDatabaseForm, created As Boolean
        Answering(Sub() created = CBool([Call](wizard, "Execute", server)),
                  Sub(w)
                      Member(w, "TextBoxDBFolder").Text = Path.GetTempPath()
                      Member(w, "ButtonNext").PerformClick()
                      Member(w, "ButtonCancel").PerformClick()
                  End Sub)
        Return created
    End Function

    ''' <summary>
    ''' Runs action while a timer answers the modal windows it opens, in turn, with answers (a
    ''' window left over is closed with Cancel); returns "title: message" of each window.
    ''' </summary>
    Public Shared Function Answering(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String), handled As New Dictionary(Of Form, Date), closing As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each w As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList
                                       If handled.ContainsKey(w) Then
                                           ' a window its answer left open a minute: closed, so that no test hangs
                                           If Now > handled(w).AddSeconds(60) Then handled(w) = Now : w.DialogResult = DialogResult.Cancel : w.Close()
                                           Continue For
                                       End If
                                       ' a window whose DialogResult is set closes itself: it counts only if still open a tick later
                                       If w.DialogResult <> DialogResult.None AndAlso closing.Add(w) Then Continue For
                                       handled(w) = Now
                                       Dim msg As FieldInfo = w.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       seen.Add(w.Text & ": " & If(msg IsNot Nothing, CStr(msg.GetValue(w)), String.Join(" ", w.Controls.OfType(Of Label).Select(Function(l) l.Text))))
                                       Dim answer As Action(Of Form) = If(seen.Count <= answers.Length, answers(seen.Count - 1), Sub(x) x.DialogResult = DialogResult.Cancel)
                                       w.BeginInvoke(Sub() answer(w))
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>An answer: types input into the window's first text or combo box (if given), then clicks the button captioned caption.</summary>
    Public Shared Function Press(caption As String, Optional input As String = Nothing) As Action(Of Form)
        Return Sub(w)
                   If input IsNot Nothing Then
                       Dim boxes = Controls(w).Where(Function(c) c.Visible AndAlso (TypeOf c Is TextBox OrElse TypeOf c Is ComboBox)).ToList
                       ' an editable box: a text box or a combo box one can type into, else the first list
                       Dim box As Control = If(boxes.FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown), boxes.First)
                       box.Text = input
                   End If
                   CType(Controls(w).First(Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption), Button).PerformClick()
               End Sub
    End Function

    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ''' <summary>A field or property of o, private or inherited ones too.</summary>
    Public Shared Function Member(o As Object, name As String) As Object
        Const all As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
        Dim t As Type = If(TypeOf o Is Type, CType(o, Type), o.GetType)
        Do
            Dim p As PropertyInfo = t.GetProperty(name, all Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(If(TypeOf o Is Type, Nothing, o))
            Dim f As FieldInfo = t.GetField(name, all Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(If(TypeOf o Is Type, Nothing, o))
            t = t.BaseType
        Loop
    End Function

    ''' <summary>Calls o's method name (private or inherited too) that takes args; numbers are turned into the enum a parameter asks for.</summary>
    Public Shared Function [Call](o As Object, name As String, ParamArray args() As Object) As Object
        Const all As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
        Dim t As Type = o.GetType
        Do
            For Each m As MethodInfo In t.GetMethods(all Or BindingFlags.DeclaredOnly).Where(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
                Dim ps = m.GetParameters
                If Enumerable.Range(0, args.Length).All(Function(i) args(i) Is Nothing OrElse ps(i).ParameterType.IsInstanceOfType(args(i)) OrElse ps(i).ParameterType.IsEnum) Then
                    Return m.Invoke(o, Enumerable.Range(0, args.Length).Select(Function(i) If(ps(i).ParameterType.IsEnum, [Enum].ToObject(ps(i).ParameterType, args(i)), args(i))).ToArray)
                End If
            Next
            t = t.BaseType
        Loop
    End Function

    ''' <summary>The main window as Sub Main shows it: the default instance (My.Forms.FFPrepMain), loaded.</summary>
    Private Shared Function StartMain(ParamArray answers() As Action(Of Form)) As FFprep.FFPrepMain
        Dim forms As Object = Member(GetType(FFprep.FFPrepMain).Assembly.GetType("FFprep.My.MyProject"), "Forms")
        ' a new one: another window may have made the default instance already (AddUserForm reads its texts)
        forms.GetType.GetProperty("FFPrepMain").SetValue(forms, Nothing)
        Dim main As FFprep.FFPrepMain = CType(Member(forms, "FFPrepMain"), FFprep.FFPrepMain)
        Answering(Sub() main.Show(), answers)
        Return main
    End Function

    Private Function Db() As DLM
        Return New DLM(Fx.ServerName)
    End Function

#End Region

    ''' <summary>
    ''' The wizard creates the database with every table of DLM.Tables, the first row of the
    ''' last-change table, the unique index on the checksum and the roles.
    ''' </summary>
    <Fact>
    Public Sub CreateDatabaseWizardCreatesTablesIndexesAndRoles()
        Assert.True(CreateDatabase(Fx.ServerName))
        Dim d As DLM = Db()
        For Each t As DLM.TableSpec In DLM.Tables.Values
            Assert.True(CInt(d.SQLExecute("SELECT count(*) FROM " & t.Name, 2)) >= 0)
        Next
        Assert.Equal(1, CInt(d.SQLExecute("SELECT count(*) FROM " & DLM.Tables(13).Name, 2)))
        d.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum), "X")
        d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(0)), 1)
        d.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DokNamePathCheckSum), "X")
        Assert.Throws(Of SqlClient.SqlException)(Sub() d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(0)), 1))
        Dim ex = Assert.Throws(Of SqlClient.SqlException)(Sub() d.SQLExecute("CREATE ROLE DLM_SldEdgePruefer", 1))
        Assert.Equal(15023, ex.Number)
    End Sub

    ''' <summary>
    ''' The start opens the log file, shows the server of the setting, asks for a language
    ''' among the language files beside the program (none chosen yet) and enables the buttons by
    ''' their rules: sysadmin with a database may remove, configure and do the special tasks; the
    ''' tasks on documents wait for a watched folder.
    ''' </summary>
    <Fact>
    Public Sub StartAsksLanguageAndEnablesButtonsByTheirRules()
        CreateDatabase(Fx.ServerName)
        Dim texts As String = Path.Combine(Path.GetDirectoryName(GetType(FFprep.FFPrepMain).Assembly.Location), "XX.txt")
        File.WriteAllText(texts, "205=Database")
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\BraleVo\FastFinder")
            k.SetValue("Sprache", "")
        End Using
        Try
            Dim main = StartMain(Press("OK", "xx"))
            Assert.True(File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BraleVo", "FastFinder", "FFPrepLog.txt")))
            Assert.Equal(Fx.ServerName, Member(main, "TextBoxServer").Text)
            Assert.Equal("Database", Member(main, "gbDatenbank").Text)
            Assert.Equal("Entfernen", Member(main, "btnCreateDelete").Text)
            Assert.True(Member(main, "btnConfigure").Enabled AndAlso Member(main, "gbExtras").Enabled)
            Assert.False(Member(main, "gbTasks").Enabled)
            main.Close()
        Finally
            File.Delete(texts)
        End Try
    End Sub

    ''' <summary>"Wechseln" asks for the server name; the window then works with that server.</summary>
    <Fact>
    Public Sub ChangeServerAsksForTheNameAndUsesIt()
        CreateDatabase(Fx.ServerName)
        Dim other As String = Fx.ServerName.Replace("localhost", "127.0.0.1")
        Dim main = StartMain()
        Dim shown = Answering(Sub() Member(main, "btnDBWechseln").PerformClick(), Press("OK", other))
        Assert.Equal({"Wechseln: Servername:"}, shown)
        Assert.Equal(other, CType(Member(main, "theDLM"), DLM).ServerName)
        Assert.Equal("Entfernen", Member(main, "btnCreateDelete").Text)
        main.Close()
    End Sub

    ''' <summary>Closing writes the server shown back to the setting the next start reads.</summary>
    <Fact>
    Public Sub CloseWritesTheServerBackToTheSetting()
        Dim main = StartMain()
        Member(main, "TextBoxServer").Text = Fx.ServerName.Replace("localhost", "127.0.0.1")
        Member(main, "btnSchliessen").PerformClick()
        Assert.True(main.IsDisposed)
        Assert.Equal(Fx.ServerName.Replace("localhost", "127.0.0.1"), SQLServerNameOfRegistry)
    End Sub

    ''' <summary>"Entfernen" asks, drops the database and ends the program there, without asking for a language when none is set.</summary>
    <Fact>
    Public Sub RemoveDatabaseAsksDropsItAndEnds()
        CreateDatabase(Fx.ServerName)
        Dim main = StartMain()
        CType(Member(main, "trans"), TranslationClass).Language = ""
        Dim shown = Answering(Sub() Member(main, "btnCreateDelete").PerformClick(), Press("Yes"), Press("OK"))
        SqlClient.SqlConnection.ClearAllPools()
        Assert.StartsWith("Wirklich entfernen?", shown(0))
        Assert.StartsWith("Ende: Das Programm wird beendet", shown(1))
        Assert.Equal(2, shown.Count)
        Assert.True(main.IsDisposed)
        Assert.Null(Db.SQLExecute("SELECT * FROM MASTER.DBO.SYSDATABASES WHERE NAME='DLM_SE'", 2, "master"))
    End Sub

    ''' <summary>Saves the database version FFprep's create button writes and the settings a test needs.</summary>
    Private Sub Configure(ParamArray settings() As KeyValuePair(Of ConfigItem, Object))
        Dim cfg As New ConfigClass
        cfg.Load("")
        cfg.AsInteger(ConfigItem.dbVersion, "") = 4
        For Each kv In settings
            cfg.AsObject(kv.Key, "") = kv.Value
        Next
        cfg.Save(Db)
    End Sub

    Private Shared Function Setting(which As ConfigItem, value As Object) As KeyValuePair(Of ConfigItem, Object)
        Return New KeyValuePair(Of ConfigItem, Object)(which, value)
    End Function

    ''' <summary>
    ''' The settings window binds its controls to the settings and writes changes back, its
    ''' permission rows each showing their status; then the licence check asks for a licence file
    ''' and, with none, refuses the window.
    ''' </summary>
    <Fact>
    Public Sub ConfigureBindsTheSettingsThenRefusesWithoutLicence()
        CreateDatabase(Fx.ServerName)
        Configure(Setting(ConfigItem.WatchFolder, "/a;/b"), Setting(ConfigItem.Keywords, New String() {"Welle", "Nabe"}), Setting(ConfigItem.Manager, "M"), Setting(ConfigItem.Status_2, "In Pruefung Nord"))
        Dim f As New FFprep.ConfigForm
        Dim shown = Answering(Sub() f.Execute(Db), Press("Cancel"), Press("OK"))
        Assert.StartsWith("Bitte die Lizenzdatei auswählen", shown(0))
        Assert.Equal("Lizenzprüfung: Keine Lizenz", shown(1))
        Assert.False(f.Visible)
        Assert.Equal({"/a", "/b"}, Member(f, "gbWatchFolder").Items)
        Assert.Equal({"Welle", "Nabe"}, Member(f, "gbSchluesselwoerterList").Items)
        Assert.Equal("M", Member(f, "TextBoxManager").Text)
        Assert.Equal("       Ungültig (5)", Member(Member(f, "AnwenderStatus5Perm"), "StatusLabel2").Text)
        Assert.Equal("       In Pruefung Nord (2)", Member(Member(f, "PrueferStatus2Perm"), "StatusLabel2").Text)
        Member(f, "TextBoxManager").Text = "N"
        Member(f, "gbWatchFolder").Items = New String() {" /c ", "", "/d"}
        [Call](f, "StringList_Changed", Member(f, "gbWatchFolder"))
        Dim temp As ConfigClass = CType(Member(f, "TempConfig"), ConfigClass)
        Assert.Equal("N", temp.AsString(ConfigItem.Manager, ""))
        Assert.Equal("/c;/d", temp.AsString(ConfigItem.WatchFolder, ""))
    End Sub

    ''' <summary>
    ''' Users (behind the licence check): a user added (his login by AddUserForm) and made
    ''' Prüfer has, after OK, his database user in the Prüfer role; removed, after OK, he has
    ''' neither database user nor login.
    ''' </summary>
    <Fact>
    Public Sub UserGetsLoginAndDatabaseUserAndIsRemoved()
        CreateDatabase(Fx.ServerName)
        Configure()
        Dim f As New FFprep.ConfigForm
        Answering(Sub() f.Execute(Db), Press("Cancel"), Press("OK"))
        ' "Hinzufügen" as its click goes on when the licence allows another user
        Dim add As New FFprep.AddUserForm With {.UserName = "anna"}
        Answering(Sub() add.Execute(Db, CType(Member(f, "TempConfig"), ConfigClass)), Press("OK"))
        OnUsersTab(f, Sub()
                          [Call](f, "CreateUser", "anna", False)
                          Member(f, "cbGroup").SelectedIndex = UserGroup.Prüfer
                      End Sub)
        Using c As New SqlClient.SqlConnection("Data Source=" & Fx.ServerName & ";Initial Catalog=DLM_SE;User ID=anna;Password=anna")
            c.Open()
        End Using
        Const inRole As String = "SELECT count(*) FROM sysmembers m JOIN sysusers u ON u.uid = m.memberuid JOIN sysusers r ON r.uid = m.groupuid WHERE u.name = 'anna' AND r.name = 'DLM_SldEdgePruefer'"
        Assert.Equal(1, CInt(Db.SQLExecute(inRole, 2)))
        SqlClient.SqlConnection.ClearAllPools()
        Dim again As New FFprep.ConfigForm
        Answering(Sub() again.Execute(Db), Press("Cancel"), Press("OK"))
        ' choosing anna tells that the (missing) licence allows no more users; "Entfernen" asks
        OnUsersTab(again, Sub()
                              CType(Member(again, "UserList"), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "anna").Selected = True
                              Member(again, "BtnEntfernen").PerformClick()
                          End Sub, Press("OK"), Press("Yes"))
        Assert.Equal(0, CInt(Db.SQLExecute("SELECT count(*) FROM sysusers WHERE name = 'anna'", 2)))
        Assert.Equal(0, CInt(Db.SQLExecute("SELECT count(*) FROM master.dbo.syslogins WHERE name = 'anna'", 2, "master")))
    End Sub

    ''' <summary>
    ''' The settings window as Execute shows it behind the licence check, on its users tab: use,
    ''' then OK, after which Execute gives each user marked for the database his role there (or
    ''' drops him when he has no group) and saves the settings.
    ''' </summary>
    Private Shared Sub OnUsersTab(f As FFprep.ConfigForm, use As Action, ParamArray answers() As Action(Of Form))
        Dim onTab As Action(Of Form) = Sub(w)
                                           Member(f, "tcConfig").SelectedTab = Member(f, "tpBenutzer")
                                           use()
                                           f.DialogResult = DialogResult.OK
                                       End Sub
        Answering(Sub() f.ShowDialog(), {onTab}.Concat(answers).ToArray)
        Dim temp As ConfigClass = CType(Member(f, "TempConfig"), ConfigClass)
        For Each usr As String In CType(Member(f, "UpdateDatabaseUsers"), ArrayList)
            If temp.IsSet(ConfigItem.UserGroup, usr) Then [Call](f, "UpdateDBUser", usr, temp.AsInteger(ConfigItem.UserGroup, usr)) Else [Call](f, "RemoveDBUser", usr)
        Next
        temp.Save(CType(Member(f, "_dlm"), DLM))
    End Sub

    ''' <summary>Writes a CAD file through the Solid Edge stand-in, with an occurrence or a custom property if given.</summary>
    Private Shared Sub CadFile(app As SolidEdgeFramework.Application, progId As String, file As String, Optional occurrence As String = Nothing, Optional custom As String = Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim d As Object = app.Documents.Add(progId)
        If occurrence IsNot Nothing Then d.Occurrences.AddByFilename(occurrence)
        d.SaveAs(file)
        d.Close()
        If custom IsNot Nothing Then AddCustom(file, custom, "rot")
    End Sub

    ''' <summary>Gives the stand-in file the custom property name = value.</summary>
    Private Shared Sub AddCustom(file As String, name As String, value As String)
        Dim ps As New SolidEdgeFileProperties.PropertySets
        ps.Open(file, False)
        CType(ps.Item("Custom"), SolidEdgeFileProperties.Properties).Add(name, value)
        ps.Save()
        ps.Close()
    End Sub

    ''' <summary>Makes the stand-in assembly asm a family of the members m1 and m2 with the custom property name = value.</summary>
    Friend Shared Sub MakeFamily(asm As String, name As String, value As String)
        Dim x As XDocument = XDocument.Load(asm)
        x.Root.Add(<Member Name="m1"/>, <Member Name="m2"/>)
        x.Save(asm)
        AddCustom(asm, name, value)
    End Sub

    Private Function Rows(sql As String) As List(Of String)
        Dim l As New List(Of String)
        Using r As SqlClient.SqlDataReader = CType(Db.SQLExecute(sql, 3), SqlClient.SqlDataReader)
            While r.Read
                l.Add(CStr(r(0)))
            End While
        End Using
        Return l
    End Function

    ''' <summary>
    ''' A folder with its subfolders under the watched folder and a file from outside, copied
    ''' in: each CAD file's row, its user properties and its links come through the stand-ins; a
    ''' file of a type the settings allow is added too. The hint names the watched folder. Two files
    ''' gone while adding fail; their error list, closed, keeps them; one discarded there, the
    ''' other is added on "erneut hinzufügen".
    ''' </summary>
    <Fact>
    Public Sub AddDocumentsWritesRowsUserPropertiesAndLinks()
        CreateDatabase(Fx.ServerName)
        Configure(Setting(ConfigItem.WatchFolder, Root), Setting(ConfigItem.DocCFG, True), Setting(ConfigItem.DocCFGItems, "txt"))
        Dim app As New SolidEdgeFramework.Application
        CadFile(app, "SolidEdge.PartDocument", Path.Combine(Root, "sub", "teil.par"), custom:="Farbe")
        CadFile(app, "SolidEdge.AssemblyDocument", Path.Combine(Root, "bg.asm"), Path.Combine(Root, "sub", "teil.par"))
        Dim outside As String = Path.Combine(Path.GetTempPath(), "ff-out-" & Guid.NewGuid.ToString("N"), "fremd.par")
        CadFile(app, "SolidEdge.PartDocument", outside)
        File.WriteAllText(Path.Combine(Root, "notiz.txt"), "x")
        ' "tx" is only a part of the listed "txt": not added
        File.WriteAllText(Path.Combine(Root, "alt.tx"), "x")
        Dim gone As String() = {Path.Combine(Root, "a.par"), Path.Combine(Root, "b.par")}
        For Each f As String In gone
            CadFile(app, "SolidEdge.PartDocument", f)
        Next
        Member(GetType(FFprep.FFPrepMain), "OpenSolidEdgeFiles").FileName = outside
        Dim main = StartMain()
        Dim hint As String = Nothing, failed As String = Nothing
        Try
            Answering(Sub() Member(main, "btnAddToDB").PerformClick(),
                      Sub(w)
                          hint = Member(w, "LabelWatchFolder").Text
                          Member(w, "MI_DoFolderAndSubFolders").PerformClick()
                          Member(w, "MI_DoOnlyFiles").PerformClick()
                          Array.ForEach(gone, Sub(f) File.Move(f, f & "~"))
                          Member(w, "ButtonNext").PerformClick()
                          Array.ForEach(gone, Sub(f) File.Move(f & "~", f))
                          Member(w, "ButtonSeeErrors").PerformClick()
                          failed = Member(w, "LabelFailedFiles").Text
                          Member(w, "ButtonSeeErrors").PerformClick()
                          Member(w, "ButtonNext").PerformClick()
                          Member(w, "ButtonCancel").PerformClick()
                      End Sub, Press("OK"), Press("Open"), Press("Yes"), Press("OK"), Press("Schließen"),
                      Sub(e)
                          CType(Member(e, "ListView1"), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "b.par").Selected = True
                          Press("Auswahl verwerfen")(e)
                          Press("Restliche Dateien erneut hinzufügen")(e)
                      End Sub)
        Finally
            main.Close()
            Directory.Delete(Path.GetDirectoryName(outside), True)
        End Try
        Assert.Contains(Root, hint)
        Assert.Equal("2", failed)
        Assert.True(File.Exists(Path.Combine(Root, "fremd.par")))
        Assert.Equal({"a.par", "bg.asm", "fremd.par", "notiz.txt", "teil.par"}, Rows("SELECT Dateiname FROM DLM_Dokumente ORDER BY Dateiname"))
        Assert.Equal({"Farbe"}, Rows("SELECT Name FROM DLM_Benutzereigenschaften"))
        Assert.Equal({"teil.par"}, Rows("SELECT LinkDateiname FROM DLM_Links_Baugruppe"))
    End Sub

    ''' <summary>
    ''' Removing documents: the rows whose file is gone (clean-up), then the CAD files of a
    ''' folder, then all the rest.
    ''' </summary>
    <Fact>
    Public Sub RemoveDocumentsCleansUpSelectsAFolderAndRemovesAll()
        CreateDatabase(Fx.ServerName)
        Configure(Setting(ConfigItem.WatchFolder, Root))
        Directory.CreateDirectory(Path.Combine(Root, "sub"))
        For Each p As String In {Path.Combine(Root, "a.par"), Path.Combine(Root, "sub", "c.par"), Path.Combine(Root, "weg.par")}
            If Not p.EndsWith("weg.par") Then File.WriteAllText(p, "")
            Dim d As DLM = Db()
            d.SQLParam(DLM.Tables(DLM.ATab.SolidEdgeDocuments), DLM.DFN(DLM.FieldIDs.DokID), Guid.NewGuid)
            d.SQLParam(DLM.Tables(DLM.ATab.SolidEdgeDocuments), DLM.DFN(DLM.ACol.PathAndFilename), p)
            d.SQLParam(DLM.Tables(DLM.ATab.SolidEdgeDocuments), DLM.DFN(DLM.ACol.Checksum), DLM.Checksum(p))
            d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(DLM.ATab.SolidEdgeDocuments)), 1)
        Next
        File.WriteAllText(Path.Combine(Root, "notiz.txt"), "x")
        Dim left As New List(Of Integer), selected As String = Nothing
        Dim count As Action = Sub() left.Add(CInt(Db.SQLExecute("SELECT count(*) FROM " & DLM.Tables(DLM.ATab.SolidEdgeDocuments).Name, 2)))
        Dim main = StartMain()
        Dim shown = Answering(Sub() Member(main, "btnRemoveFromDB").PerformClick(),
                              Sub(w)
                                  Member(w, "rbPurifyDB").PerformClick()
                                  Member(w, "ButtonNext").PerformClick()
                                  count()
                                  Member(w, "ButtonPrevious").PerformClick()
                                  Member(w, "MI_SelectFolder").PerformClick()
                                  selected = Member(w, "LabelSelectedFilesCount").Text
                                  Member(w, "ButtonNext").PerformClick()
                                  count()
                                  Member(w, "ButtonPrevious").PerformClick()
                                  Member(w, "rbCleanDB").PerformClick()
                                  count()
                                  Member(w, "ButtonCancel").PerformClick()
                              End Sub, Press("Yes"), Press("OK"), Press("Yes"), Press("Yes"), Press("OK"))
        main.Close()
        Assert.Equal("1", selected)
        Assert.Equal({2, 1, 0}, left)
        Assert.Equal("Alle Dokumente aus der Datenbank entfernen: 1 Dateien erfolgreich entfernt", shown.Last)
    End Sub

    ''' <summary>
    ''' Sheet formats are read from an Excel file and title-block properties written to one
    ''' through OleDb; without the Windows provider each ends in the program's own error message,
    ''' and the sheet formats, title-block properties and categories stay as they were. The
    ''' category import (its menu's "Bauteile") shows its one error, no second one of closing the
    ''' reader.
    ''' </summary>
    <Fact>
    Public Sub ExcelImportAndExportEndInTheirErrorMessages()
        CreateDatabase(Fx.ServerName)
        Dim d As DLM = Db()
        d.SQLParam(DLM.Tables(11), "Template", "A4.dft")
        d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(11)), 1)
        For Each table As Integer In {9, 12}
            d.SQLParam(DLM.Tables(table), If(table = 9, "Bezeichnung", "Name"), "Welle")
            d.SQLExecute(d.CreateInsertCommandText(DLM.Tables(table)), 1)
        Next
        File.WriteAllText(Path.Combine(Root, "Blattformat.xls"), "")
        Dim main = StartMain()
        Dim import = Answering(Sub() Member(main, "btnBlattformate").PerformClick(), Press("Open", Path.Combine(Root, "Blattformat.xls")), Press("OK"))
        Dim properties = Answering(Sub() Member(main, "btnEigenschaften").PerformClick(), Press("Open", Path.Combine(Root, "Blattformat.xls")), Press("OK"))
        Dim export = Answering(Sub() Member(main, "btnEigenschaftenExport").PerformClick(), Press("Save", Path.Combine(Root, "Properties.xls")), Press("OK"))
        File.WriteAllText(Path.Combine(Root, "Kategorien_Bauteile.xls"), "")
        ' what the menu item "Bauteile" of "Kategorisierung einlesen..." calls (Mono's pop-up menu waits for a click)
        Dim categories = Answering(Sub() [Call](main, "einlesenKategorisierung", KatType.KatTypeBauteil), Press("Open", Path.Combine(Root, "Kategorien_Bauteile.xls")), Press("Yes"), Press("OK"))
        main.Close()
        Assert.Equal("Fehler: Die Blattformate können nicht eingelesen werden.", import(1))
        Assert.EndsWith("Die Eigenschaften Vorlagen können nicht eingelesen werden.", properties(1))
        Assert.Equal({1, 1, 1}, {11, 12, 9}.Select(Function(t) CInt(Db.SQLExecute("SELECT count(*) FROM " & DLM.Tables(t).Name, 2))))
        Assert.Equal("Fehler: Unerwarteter Ausnahemfehler beim Schreiben der Eigenschaften.", export(1))
        Assert.Single(categories.Where(Function(x) x.StartsWith("Fehler: ")))
        Assert.StartsWith("Fehler: ", categories.Last)
    End Sub

    ''' <summary>
    ''' "Lizenzdatei einlesen" reads the chosen file, a licence in Licence's form whose
    ''' signature does not verify (no key exists here), so nothing is stored, and "Lizenzprüfung"
    ''' reports no valid licence.
    ''' </summary>
    <Fact>
    Public Sub LicenceFileIsReadButRefused()
        CreateDatabase(Fx.ServerName)
        Configure()
        Dim licence As String = Path.Combine(Root, "FFlic.xml")
        File.WriteAllText(licence, "<Licence><Customer>Test</Customer><Kind>Full</Kind><Users>5</Users><Signature>" & Convert.ToBase64String(New Byte(255) {}) & "</Signature></Licence>")
        Dim main = StartMain()
        Answering(Sub() Member(main, "btnLizenzEinlesen").PerformClick(), Press("Open", licence))
        Dim check = Answering(Sub() Member(main, "btnLizenzPruefen").PerformClick(), Press("OK"))
        main.Close()
        Dim cfg As New ConfigClass
        cfg.Load("")
        Assert.Equal("", cfg.AsString(ConfigItem.Lizenzkennung, ""))
        Assert.Equal("", cfg.AsString(ConfigItem.LizenzPfad, ""))
        Assert.Equal({"Lizenz prüfen: Keine gültige Lizenz"}, check)
    End Sub

    ''' <summary>
    ''' The mandatory fields window offers the documents' fields; a field chosen for some
    ''' document types is stored as one row per type.
    ''' </summary>
    <Fact>
    Public Sub MandatoryFieldIsStoredPerDocumentType()
        CreateDatabase(Fx.ServerName)
        Configure()
        Dim main = StartMain()
        Answering(Sub() Member(main, "btnPflichtfelderDefinieren").PerformClick(),
                  Sub(w)
                      Dim mover As Object = Member(w, "lbm")
                      Dim offered As ListBox = CType(Member(mover, "lstHidden"), ListBox)
                      offered.SelectedIndex = offered.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.ToString = "ArtikelNr")
                      Member(mover, "btnShow").PerformClick()
                      Member(w, "cbDft").Checked = False
                      Member(w, "btnOK").PerformClick()
                  End Sub)
        main.Close()
        Assert.Equal({"Pflichtfeld.asm", "Pflichtfeld.par", "Pflichtfeld.psm", "Pflichtfeld.pwd"}, Rows("SELECT Name FROM " & DLM.Tables(DLM.TableIdx.Mandatory).Name & " WHERE Bezeichnung = 'ArtikelNr' ORDER BY Name"))
    End Sub

End Class
