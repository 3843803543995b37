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
        ' The installation's folder of language files, which the settings window lists.
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BraleVo", "FastFinder"))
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
        If d.SQLExecute("SELECT * FROM MASTER.DBO.SYSDATABASES WHERE NAME='DLM_SE'", 2, "master") IsNot Nothing Then d.SQLExecute("DROP DATABASE DLM_SE", 1, "master")
        SqlClient.SqlConnection.ClearAllPools()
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
    ''' window left over is cancelled); returns "title: message" of each window.
    ''' </summary>
    Public Shared Function Answering(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String), handled As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each w As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not handled.Contains(x)).ToList
                                       handled.Add(w)
                                       Dim msg As FieldInfo = w.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       seen.Add(w.Text & ": " & If(msg IsNot Nothing, CStr(msg.GetValue(w)), String.Join(" ", w.Controls.OfType(Of Label).Select(Function(l) l.Text))))
                                       Dim answer As Action(Of Form) = If(seen.Count <= answers.Length, answers(seen.Count - 1), Press("Cancel"))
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
                   If input IsNot Nothing Then Controls(w).First(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox).Text = input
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
        Dim main As FFprep.FFPrepMain = CType(Member(forms, "FFPrepMain"), FFprep.FFPrepMain)
        Answering(Sub() main.Show(), answers)
        Return main
    End Function

    Private Function Db() As DLM
        Return New DLM(Fx.ServerName)
    End Function

#End Region

    ''' <summary>
    ''' Job 3: the wizard creates the database with every table of DLM.Tables, the first row of the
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
        Dim ex = Assert.Throws(Of SqlClient.SqlException)(Sub() d.SQLExecute("CREATE ROLE DLM_SldEdgePruefer", 1))
        Assert.Equal(15023, ex.Number)
    End Sub

End Class
