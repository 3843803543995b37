' Fills a text template once for each data row and writes the result to a file, which can then be
' opened. The caller sets TemplateFileName, which lets the user pick a .tpl file, and sets Rows.
' Execute then runs GetTemplate to split the template into optional parameter lines, head, body
' and foot, and to collect the body's placeholder keys. It asks for an output file when needed and
' writes the head, one filled body per row, then the foot, in the encoding GetFileEncoding detects
' in the template.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons
Imports System.IO

Public Class Export

    ''' <summary>
    ''' Execute replaces this with the encoding detected from the template's byte order mark before
    ''' writing, so the output uses the template's encoding.
    ''' </summary>
    Private usedEncoding As System.Text.Encoding = System.Text.Encoding.ASCII

    ''' <summary>
    ''' Placeholder names found between '&lt;' and '&gt;' in the body, kept exactly as written. The
    ''' same key can appear twice, which does no harm because the first Replace already replaces
    ''' every occurrence.
    ''' </summary>
    Private keys As List(Of String)
    Private out As String
    Private head As String
    Private body As String
    Private foot As String
    ''' <summary>
    ''' Set from Execute's argument first, so an exe= template parameter read later overrides it.
    ''' </summary>
    Private exe As Boolean
    ''' <summary>
    ''' When True the user always gets the output file dialog. GetTemplate resets it to True before
    ''' reading parameters.
    ''' </summary>
    Private ask As Boolean
    Private openWithApp As String
    ''' <summary>
    ''' Set when reading or parsing the template threw, so that Execute stops before writing
    ''' anything.
    ''' </summary>
    Private templateFailed As Boolean

    Private _templateFileName As String
    Public Property TemplateFileName() As String
        Get
            Return _templateFileName
        End Get
        Set(ByVal value As String)

            ' Appending a pattern and taking the directory leaves just the configured folder, e.g.
            ' "C:\Tpl" → "C:\Tpl\*.tpl" → "C:\Tpl". Environment variables in it are then expanded.
            Dim dirName As String = Main.Config.AsString(ConfigItem.cExportTemplatePath) & "\*.tpl"
            dirName = Environment.ExpandEnvironmentVariables(System.IO.Path.GetDirectoryName(dirName))

            Dim fileListe As New List(Of String)
            ' Maps each base name shown in the list back to its full path for the lookup after the
            ' selection.
            Dim tplFileNames As New Dictionary(Of String, String)
            If Directory.Exists(dirName) Then
                For Each curFile As String In Directory.GetFiles(dirName, "*.tpl")
                    fileListe.Add(System.IO.Path.GetFileNameWithoutExtension(curFile))
                    tplFileNames.Add(System.IO.Path.GetFileNameWithoutExtension(curFile), curFile)
                Next

                ' The current value's base name is preselected. A Nothing result, like a missing
                ' folder, falls through to the file dialog below.
                _templateFileName = InputBox.AuswahlListe(Main.trans, Main.Config.AsString(ConfigItem.cExportTemplatePath), True, fileListe, ComboBoxStyle.DropDownList, Main.trans.Late(1142, "Exportvorlage auswählen"), System.IO.Path.GetFileNameWithoutExtension(value))
            Else
                _templateFileName = Nothing
            End If

            If _templateFileName Is Nothing Then
                ' When a chosen file exists, its folder becomes the configured template path, so
                ' the list offers it next time.
                _templateFileName = InputBox.InputFileName(Main.trans, Main.Config.AsString(ConfigItem.cExportTemplatePath), True, Main.trans.Late(1142, "Exportvorlage auswählen"), Main.Config.AsString(ConfigItem.cExportTemplatePath) & "\*.tpl")
                If _templateFileName Is Nothing OrElse Not System.IO.File.Exists(_templateFileName) Then
                    Exit Property
                Else
                    Main.Config.AsString(ConfigItem.cExportTemplatePath) = System.IO.Path.GetDirectoryName(_templateFileName)
                End If
            Else
                ' The list returns a base name, so it is turned back into the full path here.
                _templateFileName = tplFileNames(_templateFileName)
            End If

        End Set
    End Property

    Private _outputFileName As String
    Public WriteOnly Property OutputFileName() As String
        Set(ByVal value As String)
            _outputFileName = value
        End Set
    End Property

    Private _rows As List(Of System.Data.DataRow)
    Public WriteOnly Property Rows() As List(Of System.Data.DataRow)
        Set(ByVal value As List(Of System.Data.DataRow))
            _rows = value
        End Set
    End Property

    ''' <summary>
    ''' Only the first bytes are checked. The first matching mark wins, and a file without one is
    ''' treated as UTF-8 without a mark.
    ''' </summary>
    Private Function GetFileEncoding(ByVal srcFile As String) As System.Text.Encoding
        ' *** Detect byte order mark if any - otherwise assume UTF-8 without a mark
        Dim enc As System.Text.Encoding = New System.Text.UTF8Encoding(False)

        Try
            Dim fs As New System.IO.FileStream(srcFile, System.IO.FileMode.Open)
            ' Five bytes are read into a six-byte buffer. A shorter file leaves the rest zero, so
            ' an empty file matches no mark and stays UTF-8.
            Dim bom As Byte() = New Byte(5) {}
            Try
                fs.Read(bom, 0, 5)

                If bom(0) = &HEF And bom(1) = &HBB And bom(2) = &HBF Then
                    enc = System.Text.Encoding.UTF8
                ElseIf bom(0) = &HFE And bom(1) = &HFF Then
                    enc = System.Text.Encoding.BigEndianUnicode
                ElseIf bom(0) = 0 And bom(1) = 0 And bom(2) = &HFE And bom(3) = &HFF Then
                    enc = New System.Text.UTF32Encoding(True, True)
                ElseIf bom(0) = &H2B And bom(1) = &H2F And bom(2) = &H76 Then
                    enc = System.Text.Encoding.UTF7
                ElseIf bom(0) = &HFF And bom(1) = &HFE Then
                    ' Code page 1200 is UTF-16 little-endian.
                    enc = System.Text.Encoding.GetEncoding(1200)
                End If

            Catch ex As Exception

            Finally
                fs.Close()
            End Try
        Catch ex As Exception
            ' If the file can't be opened, the error is logged and the UTF-8 default is returned.
            ' Read errors inside are ignored.
            Configuration.Err("GetFileEncoding " & srcFile & ex.Message)
        End Try

        Return enc

    End Function

    ''' <summary>
    ''' Sections end at lines starting with "&lt;-head&gt;", "&lt;-body&gt;" and "&lt;-foot&gt;" in
    ''' any case. If the first "&lt;-" line is not "&lt;-head&gt;", the lines before it are
    ''' name=value parameters and the head follows up to "&lt;-head&gt;".
    ''' </summary>
    Private Sub GetTemplate()
        templateFailed = False
        Dim firstRow As DataRow
        ' The first row is needed to test keys against its columns. With no rows nothing is read
        ' and earlier sections stay as they were.
        If _rows.Count > 0 Then
            firstRow = _rows(0)
        Else
            Exit Sub
        End If

        keys = New List(Of String)
        head = ""
        body = ""
        foot = ""

        ask = True

        out = ""

        Dim sr As StreamReader = Nothing
        Try
            Dim curLine As String = ""
            sr = New StreamReader(_templateFileName, True)
            Dim EndOfHead As Boolean

            Do ' Head vorformatieren
                curLine = sr.ReadLine
                ' If the template ends before the marker, ReadLine returns Nothing and this call
                ' throws, so the catch below sets templateFailed.
                curLine = Environment.ExpandEnvironmentVariables(curLine)
                EndOfHead = curLine.ToLower.StartsWith("<-")
                If Not EndOfHead Then
                    head &= curLine & vbCrLf
                End If
            Loop Until EndOfHead

            ' Example: "out=report.csv" and "ask=no" give _outputFileName "report.csv" and ask
            ' False. Names match by prefix, and only the text between the first and second "=" is
            ' used. A line without "=" throws and fails the whole template.
            If Not curLine.ToLower.StartsWith("<-head>") Then
                For Each paraLine As String In head.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                    Dim para() As String = paraLine.Split("="c)
                    If para(0).ToLower.StartsWith("out") Then
                        _outputFileName = para(1)
                    ElseIf para(0).ToLower.StartsWith("ask") Then
                        ask = Not para(1).ToLower.StartsWith("n")
                    ElseIf para(0).ToLower.StartsWith("exe") Then
                        exe = Not para(1).ToLower.StartsWith("n")
                    ElseIf para(0).ToLower.StartsWith("openwith") Then
                        openWithApp = para(1)
                    End If
                Next

                head = ""

                Do
                    curLine = sr.ReadLine
                    curLine = Environment.ExpandEnvironmentVariables(curLine)
                    EndOfHead = curLine.ToLower.StartsWith("<-head>")
                    If Not EndOfHead Then
                        head &= curLine & vbCrLf
                    End If
                    usedEncoding = sr.CurrentEncoding
                Loop Until EndOfHead
            End If

            Dim EndOfBody As Boolean
            Do
                curLine = sr.ReadLine
                curLine = Environment.ExpandEnvironmentVariables(curLine)

                EndOfBody = curLine.ToLower.StartsWith("<-body>")
                If Not EndOfBody Then
                    body &= curLine & vbCrLf
                    ' Splitting on '<' puts each placeholder at the start of a piece: "<Size> of
                    ' <name>" gives "", "Size> of ", "name>", so the keys are Size and name.
                    For Each key As String In curLine.Split("<"c)
                        Dim p As Integer = key.IndexOf(">"c)
                        If p > -1 Then
                            Dim bKey As String = key.Substring(0, p)
                            Try
                                If bKey.ToLower.Equals("path") Or bKey.ToLower.Equals("name") Then
                                    keys.Add(bKey)
                                Else
                                    ' Only the column access matters. An unknown column throws,
                                    ' the key is skipped, and its placeholder stays in the output
                                    ' literally.
                                    Dim t As String = firstRow(bKey).ToString
                                    keys.Add(bKey)
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If

            Loop Until sr.EndOfStream Or EndOfBody

            ' The foot is read only if the body stopped at its marker. Foot lines are not expanded
            ' for environment variables.
            If Not sr.EndOfStream Then
                Dim EndOfFoot As Boolean
                Do
                    curLine = sr.ReadLine
                    EndOfFoot = curLine.ToLower.StartsWith("<-foot>")
                    If Not EndOfFoot Then
                        foot &= curLine & vbCrLf
                    End If
                Loop Until sr.EndOfStream Or EndOfFoot
            End If

            sr.Close()

        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            templateFailed = True
            Configuration.Err("GetTemplate " & _templateFileName & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Needs TemplateFileName and Rows set beforehand.
    ''' </summary>
    Public Sub Execute(Optional ByVal withOpen As Boolean = False)
        exe = withOpen
        openWithApp = ""
        If _templateFileName Is Nothing Then Exit Sub

        GetTemplate()
        If templateFailed Then Exit Sub

        ' This replaces the encoding the reader reported, so a template without a mark is written
        ' as UTF-8 without a mark.
        usedEncoding = GetFileEncoding(_templateFileName)

        Dim tempString As String
        ' A dialog is needed when no name is known, ask is on, or the name is only an extension
        ' like ".csv". The suggestion is then the template's name when asking, "*.csv" for an
        ' extension, or else the last configured output path.
        If _outputFileName Is Nothing OrElse ask OrElse _outputFileName.StartsWith(".") Then
            tempString = Main.Config.AsString(ConfigItem.cExportOutputPath)
            If ask Then
                tempString = _outputFileName
            ElseIf _outputFileName IsNot Nothing AndAlso _outputFileName.StartsWith(".") Then
                tempString = "*" & _outputFileName
            End If

            ' An answer that still starts with "*" is rejected and the dialog repeats. Cancel ends
            ' Execute before anything is written.
            Do
                _outputFileName = InputBox.InputFileName(Main.trans, "", True, "Ausgabedatei auswählen", tempString)
                If _outputFileName Is Nothing Then Exit Sub
            Loop Until Not _outputFileName.StartsWith("*")

            ' The full chosen file name is stored, so it becomes the next suggestion.
            Main.Config.AsString(ConfigItem.cExportOutputPath) = _outputFileName
        End If


        Dim sw As New System.IO.StreamWriter(_outputFileName, False, usedEncoding)
        sw.Write(head)
        For Each curRow As DataRow In _rows
            Dim curLine As String = body
            For Each key As String In keys
                Try
                    ' "C:\x\a.txt" in PathAndName and "a.txt" in Dateiname give "C:\x" for <path>
                    ' and "a" for <name>. Replace is case-sensitive, so the key is used exactly as
                    ' written in the body.
                    If key.ToLower.Equals("path") Then
                        curLine = curLine.Replace("<" & key & ">", System.IO.Path.GetDirectoryName(curRow("PathAndName").ToString))
                    ElseIf key.ToLower.Equals("name") Then
                        curLine = curLine.Replace("<" & key & ">", System.IO.Path.GetFileNameWithoutExtension(curRow("Dateiname").ToString))
                    Else
                        curLine = curLine.Replace("<" & key & ">", curRow(key).ToString)
                    End If
                Catch ex As Exception

                End Try
            Next key
            sw.Write(curLine)
        Next curRow
        sw.Write(foot)
        sw.Close()

        ' Without an openwith= parameter the shell opens the file with its associated program.
        ' Otherwise the quoted program path is passed to OpenWith.
        If exe And openWithApp.Length = 0 Then
            System.Diagnostics.Process.Start("""" & _outputFileName & """")
        ElseIf exe Then
            Dim l As New List(Of String)
            l.Add(_outputFileName)

            Configuration.OpenWith("""" & openWithApp & """", "", l)
        End If

    End Sub

End Class
