Imports System.IO
Imports Microsoft.Win32

Partial Public Module Configuration

    ''' <summary>
    ''' Translates the texts of the user interface. Every text has a number and a German text, which
    ''' is used when the language is German ("de" or "") or the language file lacks the number.
    ''' A language file is named after its language (EN.txt for "en") and lies beside the program
    ''' or in the common application data folder BraleVo\FastFinder; each line reads
    ''' "number=text". The language last chosen is kept in the registry.
    ''' </summary>
    Public Class TranslationClass
        Private _language As String = ""
        Private _texts As New Dictionary(Of Integer, String)

        Public Sub New()
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(RegPath)
                If k IsNot Nothing Then SetLanguage(CStr(k.GetValue("Sprache", "")))
            End Using
        End Sub

        Public Property Language As String
            Get
                Return _language
            End Get
            Set(value As String)
                SetLanguage(value)
                Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(RegPath)
                    k.SetValue("Sprache", _language)
                End Using
            End Set
        End Property

        Public Function Late(ID As Integer, DefaultText As String) As String
            Dim t As String = Nothing
            If _texts.TryGetValue(ID, t) Then Return t
            Return DefaultText
        End Function

        Private Sub SetLanguage(value As String)
            _language = If(value, "").Trim.ToLower
            _texts.Clear()
            If _language.Length = 0 OrElse _language = "de" Then Return
            Dim dirs As String() = {Path.GetDirectoryName(GetType(TranslationClass).Assembly.Location),
                Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BraleVo", "FastFinder")}
            For Each d As String In dirs
                If Not Directory.Exists(d) Then Continue For
                For Each f As String In Directory.GetFiles(d, "??.txt")
                    If Path.GetFileNameWithoutExtension(f).ToLower <> _language Then Continue For
                    For Each line As String In File.ReadAllLines(f)
                        Dim p As Integer = line.IndexOf("="c)
                        Dim id As Integer
                        If p > 0 AndAlso Integer.TryParse(line.Substring(0, p).Trim, id) Then _texts(id) = line.Substring(p + 1)
                    Next
                    Return
                Next
            Next
        End Sub
    End Class

End Module
