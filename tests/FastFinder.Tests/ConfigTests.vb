Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports Xunit

''' <summary>Settings per user in the database (ConfigClass) and the language files (TranslationClass).</summary>
<Collection("SqlServer")>
Public Class ConfigTests

    Public Sub New(f As SqlServerFixture)
        FFprepTests.CreateDatabase(f.ServerName)
    End Sub

    ''' <summary>
    ''' FFprep saves a user's language, his permissions and the watched folder of all users; a
    ''' program loading the settings for that user reads them, under the names its generation uses;
    ''' another user gets the value of all users or the default; the language file translates.
    ''' </summary>
    <Fact>
    Public Sub SavedSettingsLoadPerUserWithFallbackAndTranslate()
        Dim prep As New ConfigClass
        prep.Load("")
        prep.AsString(ConfigItem.Sprache, "anna") = "xx"
        prep.AsObject(ConfigItem.AnwenderPermissions, "anna") = New AnwenderPermissions With {.MayKat = True}
        prep.AsString(ConfigItem.WatchFolder, "") = "C:\cad;\\srv\cad"
        prep.Save(New DLM(SQLServerNameOfRegistry))

        Dim cfg As New ConfigClass
        cfg.Load("anna")
        Assert.Equal("xx", cfg.AsString(ConfigItem.Language))
        Assert.True(CType(cfg.AsObject(ConfigItem.AnwenderPermissions), AnwenderPermissions).MayKat)
        Assert.Equal("", cfg.AsString(ConfigItem.GUI_SPRACHE, "bob"))
        Assert.Equal("C:\cad;\\srv\cad", cfg.AsString(ConfigItem.FastFinderWatchFolder, "bob"))
        Assert.False(CType(cfg.AsObject(ConfigItem.AnwenderPermissions, "bob"), AnwenderPermissions).MayKat)

        Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(TranslationClass).Assembly.Location), "XX.txt")
        IO.File.WriteAllLines(file, {"410=Server name"})
        Try
            cfg.Trans.Language = cfg.AsString(ConfigItem.Language)
            Assert.Equal("Server name", cfg.Trans.Late(410, "Servername"))
            Assert.Equal("Erstellen", cfg.Trans.Late(417, "Erstellen"))
        Finally
            cfg.Trans.Language = ""
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>An entry unset and saved is gone from the database: the value of all users applies again.</summary>
    <Fact>
    Public Sub UnsetEntryIsRemovedOnSave()
        Dim dlm As New DLM(SQLServerNameOfRegistry)
        Dim cfg As New ConfigClass
        cfg.Load("carl")
        cfg.AsInteger(ConfigItem.RevisionsShowUnseeable, "") = 2
        cfg.AsInteger(ConfigItem.RevFormat) = 1
        cfg.Save(dlm)
        cfg.Unset(ConfigItem.RevisionsShowUnseeable, Nothing)
        cfg.Save(dlm)

        Dim again As New ConfigClass
        again.Load(dlm)
        Assert.False(again.IsSet(ConfigItem.OlderRevDisplay, "carl"))
        Assert.Equal(2, again.AsInteger(ConfigItem.OlderRevDisplay, "carl"))
    End Sub

End Class
