' Lets the user choose the next revision label and the matching file name for an existing
' document. Daten must be assigned before the form loads. That setter stores the original name and
' revision in the Tags of the two text boxes, chooses the revision delimiter and loads the known
' revisions that GenerateRevision must avoid. On load and on each Next click, a candidate revision
' is derived from the trailing letters or from the number. Every change to the revision text
' rebuilds the file name, either by splicing the revision into the original name or, in assistant
' mode, through the file name assistant or generator.
Option Compare Text
Option Strict Off
Option Explicit On
Imports FastFinderCommons.DLM
Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration

Partial Friend Class NewRevisionForm
    Inherits CopyFilenameForm
    ''' <summary>
    ''' Known revisions for this document number and extension. GenerateRevision walks the second
    ''' dimension and compares only the entry at first index 0.
    ''' </summary>
    Private aAllRevisions(,) As String
    ''' <summary>
    ''' Text placed between the base name and the revision when GenFilename appends a revision.
    ''' </summary>
    Private SERevDelim As String
    Private DokuBez As String
    Private _Daten As FFDocument
    Friend Overrides WriteOnly Property Daten() As FFDocument
        Set(ByVal value As FFDocument)
            _Daten = value
            Dim TheFN As Configuration.MyFileClass = value.FileName
            MyPathAndName = TheFN.RealName
            OriginalFolder = TheFN.Path

            'the revision delimiter
            SERevDelim = DB.Config.AsString(ConfigItem.ErsetzePunkt)
            ' An empty configured delimiter falls back to a global parameter of the open
            ' application. An empty result or any failure there gives "-".
            If SERevDelim.Length = 0 Then
                Try
                    Dim tmp As Object = Nothing
                    value.SEDocument.Application.GetGlobalParameter(CType(33, SolidEdgeFramework.ApplicationGlobalConstants), tmp)
                    If (Not tmp Is Nothing) And (CStr(tmp).Length > 0) Then SERevDelim = CStr(tmp) Else SERevDelim = "-"
                Catch
                    SERevDelim = "-"
                End Try
            End If

            'alten Dateinamen abholen
            tbRevision.Tag = value.RevBez
            ' The Tags keep the original revision and file name for the whole dialog, while the
            ' Text properties hold the edited values. The captions and GenFilename read the
            ' originals from the Tags.
            TbFilename.Tag = TheFN.RealName
            DokuBez = value(DLM.FieldIDs.ArtikelNr).asString
            Dim Ext As String = TheFN.Extension
            ' Loaded here because NewRevisionForm_Load calls GenerateRevision, which indexes this
            ' array.
            aAllRevisions = DB.GetAllRevisionsFromDB(DokuBez, Ext)

            tbRevText.Text = ""

        End Set
    End Property

    Private Sub NewRevisionForm_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = DB.trans.Late(930, "Neue Revision erstellen")
        Me.LabelSearch.Text = DB.trans.Late(61, "für") & " " & DokuBez
        Me.btnGenFileName.Text = DB.trans.Late(936, "Erzeugen")
        Me.LabelFilename.Text = String.Format(DB.trans.Late(935, "Dateiname: (Original-Dateiname = {0})"), System.IO.Path.GetFileName(CStr(TbFilename.Tag)))
        Me.btnNextRevision.Text = DB.trans.Late(939, "Nächste")
        Me.lbRevision.Text = String.Format(DB.trans.Late(934, "Revision: (Original-Revision {0})"), tbRevision.Tag)

        Me.lvRevText.Text = DB.trans.Late(938, "Beschreibung der Änderungen:")


        ' The proposal starts from the original revision. Assigning tbRevision.Text raises
        ' TextChanged, which rebuilds the file name through UpdateGeneratedFilename.
        Dim wantedRevision As String = GenerateRevision(CStr(tbRevision.Tag))
        If wantedRevision Is Nothing Then
            tbRevision.Text = DB.Config.AsString(ConfigItem.NeueRevLeer)
        Else
            tbRevision.Text = wantedRevision
        End If
        ' In assistant mode UpdateGeneratedFilename does nothing, so the file name is filled here
        ' without showing the assistant dialog.
        If DB.Config.AsBoolean(ConfigItem.AssiVerwendung) Then FileNameFromAssistent(False)
    End Sub

    ''' <summary>
    ''' The edited revision, not the original one kept in tbRevision.Tag.
    ''' </summary>
    Public ReadOnly Property Revision() As String
        Get
            Return tbRevision.Text
        End Get
    End Property

    Public ReadOnly Property RevText() As String
        Get
            Return tbRevText.Text
        End Get
    End Property


    ''' <summary>
    ''' Steps the label forward until it matches no known revision. A clash becomes the new starting
    ''' point. For example, from "B" with "C" and "D" already stored, the result is "E". Nothing
    ''' from GenerateRevisionSimple is passed straight through.
    ''' </summary>
    Private Function GenerateRevision(ByVal OrigRevBez As String) As String
        Dim tmpOrigRevBez As String = OrigRevBez
        Dim loopCounter As Integer = 1000
        Dim isUnique As Boolean = True
        Dim Generated As String = ""
        Do
            Generated = GenerateRevisionSimple(tmpOrigRevBez)
            If Generated Is Nothing Then Return Generated
            isUnique = True
            ' Under Option Compare Text this string comparison ignores case, so "c" counts as
            ' taken when "C" is stored.
            For i As Integer = 0 To aAllRevisions.GetUpperBound(1)
                If Generated = aAllRevisions(0, i) Then
                    tmpOrigRevBez = Generated
                    isUnique = False
                    Exit For
                End If
            Next i
            loopCounter -= 1
        Loop Until isUnique Or loopCounter = 0
        Return Generated
    End Function

    ''' <summary>
    ''' An empty label gives the configured start revision. A whole number is incremented, and
    ''' anything else is treated as letters counted up from the right. Nothing means no next label
    ''' can be derived.
    ''' </summary>
    Private Function GenerateRevisionSimple(ByVal OrigRevBez As String) As String
        If OrigRevBez Is Nothing OrElse OrigRevBez.Length = 0 Then
            Return DB.Config.AsString(ConfigItem.NeueRevLeer)
        Else
            'check if wie have an integer
            Dim number As Integer
            ' The incremented number keeps at least the original width through a zero format: "07"
            ' gives "08", and "9" gives "10".
            If Integer.TryParse(OrigRevBez, number) Then
                number += 1
                Dim NumString As String = ""
                For i As Integer = 0 To OrigRevBez.Length - 1
                    NumString += "0"
                Next i
                Return Format(number, NumString)
            Else
                ' letzten Buchstaben als Zahl auffassen und eins hochzählen
                Try
                    Dim strNew As String = OrigRevBez
                    ' Walks from the last character. "z" or "Z" wraps to "a" or "A" and carries
                    ' one position left, so "AZ" becomes "BA". A blank or "_" becomes the first
                    ' letter and stops the carry. Any other character gives Nothing.
                    For i As Integer = OrigRevBez.Length - 1 To 0 Step -1
                        Select Case OrigRevBez.Chars(i)
                            Case "a"c To "z"c, " "c
                                Select Case OrigRevBez.Chars(i)
                                    Case "z"c
                                        strNew = ReplaceCharAt(strNew, i, "a"c)
                                    Case " "c
                                        Return ReplaceCharAt(strNew, i, "a"c)
                                    Case Else
                                        Return ReplaceCharAt(strNew, i, Chr(Asc(OrigRevBez.Chars(i)) + 1))
                                End Select
                            Case "A"c To "Z"c, "_"c
                                Select Case OrigRevBez.Chars(i)
                                    Case "Z"c
                                        strNew = ReplaceCharAt(strNew, i, "A"c)
                                    Case "_"c
                                        Return ReplaceCharAt(strNew, i, "A"c)
                                    Case Else
                                        Return ReplaceCharAt(strNew, i, Chr(Asc(OrigRevBez.Chars(i)) + 1))
                                End Select
                            Case Else
                                Return Nothing
                        End Select
                    Next i
                    ' Reached only when every character wrapped, for example "ZZ", so no longer
                    ' label is produced.
                    Return Nothing
                Catch
                    Return Nothing
                End Try
            End If
        End If
    End Function

    ''' <summary>
    ''' P must be a valid index into S, otherwise Substring throws. For example, ("ABC", 1, "x"c)
    ''' gives "AxC".
    ''' </summary>
    Friend Function ReplaceCharAt(ByVal S As String, ByVal P As Integer, ByVal C As Char) As String
        Return S.Substring(0, P) + CStr(C) + S.Substring(P + 1)
    End Function


    ''' <summary>
    ''' Has an effect only outside assistant mode. Interactive decides whether a failure is reported
    ''' to the user.
    ''' </summary>
    Friend Sub UpdateGeneratedFilename(ByVal Interactive As Boolean)
        If Not DB.Config.AsBoolean(ConfigItem.AssiVerwendung) Then
            Dim generatedFilename As String = GenFilename(CStr(TbFilename.Tag), CStr(tbRevision.Tag))
            If generatedFilename Is Nothing Then
                If Interactive Then
                    MsgBox(DB.trans.Late(933, "Der Dateiname kann nicht automatisch generiert werden."), MsgBoxStyle.Exclamation, DB.trans.Late(932, "Automatische Revision nicht möglich"))
                End If
            Else
                TbFilename.Text = generatedFilename
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the new name from the original file name, the original revision and the revision
    ''' currently typed. If there is no original revision, the new revision is appended after the
    ''' delimiter. If the base name ends with the original revision, it is replaced in place only
    ''' when the character before it passes the range and delimiter test. In every other case the
    ''' revision is appended. A missing file name gives Nothing.
    ''' </summary>
    Private Function GenFilename(ByVal OrigFilename As String, ByVal OrigRevBez As String) As String
        If OrigRevBez Is Nothing OrElse OrigRevBez.Length = 0 Then
            If Not OrigFilename Is Nothing Then
                Dim ext As String = System.IO.Path.GetExtension(OrigFilename)
                Dim basename As String = System.IO.Path.GetFileNameWithoutExtension(OrigFilename)
                Return basename & SERevDelim & tbRevision.Text & ext
            End If
        ElseIf (Not OrigRevBez Is Nothing) AndAlso (Not OrigFilename Is Nothing) AndAlso OrigRevBez.Length > 0 Then
            Dim ext As String = System.IO.Path.GetExtension(OrigFilename)
            Dim basename As String = System.IO.Path.GetFileNameWithoutExtension(OrigFilename)
            If basename.EndsWith(OrigRevBez) AndAlso basename.Length > OrigRevBez.Length Then
                'letztes Zeichen vor Rev kontrollieren
                Dim LastChar As Char = CChar(basename.Substring(basename.Length - OrigRevBez.Length - 1, 1))
                ' With delimiter "-", the name "Part-B.par", old revision "B" and new revision
                ' "C", the character before "B" equals the delimiter, so the result is
                ' "Part-C.par" rather than "Part-B-C.par".
                If LastChar < "0" Or LastChar > "z" Or LastChar = SERevDelim Then
                    Return basename.Substring(0, basename.Length - OrigRevBez.Length) + tbRevision.Text + ext
                Else
                    Return basename & SERevDelim & tbRevision.Text & ext
                End If
            Else
                Return basename & SERevDelim & tbRevision.Text & ext
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Sub btnNextRevision_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNextRevision.Click
        ' Uses the current text, not the original, so repeated clicks keep stepping forward.
        Dim newRevision As String = GenerateRevision(tbRevision.Text)
        If newRevision Is Nothing Then
            MsgBox(DB.trans.Late(931, "Die Revision kann nicht automatisch generiert werden."), MsgBoxStyle.Exclamation, DB.trans.Late(932, "Automatische Revision nicht möglich"))
        Else
            tbRevision.Text = newRevision
        End If
    End Sub

    Private Sub tbRevision_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbRevision.TextChanged
        ' Runs on every edit, including partial typing, so an impossible name can report a message
        ' for each change.
        UpdateGeneratedFilename(True)
    End Sub

    Private Sub btnGenFileName_Click(sender As System.Object, e As System.EventArgs) Handles btnGenFileName.Click
        If DB.Config.AsBoolean(ConfigItem.AssiVerwendung) Then
            FileNameFromAssistent(True)
        Else
            UpdateGeneratedFilename(True)
        End If
    End Sub
    Private Sub FileNameFromAssistent(ByVal withDialog As Boolean)
        Dim Ext As String
        If CStr(TbFilename.Tag).Length > 0 Then
            Ext = IO.Path.GetExtension(CStr(TbFilename.Tag))
        Else
            Ext = ""
        End If
        ' Collects the document's field values by field ID for the assistant or generator. If
        ' there is no document, only the extension is passed under the Filename ID.
        Dim Properties As New Dictionary(Of DLM.FieldIDs, String)
        For Each field As DLM.FieldSpec In DLM.Tables(0).Fields
            If Not _Daten Is Nothing Then
                Try
                    ' A field that cannot be read, or whose ID is already present, is skipped
                    ' silently.
                    Properties.Add(field.FieldID, _Daten(field.FieldID).asString)
                Catch ex As Exception

                End Try
            Else
                Properties.Add(DLM.FieldIDs.Filename, Ext)
                Exit For
            End If
        Next
        If withDialog Then
            Using Assi As New DateinamenAssistent(Properties, DB.Config, DB.GlobalDLM)
                If Assi.ShowDialog() = Windows.Forms.DialogResult.OK Then TbFilename.Text = Assi.FileName
            End Using
        Else
            If DB.Config.AsBoolean(ConfigItem.UseDateinameGen) Then
                Dim Gen As New GenerateFileName(DB.Config, DB.GlobalDLM)
                AddHandler Gen.GenerationError, AddressOf GenerateFileName_GenerationError
                Dim acConf As New DateinamenAssiConfigClass(DB.Config)
                ' Only for this configuration type are the visible, field-bound columns prefilled
                ' from the collected values.
                If acConf.TypeValue = 3 Then
                    For Each Col As DNColumnConfig In acConf.TheColumns
                        If Not Col Is Nothing Then
                            If Col.Visible Then
                                If Col.DBFieldID <> 0 Then
                                    Try
                                        ' A column whose field was not collected gets "%".
                                        Col.Value = Properties(Col.DBFieldID)
                                    Catch ex As Exception
                                        Col.Value = "%"
                                    End Try
                                End If
                            End If
                        End If
                    Next
                End If
                Gen.DateinamenAssiConfig = acConf
                Gen.Erweiterung = Ext
                Gen.Properties = Properties
                TbFilename.Text = Gen.GenerateAndGetFilename
            Else
                TbFilename.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by the generator for a failing field. It opens the metadata editor on this document
    ''' and then sets the form's DialogResult to Retry, which closes the form when it is shown
    ''' modally.
    ''' </summary>
    Private Sub GenerateFileName_GenerationError(ByVal item As FieldIDs)
        DB.MetaDaten.Document = _Daten
        DB.MetaDaten.Text = DB.trans.Late(684, "Metadaten bearbeiten")
        DB.MetaDaten.ShowDialog()
        MyBase.DialogResult = Windows.Forms.DialogResult.Retry
    End Sub
End Class
