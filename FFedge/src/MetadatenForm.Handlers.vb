' Copies the dialog's edited metadata back into _FFDocument when it closes with OK, and fills the
' input controls from the file name, from a model-to-draft selection dialog, or from the current
' user and time. The button handlers only change controls. OnClosed is the single point that
' writes to _FFDocument: each entry is keyed by a DLM.FieldIDs value and wrapped in an SEPropType
' together with that field's configured column. Two list views carry state between the handlers
' and OnClosed: lvZusDoku items hold a slot number in Tag and the full path in their second
' column, and LVBenDef items hold a CustomProperty in Tag. The BenDefChanged flag decides whether
' custom properties are written back. Option Compare Text makes the = and <> string comparisons
' and the Select Case name matches below case-insensitive.
Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports SolidEdgeFramework
Imports SolidEdgeDraft
Imports SolidEdgePart
Imports SolidEdgeAssembly

Imports FastFinderCommons
Imports CSUtils

Imports Microsoft.Win32

Partial Friend Class MetadatenForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the form has closed. Nothing is written back on Cancel, so the edits are dropped.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' Every field below follows the same pattern: the control's text is paired with
            ' DokColumnByFieldID for the same field ID, so the column setting travels with the
            ' value.
            _FFDocument(DLM.FieldIDs.DokuBez) = New FFDocument.SEPropType(DokuBez.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.DokuBez))

            _FFDocument(DLM.FieldIDs.ArtikelNr) = New FFDocument.SEPropType(ArtikelNr.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.ArtikelNr))

            ' String.Equals compares case, which Option Compare Text would ignore, so a change in
            ' letter case alone is stored too.
            If Not String.Equals(RevText.Text, _FFDocument.RevText) Or
                Not String.Equals(RevBez.Text, _FFDocument.RevBez) Then
                ' A revision change also stamps RevDat with the current time and records who made
                ' it. An unchanged revision leaves the date and author as they were.
                _FFDocument.RevBez = RevBez.Text
                _FFDocument.RevText = RevText.Text
                _FFDocument(DLM.FieldIDs.RevDat) = New FFDocument.SEPropType(Now, DB.Config.DokColumnByFieldID(DLM.FieldIDs.RevDat))

                ' The configured user name takes precedence, and an empty one falls back to the
                ' global user name. The Length call expects AsString to return a string rather
                ' than Nothing here.
                Dim Rev_von As String = DB.Config.AsString(Configuration.ConfigItem.UserName, Nothing)
                If Rev_von.Length = 0 Then
                    Rev_von = DB.GlobalDLM.UserName
                End If
                _FFDocument.RevisionVon = Rev_von

            End If

            Try

                ' Under Option Compare Text this <> ignores case, so a material changed only in
                ' letter case is not written, unlike the revision check above.
                If cbMaterial.Text <> _FFDocument.Material Then
                    ' From version 107 on, Material must be in "table|material" form. Text that
                    ' already contains "|" is taken as typed. Otherwise the first list item
                    ' containing the typed text is used; for example, typing "Steel" with an item
                    ' "Metals|Steel" stores "Metals|Steel". IndexOf(String) is case-sensitive, so
                    ' "steel" would not match that item.
                    If DB.SEVersion >= 107 Then

                        If cbMaterial.Text.IndexOf("|") > -1 Then
                            _FFDocument.Material = cbMaterial.Text
                        Else
                            Dim foundit As Boolean = False
                            For Each itm As String In cbMaterial.Items
                                ' Empty text is excluded because IndexOf("") returns 0 and would
                                ' pick the first item.
                                If cbMaterial.Text.Length > 0 AndAlso itm.IndexOf(cbMaterial.Text) > -1 Then
                                    _FFDocument.Material = itm
                                    foundit = True
                                    Exit For
                                End If
                            Next
                            ' The message only informs the user. Material keeps its previous value
                            ' and the close continues.
                            If Not foundit Then
                                MsgBox(DB.trans.Late(1119, "Eine Materialtabelle muß angegeben werden. (Format : Materialtabelle|Material)"), MsgBoxStyle.Information)
                            End If
                        End If
                    Else
                        _FFDocument.Material = cbMaterial.Text
                    End If
                End If

            Catch ex As Exception
                ' A failure in the material step is logged, and the remaining fields below are
                ' still written.
                Configuration.Err("Error getting materials " & ex.Message)

            End Try


            _FFDocument(DLM.FieldIDs.Project) = New FFDocument.SEPropType(Projekt.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Project))

            _FFDocument(DLM.FieldIDs.UserDef1) = New FFDocument.SEPropType(UserDef1.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef1))

            _FFDocument(DLM.FieldIDs.UserDef2) = New FFDocument.SEPropType(UserDef2.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef2))


            _FFDocument(DLM.FieldIDs.UserDef3) = New FFDocument.SEPropType(UserDef3.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef3))

            _FFDocument(DLM.FieldIDs.UserDef4) = New FFDocument.SEPropType(UserDef4.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef4))

            _FFDocument(DLM.FieldIDs.UserDef5) = New FFDocument.SEPropType(UserDef5.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef5))

            _FFDocument(DLM.FieldIDs.UserDef6) = New FFDocument.SEPropType(UserDef6.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef6))

            _FFDocument(DLM.FieldIDs.UserDef7) = New FFDocument.SEPropType(UserDef7.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef7))

            _FFDocument(DLM.FieldIDs.UserDef8) = New FFDocument.SEPropType(UserDef8.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef8))

            _FFDocument(DLM.FieldIDs.UserDef9) = New FFDocument.SEPropType(UserDef9.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef9))

            _FFDocument(DLM.FieldIDs.UserDef10) = New FFDocument.SEPropType(UserDef10.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.UserDef10))

            _FFDocument(DLM.FieldIDs.Titel) = New FFDocument.SEPropType(Titel.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Titel))

            _FFDocument(DLM.FieldIDs.Thema) = New FFDocument.SEPropType(Thema.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Thema))

            _FFDocument(DLM.FieldIDs.Autor) = New FFDocument.SEPropType(Autor.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Autor))

            _FFDocument(DLM.FieldIDs.Manager) = New FFDocument.SEPropType(Manager.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Manager))

            _FFDocument(DLM.FieldIDs.Firma) = New FFDocument.SEPropType(Firma.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Firma))


            ' The same enabled check chooses between the two category controls in the
            ' model-to-draft handler, so both paths read and write the same control.
            If Kategories.Enabled Then
                _FFDocument(DLM.FieldIDs.Kategory) = New FFDocument.SEPropType(CType(Kategories, UserControl).Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Kategory))
            Else
                _FFDocument(DLM.FieldIDs.Kategory) = New FFDocument.SEPropType(KategorieOldStyle.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Kategory))
            End If

            ' The Text is read through the UserControl type rather than the control's own declared
            ' type.
            _FFDocument(DLM.FieldIDs.Keywords) = New FFDocument.SEPropType(CType(Stichwoerter, UserControl).Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Keywords))

            _FFDocument(DLM.FieldIDs.Comments) = New FFDocument.SEPropType(Anmerkungen.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.Comments))

            ' Both original-creation values are stored as plain text from the boxes that
            ' btnErstelltJetztFuellen fills.
            _FFDocument(DLM.FieldIDs.ErstelltVON_Original) = New FFDocument.SEPropType(ErstelltNameOriginal.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.ErstelltVON_Original))
            _FFDocument(DLM.FieldIDs.ErstelltAM_Original) = New FFDocument.SEPropType(ErstelltDatumOriginal.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.ErstelltAM_Original))

            _FFDocument(DLM.FieldIDs.AliasA) = New FFDocument.SEPropType(cbAliasA.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasA))

            _FFDocument(DLM.FieldIDs.AliasB) = New FFDocument.SEPropType(cbAliasB.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasB))

            _FFDocument(DLM.FieldIDs.AliasC) = New FFDocument.SEPropType(cbAliasC.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasC))

            _FFDocument(DLM.FieldIDs.AliasD) = New FFDocument.SEPropType(cbAliasD.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasD))

            _FFDocument(DLM.FieldIDs.AliasE) = New FFDocument.SEPropType(cbAliasE.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasE))

            _FFDocument(DLM.FieldIDs.AliasF) = New FFDocument.SEPropType(cbAliasF.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasF))

            _FFDocument(DLM.FieldIDs.AliasG) = New FFDocument.SEPropType(cbAliasG.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.AliasG))

            ' Each HW value is kept only while the alias of the same letter, just stored above, is
            ' non-empty. Otherwise the entry is set to Nothing, so clearing an alias also clears
            ' its value.
            If _FFDocument(DLM.FieldIDs.AliasA).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWA) = New FFDocument.SEPropType(tbHWA.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWA))
            Else
                _FFDocument(DLM.FieldIDs.HWA) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasB).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWB) = New FFDocument.SEPropType(tbHWB.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWB))
            Else
                _FFDocument(DLM.FieldIDs.HWB) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasC).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWC) = New FFDocument.SEPropType(tbHWC.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWC))
            Else
                _FFDocument(DLM.FieldIDs.HWC) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasD).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWD) = New FFDocument.SEPropType(tbHWD.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWD))
            Else
                _FFDocument(DLM.FieldIDs.HWD) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasE).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWE) = New FFDocument.SEPropType(tbHWE.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWE))
            Else
                _FFDocument(DLM.FieldIDs.HWE) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasF).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWF) = New FFDocument.SEPropType(tbHWF.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWF))
            Else
                _FFDocument(DLM.FieldIDs.HWF) = Nothing
            End If
            If _FFDocument(DLM.FieldIDs.AliasG).asString.Length > 0 Then
                _FFDocument(DLM.FieldIDs.HWG) = New FFDocument.SEPropType(tbHWG.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs.HWG))
            Else
                _FFDocument(DLM.FieldIDs.HWG) = Nothing
            End If

            ' The existing slot array is reused. Every slot is cleared first, so removed list
            ' entries disappear, and then each remaining item writes its full path into the slot
            ' named by its Tag. This relies on every Tag being a valid index of that array.
            Dim tempstr As String() = _FFDocument.ZusDoku

            For i As Integer = 0 To tempstr.Length - 1
                tempstr(i) = Nothing
            Next

            For Each item As ListViewItem In lvZusDoku.Items
                tempstr(CInt(item.Tag)) = item.SubItems(1).Text
            Next
            ' The array is assigned back through the property so the document receives the rebuilt
            ' list.
            _FFDocument.ZusDoku = tempstr

            ' Custom properties are rebuilt only when a handler has set BenDefChanged, so
            ' untouched ones are not rewritten. The new array follows the list view's item order.
            If BenDefChanged Then
                Dim LS As New ArrayList

                For Each item As ListViewItem In LVBenDef.Items
                    LS.Add(CType(item.Tag, FFDocument.CustomProperty))
                Next

                ' ToArray with a type yields a CustomProperty array rather than an Object array.
                _FFDocument.BenDef = LS.ToArray(GetType(FFDocument.CustomProperty))
            End If

        End If

    End Sub

    Private Sub ButtonANrFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonANrFromFile.Click
        ' Fills the article number from the file name without its extension.
        ArtikelNr.Text = _FFDocument.FileName.FileNameWithoutExtension
    End Sub

    Private Sub ButtonDokuBezFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDokuBezFromFile.Click
        DokuBez.Text = GetDokuBezFromFilename()
    End Sub

    ''' <summary>
    ''' Derives a document name from the file name by removing a trailing revision code together
    ''' with the single separator character before it. The file language, taken from configuration,
    ''' then from the Solid Edge global parameter, and otherwise "-", counts as an extra allowed
    ''' separator.
    ''' </summary>
    Friend Function GetDokuBezFromFilename() As String
        Try
            Dim LA As Object = Nothing

            Dim Language As String = DB.Config.AsString(Configuration.ConfigItem.FileLanguage, Nothing)

            If Language.Length = 0 Then
                Try
                    ' The global parameter is returned through the ByRef LA argument. A missing
                    ' value or a failing call both fall back to "-".
                    DB.seApp.GetGlobalParameter(ApplicationGlobalConstants.seApplicationGlobalFileLanguage, LA)
                    If LA IsNot Nothing Then
                        Language = CType(LA, String)
                    Else
                        Language = "-"
                    End If

                Catch ex As Exception
                    Language = "-"
                End Try

            End If

            Dim RVBR As String = _FFDocument.FileName.FileNameWithoutExtension

            ' EndsWith of an empty string is always True, which is why the length check follows
            ' before any stripping.
            If RVBR.EndsWith(_FFDocument.RevBez) Then
                If _FFDocument.RevBez.Length > 0 Then
                    ' The separator is the character just before the revision code. If the file
                    ' name is exactly the revision code, this index is -1, so Substring throws,
                    ' the error is logged, and an empty string is returned.
                    Dim sepChar As Char = CType(RVBR.Substring(RVBR.Length - _FFDocument.RevBez.Length - 1, 1), Char)
                    ' Characters below "0" or above "z", or equal to the language code, count as
                    ' separators. For example, "Bracket B" with revision "B" yields "Bracket",
                    ' while "BracketAB" is returned unchanged because "A" lies in range. A
                    ' language code longer than one character can never equal the single
                    ' separator.
                    If sepChar < "0" Or
                          sepChar > "z" Or
                          sepChar = Language Then
                        Return RVBR.Substring(0, Math.Max(0, RVBR.Length - 1 - _FFDocument.RevBez.Length))

                    Else
                        Return RVBR
                    End If
                Else
                    Return RVBR
                End If

            Else
                Return RVBR

            End If

        Catch ex As Exception
            ' On any failure the button receives an empty string, so DokuBez is cleared.
            Configuration.Err("GetDokuBezFromFilename" & ex.Message)
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Opens the selection dialog on the current document and, on OK, routes each result into a
    ''' control by its Kind and then by its field name from DLM.DFN. Values only reach _FFDocument
    ''' later, when this form itself closes with OK.
    ''' </summary>
    Private Sub ButtonModelToDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModelToDraft.Click

        Dim MWF As New ModelToDraftForm

        MWF.Document = _FFDocument

        If MWF.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each Porp As ModelToDraftForm.PropertySpec In MWF.Results
                Select Case Porp.Kind

                    Case ModelToDraftForm.SpecKind.StringProperty
                        With Porp
                            Dim Value As String = .Value
                            Select Case .Name

                                Case DLM.DFN(DLM.FieldIDs.DokuBez)
                                    DokuBez.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.RevBez)
                                    RevBez.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Titel)
                                    Titel.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Thema)
                                    Thema.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Manager)
                                    Manager.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Firma)
                                    Firma.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Kategory)
                                    If Kategories.Enabled Then
                                        Kategories.Text = Value
                                    Else
                                        KategorieOldStyle.Text = Value
                                    End If

                                Case DLM.DFN(DLM.FieldIDs.Keywords)
                                    Stichwoerter.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Comments)
                                    Anmerkungen.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.Project)
                                    Projekt.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef1)
                                    UserDef1.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef2)
                                    UserDef2.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef3)
                                    UserDef3.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef4)
                                    UserDef4.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef5)
                                    UserDef5.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef6)
                                    UserDef6.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef7)
                                    UserDef7.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef8)
                                    UserDef8.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef9)
                                    UserDef9.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.UserDef10)
                                    UserDef10.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.ArtikelNr)
                                    ArtikelNr.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.RevText)
                                    RevText.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.RevDat)
                                    RevBez.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasA)
                                    cbAliasA.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasB)
                                    cbAliasB.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasC)
                                    cbAliasC.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasD)
                                    cbAliasD.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasE)
                                    cbAliasE.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasF)
                                    cbAliasF.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.AliasG)
                                    cbAliasG.Text = Value

                                ' A name with no matching control throws, which ends the loop.
                                ' Results handled before it remain in their controls, and the
                                ' exception is not caught here.
                                Case Else
                                    Throw New NotImplementedException


                            End Select

                        End With
                    ' Numeric results also arrive as strings and go into the HW text boxes, which
                    ' OnClosed stores only for non-empty aliases.
                    Case ModelToDraftForm.SpecKind.NumberProperty
                        With Porp
                            Dim Value As String = .Value
                            Select Case .Name

                                Case DLM.DFN(DLM.FieldIDs.HWA)
                                    tbHWA.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWB)
                                    tbHWB.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWC)
                                    tbHWC.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWD)
                                    tbHWD.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWE)
                                    tbHWE.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWF)
                                    tbHWF.Text = Value

                                Case DLM.DFN(DLM.FieldIDs.HWG)
                                    tbHWG.Text = Value


                                Case Else
                                    Throw New NotImplementedException


                            End Select

                        End With

                    ' A custom property replaces the list entry whose Tag has the same name, with
                    ' the name match case-insensitive under Option Compare Text, and that row is
                    ' redrawn. Otherwise a new row is appended. In both cases the flag makes
                    ' OnClosed rebuild BenDef.
                    Case ModelToDraftForm.SpecKind.CustomProperty

                        Dim Found As Boolean = False
                        For Each LVI As ListViewItem In LVBenDef.Items
                            If CType(LVI.Tag, FFDocument.CustomProperty).Name = Porp.Custom.Name Then
                                LVI.Tag = Porp.Custom
                                UpdateBenDefItem(LVI)
                                Found = True
                                Exit For
                            End If

                        Next
                        If Not Found Then
                            AddBenDef(Porp.Custom)
                        End If
                        BenDefChanged = True
                End Select

            Next

        End If

    End Sub

    ''' <summary>
    ''' Fills the original-creation fields. The user name comes from configuration, then from the
    ''' document's Autor field if set, and otherwise from the global user name.
    ''' </summary>
    Private Sub btnErstelltJetztFuellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErstelltJetztFuellen.Click
        Dim Username As String = DB.Config.AsString(Configuration.ConfigItem.UserName, Nothing)
        If Username.Length = 0 Then
            If _FFDocument(DLM.FieldIDs.Autor).isSet Then
                Username = _FFDocument(DLM.FieldIDs.Autor).asString
            Else
                Username = DB.GlobalDLM.UserName
            End If

        End If

        ErstelltNameOriginal.Text = Username

        Dim NV As DateTime = Now

        ' The current time is formatted through an SEPropType built with that field's column
        ' setting, so the text matches how OnClosed stores this field.
        ErstelltDatumOriginal.Text = New FFDocument.SEPropType(NV, DB.Config.DokColumnByFieldID(DLM.FieldIDs.ErstelltAM_Original)).asString

    End Sub

    ''' <summary>
    ''' Each chosen file gets the lowest slot from 0 to 99 that no existing item's Tag uses. With
    ''' tags 0, 1 and 3 present, the next file gets 2 and the one after gets 4. Each file is added
    ''' to the list before the next search, so files picked together get distinct slots. Once all
    ''' 100 slots are taken, the message appears once for each remaining file.
    ''' </summary>
    Private Sub btnAddZusDoku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddZusDoku.Click
        ' Presetting the name to "*.*" makes the dialog open showing all files.
        OpenZusDoku.FileName = "*.*"
        If OpenZusDoku.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each name As String In OpenZusDoku.FileNames
                Dim number As Integer = -1
                For num As Integer = 0 To 99
                    Dim used As Boolean = False
                    For Each LVI As ListViewItem In lvZusDoku.Items
                        If CInt(LVI.Tag) = num Then
                            used = True
                            Exit For
                        End If
                    Next
                    If Not used Then
                        number = num
                        Exit For
                    End If
                Next
                If number = -1 Then
                    MsgBox(DB.trans.Late(908, "Die maximale Anzahl an zusätzlichen Dokumenten ist erreicht."), MsgBoxStyle.Exclamation)
                Else
                    AddZusDoku(name, number)
                End If

            Next

        End If

    End Sub
    ''' <summary>
    ''' The first column shows only the file name, and the second holds the full path that OnClosed
    ''' reads. Tag holds the slot number as a boxed Integer, which OnClosed converts back with CInt.
    ''' </summary>
    Private Function AddZusDoku(ByVal Name As String, ByVal Number As Integer) As ListViewItem
        Dim LVI As ListViewItem = lvZusDoku.Items.Add(Path.GetFileName(Name))
        With LVI
            .SubItems.Add(Name)
            .Tag = CObj(Number)
        End With
        Return LVI
    End Function
    ''' <summary>
    ''' Appends a row for a custom property and fills its columns from the Tag through
    ''' UpdateBenDefItem, so new and replaced rows are drawn the same way.
    ''' </summary>
    Private Sub AddBenDef(ByVal Prop As FFDocument.CustomProperty)

        Dim LVI As ListViewItem = LVBenDef.Items.Add(Prop.Name)
        With LVI
            .Tag = Prop
            UpdateBenDefItem(LVI)

        End With

    End Sub
    ''' <summary>
    ''' Rebuilds the row entirely from the CustomProperty in its Tag: the value column, then the
    ''' type column, then the name as the item text. This lets callers swap the Tag and redraw the
    ''' row without knowing its columns.
    ''' </summary>
    Private Sub UpdateBenDefItem(ByVal LVI As ListViewItem)

        Dim prop As FFDocument.CustomProperty = CType(LVI.Tag, FFDocument.CustomProperty)

        LVI.SubItems.Clear()

        LVI.SubItems.Add(prop.ValueAsString)

        LVI.SubItems.Add(prop.TypeAsString)

        LVI.Text = prop.Name

    End Sub

End Class
