''' <summary>
''' Builds the list of entries for a file's context menu, keyed by display text and valued with a
''' command name. Fixed commands come first, then the verbs found in the registry for the
''' extension's file type, then the verbs registered for all files. Separators are stored with the
''' value "-" and numbered keys, and a run of separators collapses to one. If the extension passed
''' to the constructor is empty, it equals the initial lastExtension, so the dictionary stays empty.
''' </summary>
Public Class Context
    Inherits Dictionary(Of String, String)
    Private lastExtension$ = ""
    Private lastValue$ = ""
    ''' <summary>
    ''' Running counter that gives each separator its own key ("1", "2", …), because separators
    ''' would otherwise collide on a shared key.
    ''' </summary>
    Private SeparatorCount% = 1

    Public Sub New(ByVal Extension$)
        getContext(Extension)
    End Sub

    Public ReadOnly Property isForExtension$()
        Get
            Return lastExtension
        End Get
    End Property

    Private Sub getContext(ByVal ext$)
        ' Rebuilds only when the extension differs from the last one handled, so a repeat call
        ' with the same extension adds nothing.
        If Not lastExtension.Equals(ext) Then
            lastExtension = ext
            DictionaryAdd(trans.late(296, "Anwahl im Explorer"), "FFEXPLORER")
            If Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.ViewerButtons, Nothing) = 3 Then
                If FastFinderCommons.Configuration.isSEExtension(ext) Then
                    DictionaryAdd("", "-")
                    DictionaryAdd("Dokumentnummer/Revision aus Dateinamen", "FFK1")
                    DictionaryAdd("Umbenennen benutzerdefinierte Eigenschaft", "FFK2")
                    DictionaryAdd("Löschen benutzerdefinierte Eigenschaft", "FFK3")
                    DictionaryAdd("Verzeichnisanpassung zus. Dokumente", "FFK4")
                End If
            Else
                If Not FastFinderCommons.Configuration.isSEExtension(ext) Then
                    DictionaryAdd("", "-")
                    DictionaryAdd(trans.late(39, "Kopieren"), "FFCOPY")
                End If
            End If
            DictionaryAdd("", "-")
            ' The extension key's default value names its file type, and the shell subkeys of that
            ' type are the verbs. A verb key with no default value is listed under its own key
            ' name.
            Dim BaseKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext)
            If Not BaseKey Is Nothing Then
                Dim KeyName$ = CStr(BaseKey.GetValue(""))
                Dim BaseKeyShell = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(KeyName + "\\shell")
                If Not BaseKeyShell Is Nothing Then
                    For Each KeyName In BaseKeyShell.GetSubKeyNames
                        Dim mk = BaseKeyShell.OpenSubKey(KeyName)
                        Dim KeyText = CStr(mk.GetValue(""))
                        If KeyText Is Nothing Then KeyText = KeyName
                        DictionaryAdd(KeyText, KeyName)
                        mk.Close()
                    Next
                    BaseKeyShell.Close()
                End If
                BaseKey.Close()
            End If
            ' If the extension had no registry verbs, this separator directly follows the one
            ' above and is dropped by DictionaryAdd.
            DictionaryAdd("", "-")
            BaseKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("*\\shell")
            If Not BaseKey Is Nothing Then
                For Each KeyName In BaseKey.GetSubKeyNames
                    Dim mk = BaseKey.OpenSubKey(KeyName)
                    If Not mk Is Nothing Then
                        Dim KeyText = CStr(mk.GetValue(""))
                        If KeyText Is Nothing Then KeyText = KeyName
                        DictionaryAdd(KeyText, KeyName)
                        mk.Close()
                    End If
                Next
                BaseKey.Close()
            End If
        End If
    End Sub


    Private Sub DictionaryAdd(ByVal key$, ByVal value$)
        Try
            ' A duplicate key makes Add throw; the exception is swallowed, so the first entry with
            ' that text stays. In that case lastValue is not updated either.
            If value.Equals("-") Then
                If Not lastValue.Equals("-") Then
                    Me.Add(SeparatorCount.ToString, value)
                    SeparatorCount += 1
                End If
            Else
                Me.Add(key, value)
            End If
            lastValue = value
        Catch ex As Exception
        End Try
    End Sub

End Class
