' Handles the list parts of the metadata form: the additional documents list, the editor for
' custom properties, and the categorization that fills the seven alias combo boxes A–G. getAliase
' walks the document's five category levels from the top down. It turns each stored designation
' into a numeric ID that must fit the IDs above it, then reads the descriptions of the row that
' matches every level. The custom property editor keeps its state in bBenDefCommit.Tag, which
' holds the property being edited or Nothing for a new one, and in the BenDefChanged flag. Option
' Compare Text makes = and <> on strings case-insensitive here, but String.Equals stays
' case-sensitive.
Option Compare Text
Imports FastFinderCommons
Partial Class MetadatenForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Combo box entry for a property type: ToString gives the display name the ComboBox shows, and
    ''' Value gives back the numeric type code that bBenDefCommit_Click reads.
    ''' </summary>
    Private Class BenDefTypeItem
        Private _name As String
        Private _value As Integer

        Public Sub New(ByVal name As String, ByVal v As Integer)
            _name = name
            _value = v
        End Sub
        Public Overrides Function ToString() As String
            Return _name
        End Function

        Public ReadOnly Property Value() As Integer
            Get
                Return _value
            End Get
        End Property
    End Class

    Private Sub BtnEntfernen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEntfernen.Click
        ' DefaultButton2 makes "No" the default answer, so pressing Enter does not remove
        ' anything; the message shows how many items are selected.
        If MsgBox(String.Format(trans.Late(909, "Ausgewählte {0} Dokumente wirklich entfernen?"), lvZusDoku.SelectedItems.Count), _
                  MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, trans.Late(911, "Wirklich entfernen?")) = MsgBoxResult.Yes Then
            For Each lvI As ListViewItem In lvZusDoku.SelectedItems
                lvZusDoku.Items.Remove(lvI)
            Next
        End If
    End Sub
    Private Sub lvZusDoku_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvZusDoku.SelectedIndexChanged
        ' Both buttons act on the selection, so they are enabled only while at least one item is
        ' selected.
        Me.BtnEntfernen.Enabled = lvZusDoku.SelectedItems.Count > 0
        Me.BtnOeffnen.Enabled = Me.BtnEntfernen.Enabled
    End Sub
    Private Sub BtnOeffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOeffnen.Click
        For Each lvI As ListViewItem In lvZusDoku.SelectedItems
            Try
                ' Sub-item 1 holds the file path; checking that it exists first shows a friendly
                ' message instead of an exception for a missing file.
                If System.IO.File.Exists(lvI.SubItems(1).Text) Then
                    ' The path is quoted so that paths with spaces reach Process.Start whole; the
                    ' Try around each item lets the loop go on with the other selected files after
                    ' one fails.
                    Process.Start("""" & lvI.SubItems(1).Text & """")
                Else
                    MsgBox(String.Format(trans.Late(910, "Die Datei '{0}' existiert nicht mehr."), lvI.SubItems(1).Text), MsgBoxStyle.Information, trans.Late(912, "Datei existiert nicht"))
                End If
            Catch ex As Exception
                MsgBox(String.Format(trans.Late(913, "Fehler beim Öffnen von '{0}' . ") & ex.Message & ".", lvI.SubItems(1).Text), MsgBoxStyle.Information, trans.Late(914, "Fehler beim Öffnen"))
            End Try
        Next
    End Sub
    Private Sub ausKategorisierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ausKategorisierung.Click
        ' getAliase returns Nothing when there is no data, the document type has no table, or a
        ' level lookup failed; in that last case it has already told the user, so this just exits.
        Dim Bez() As String = getAliase(_FFDocument)
        If Bez Is Nothing Then
            Exit Sub
        End If
        ' The question comes only after a successful lookup; any answer other than OK leaves the
        ' current aliases as they are.
        If MsgBox(trans.Late(916, "Die ausgewählten Bezeichnungen werden mit den für die Dokument-Kategorisierung definierten Bezeichnungen überschrieben. Wollen Sie fortfahren?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then
            Exit Sub
        End If
        ' Bez has one entry per DLM.Hauptwert value, and indices 0–6 go to boxes A–G in that
        ' order.
        Me.cbAliasA.Text = Bez(0)
        Me.cbAliasB.Text = Bez(1)
        Me.cbAliasC.Text = Bez(2)
        Me.cbAliasD.Text = Bez(3)
        Me.cbAliasE.Text = Bez(4)
        Me.cbAliasF.Text = Bez(5)
        Me.cbAliasG.Text = Bez(6)
    End Sub

    ''' <summary>
    ''' Two passes over the category table: first resolve the IDs of levels 1–5 into daten, then
    ''' find the row whose five category columns all equal daten and return its descriptions, one
    ''' per Hauptwert value.
    ''' </summary>
    Private Function getAliase(ByVal FFDoc As FFDocument) As String()
        If Not DB.IsDataAvailable Then
            Return Nothing
        End If

        Dim KatTable As System.Data.DataTable 'zu durchsuchende Tabelle
        ' Only assembly, part and draft documents have a category table; any other type returns
        ' Nothing without a message.
        Select Case DB.GetKatTypeFromDocumentTypeConstants(FFDoc.SEDocument.Type)
            Case Configuration.KatType.Assembly
                KatTable = DB.KatAssemb
            Case Configuration.KatType.Part
                KatTable = DB.KatPart
            Case Configuration.KatType.Draft
                KatTable = DB.KatDraft
            Case Else
                Return Nothing

        End Select
        'ab hier Daten aus KatTable lesen

        Dim daten() As Integer = {-1, -1, -1, -1, -1}
        ' colNames(i) is the table column for level i+1, in the same order as daten.
        Dim colNames() As String = {DLM.DFN(DLM.FieldIDs.Category1), DLM.DFN(DLM.FieldIDs.Category2), DLM.DFN(DLM.FieldIDs.Category3), DLM.DFN(DLM.FieldIDs.Category4), DLM.DFN(DLM.FieldIDs.Category5)}

        ' Holds the index of the first level whose designation was not found; -1 means every
        ' non-empty level resolved.
        Dim failedCat As Integer = -1


        For i2 As Integer = 0 To daten.Length - 1
            Dim key As String = ""
            Dim KatLColumnName As String = colNames(i2)
            Dim UpperLevelColumnName As String
            ' The deepest level has no column below it, so the "row defines this level itself"
            ' test is skipped for it.
            If i2 = 4 Then
                'level 5
                UpperLevelColumnName = Nothing 'kein weiteres Level
            Else
                UpperLevelColumnName = colNames(i2 + 1)
            End If
            Select Case i2
                Case 0
                    ' The document's stored designation for this level is the text searched for in
                    ' the Bezeichnung column.
                    key = FFDoc(DLM.FieldIDs.Category1).asString
                Case 1
                    key = FFDoc(DLM.FieldIDs.Category2).asString
                Case 2
                    key = FFDoc(DLM.FieldIDs.Category3).asString
                Case 3
                    key = FFDoc(DLM.FieldIDs.Category4).asString
                Case 4
                    key = FFDoc(DLM.FieldIDs.Category5).asString
            End Select
            ' An empty key ends the walk, and the deeper levels keep -1; the second pass then
            ' requires -1 in those columns, which selects the row for the deepest filled level.
            If key.Length > 0 Then
                ' Reset before the search, so -1 after the loop means no row matched.
                daten(i2) = -1
                For Each aRow As System.Data.DataRow In KatTable.Rows
                    'uebereinstimmung mit oberebenen check?
                    Dim match As Boolean = True
                    ' A row qualifies only if its columns for all higher levels equal the IDs
                    ' already resolved.
                    For i3 As Integer = 0 To i2 - 1
                        If CInt(aRow(colNames(i3))) <> daten(i3) Then
                            match = False
                            Exit For
                        End If
                    Next
                    'Stimmt Wert dieser Ebene mit Key ueberein?
                    If match AndAlso (UpperLevelColumnName Is Nothing OrElse CInt(aRow(UpperLevelColumnName)) = -1) AndAlso CStr(aRow("Bezeichnung")).Equals(key) Then
                        daten(i2) = CInt(aRow(KatLColumnName))
                        Exit For
                    End If
                Next
                ' A designation that cannot be found stops the walk, and the level is reported
                ' below.
                If daten(i2) = -1 Then
                    'failed to lookup key(i2) as bezeichnung for katLevel(i2)
                    failedCat = i2
                    Exit For
                End If
            Else
                'if key(i2) for katLevel(i2) is empty then bezeichungn for all lower levels will be empty
                Exit For
            End If
        Next

        'if kat level not found by bezechnungHW then inform user
        If failedCat <> -1 Then
            ' Level letters, indexed by failedCat, for the message.
            Dim catLevels() As String = {DLM.KategorieLetter(DLM.Kategorie.Category1), DLM.KategorieLetter(DLM.Kategorie.Category2), DLM.KategorieLetter(DLM.Kategorie.Category3), DLM.KategorieLetter(DLM.Kategorie.Category4), DLM.KategorieLetter(DLM.Kategorie.Category5)}
            MsgBox(String.Format(trans.Late(915, "Der in Kategorie {0} eingetragene Wert konnte in der Kategorisierungs-Tabelle nicht gefunden werden. Eine Übernahme der Bezeichnungen ist nicht möglich. Kategorisieren Sie dieses Dokument zuerst erneut."), catLevels(failedCat)), MsgBoxStyle.Exclamation)
            Return Nothing
        End If

        'fill array with baType mappped desrciption array
        Dim Bez(System.Enum.GetValues(GetType(DLM.Hauptwert)).Length - 1) As String
        ' The first row whose five category columns all equal daten is used; if none matches, Bez
        ' is returned holding only Nothing entries.
        For Each aRow As System.Data.DataRow In KatTable.Rows
            'uebereinstimmung mit oberebenen check?
            Dim match As Boolean = True
            For i2 As Integer = 0 To daten.Length - 1
                If CInt(aRow(colNames(i2))) <> daten(i2) Then
                    match = False
                    Exit For
                End If
            Next
            'Stimmt gefunden werden! daten = OK!
            If match Then
                For i As Integer = 0 To Bez.Length - 1
                    ' The enum values are taken in the order GetValues returns them, so Bez(i)
                    ' belongs to the i-th value; a DBNull description becomes an empty string.
                    Dim hw As DLM.Hauptwert = System.Enum.GetValues(GetType(DLM.Hauptwert)).GetValue(i)
                    If aRow(DLM.HauptwertDescrColumn(hw)) Is System.DBNull.Value Then
                        Bez(i) = ""
                    Else
                        Bez(i) = CStr(aRow(DLM.HauptwertDescrColumn(hw)))
                    End If
                Next
                Exit For
            End If
        Next

        Return Bez

    End Function

    ''' <summary>
    ''' Only the first selected item is shown, because of the Return inside the loop; with no
    ''' selection, the editor is reset for adding a new property.
    ''' </summary>
    Private Sub LVBenDef_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each lvi As ListViewItem In Me.LVBenDef.SelectedItems
            ' Each list item's Tag holds its CustomProperty object.
            Dim cp As FFDocument.CustomProperty = lvi.Tag
            ShowCustomProperty(cp)
            Return
        Next
        OfferNewCustomProperty()
    End Sub
    Private Sub ShowCustomProperty(ByVal cp As FFDocument.CustomProperty)
        ShowBenDefType(cp.Type)
        tbBenDefName.Text = cp.Name
        cbBenDefValue.Tag = cp.Name
        cbBenDefValue.Text = cp.ValueAsString
        bBenDefRemove.Enabled = True
        bBenDefCommit.Text = trans.Late(917, "Ändern")
        ' Storing the object in the commit button's Tag makes the next commit change this property
        ' in place rather than add a new one.
        bBenDefCommit.Tag = cp
    End Sub
    Private Sub OfferNewCustomProperty()
        ' Preselects type code 30 for a new property; if that code is not among the known types,
        ' ShowBenDefType adds an "unknown" entry for it.
        ShowBenDefType(30)
        tbBenDefName.Text = ""
        cbBenDefValue.Text = ""
        OfferAddCustomProperty()
    End Sub
    Private Sub OfferAddCustomProperty()
        Me.bBenDefRemove.Enabled = False
        Me.bBenDefCommit.Text = trans.Late(335, "Hinzufügen")
        ' A Tag of Nothing tells bBenDefCommit_Click to create a new property.
        Me.bBenDefCommit.Tag = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the type list on every call; a type code that is not known gets an extra
    ''' "Unbekannt" entry, so the selection always holds the given code and the commit can read it
    ''' back.
    ''' </summary>
    Private Sub ShowBenDefType(ByVal t As Integer)
        Dim knownTypes As Hashtable = FFDocument.CustomProperty.KnownTypes
        Dim idxFound As Integer = -1
        Me.cbBenDefType.Items.Clear()
        For Each typ As Integer In knownTypes.Keys
            Dim idx As Integer = Me.cbBenDefType.Items.Add(New BenDefTypeItem(CStr(knownTypes(typ)), typ))
            If typ = t Then
                idxFound = idx
            End If
        Next
        If idxFound = -1 Then
            idxFound = Me.cbBenDefType.Items.Add(New BenDefTypeItem(String.Format(trans.Late(918, "Unbekannt ({0})"), t), t))
        End If
        Me.cbBenDefType.SelectedIndex = idxFound
    End Sub
    Private Sub bBenDefRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bBenDefRemove.Click
        ' SelectedItems is copied first, because removing items changes that collection during the
        ' loop.
        Dim selectedItems As New ArrayList(Me.LVBenDef.SelectedItems)
        Dim lastRemovedIndex As Integer = -1
        For Each lvi As ListViewItem In selectedItems
            lastRemovedIndex = lvi.Index
            lvi.Remove()
        Next
        ' Selects the item now at the last removed position, or the nearest one before it. For
        ' example, with 5 items and indices 3 and 4 removed, 3 items remain; 4 and 3 are out of
        ' range, so item 2 is selected. An emptied list lets the index fall to -1 and end the
        ' loop.
        While lastRemovedIndex <> -1
            If lastRemovedIndex < LVBenDef.Items.Count Then
                LVBenDef.Items(lastRemovedIndex).Selected = True
                Exit While
            End If
            lastRemovedIndex -= 1
        End While
        BenDefChanged = True
        OfferNewCustomProperty()
    End Sub
    Private Sub bBenDefCommit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBenDefCommit.Click
        ' The Tag decides the path: Nothing adds a new property, anything else edits that
        ' property.
        Dim cp As FFDocument.CustomProperty = bBenDefCommit.Tag
        Dim bNeu As Boolean = cp Is Nothing
        Dim typ As Integer = CType(cbBenDefType.SelectedItem, BenDefTypeItem).Value
        Dim prevTyp As Integer
        If bNeu Then
            ' The duplicate-name check, with case-sensitive Equals, runs only when adding;
            ' renaming an existing property is not checked.
            For Each lvi As ListViewItem In LVBenDef.Items
                Dim ecp As FFDocument.CustomProperty = lvi.Tag
                If ecp.Name.Equals(tbBenDefName.Text) Then
                    MessageBox.Show(trans.Late(919, "Eine Eigenschaft mit diesem Namen existiert bereits. Geben Sie einen anderen Namen ein."), trans.Late(15, "Fehler"), _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    tbBenDefName.Focus()
                    Exit Sub
                End If
            Next
            If tbBenDefName.Text.Length = 0 Then
                MessageBox.Show(trans.Late(920, "Geben Sie einen Namen für die neue Eigenschaft ein."), trans.Late(15, "Fehler"), _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                tbBenDefName.Focus()
                Exit Sub
            End If
            ' prevTyp is restored if the value is rejected; for a new property the object is then
            ' thrown away anyway.
            prevTyp = 1
            cp = New FFDocument.CustomProperty(tbBenDefName.Text, Nothing, typ)
        Else
            prevTyp = cp.Type
            ' The type is set before the value, so ValueAsString converts the text using the new
            ' type.
            cp.Type = typ
        End If
        Try
            ' If the value setter throws, the type goes back to prevTyp and nothing else changes:
            ' the name is applied only after this succeeds.
            cp.ValueAsString = cbBenDefValue.Text
        Catch ex As Exception
            MessageBox.Show(ex.Message, trans.Late(15, "Fehler"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cp.Type = prevTyp
            cbBenDefValue.Focus()
            Exit Sub
        End Try
        If bNeu Then
            AddBenDef(cp)
        Else
            cp.Name = tbBenDefName.Text
            For Each lvi As ListViewItem In LVBenDef.Items
                ' The list item is found by reference to the edited object and then refreshed.
                If lvi.Tag Is cp Then
                    UpdateBenDefItem(lvi)
                End If
            Next
        End If
        BenDefChanged = True
        OfferNewCustomProperty()
    End Sub
    Private Sub tbBenDefName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBenDefName.TextChanged
    End Sub

    Private Sub BtnKategorisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKategorisieren.Click
        ' The category table is chosen by document type, as in getAliase; the dialog is disposed
        ' once it closes.
        Dim KatForm As New KategorisierungForm


        'assign table according to doc type
        Select Case DB.GetKatTypeFromDocumentTypeConstants(_FFDocument.SEDocument.Type)
            Case Configuration.KatType.Assembly
                KatForm.KatTable = DB.KatAssemb
            Case Configuration.KatType.Part
                KatForm.KatTable = DB.KatPart
            Case Configuration.KatType.Draft
                KatForm.KatTable = DB.KatDraft
            Case Else
                MsgBox(trans.Late(921, "Dokumente diesen Typs werden nicht kategorisiert."), MsgBoxStyle.Information)
                Exit Sub
        End Select

        KatForm.Document = _FFDocument
        KatForm.ShowDialog()
        KatForm.Dispose()

        'hole bezeichnungen aus katTab oder alias
        If Me.cbAliasA.Text.Length + Me.cbAliasB.Text.Length + Me.cbAliasC.Text.Length + _
            Me.cbAliasD.Text.Length + Me.cbAliasE.Text.Length + Me.cbAliasF.Text.Length + Me.cbAliasG.Text.Length = 0 AndAlso _
            _FFDocument(DLM.FieldIDs.Kat).isSet Then
            ' Aliases are filled in automatically, with no confirmation, only when all seven boxes
            ' are empty and the document has a category set after the dialog.
            Dim Bez() As String = getAliase(_FFDocument)
            If Not Bez Is Nothing Then
                Me.cbAliasA.Text = Bez(0)
                Me.cbAliasB.Text = Bez(1)
                Me.cbAliasC.Text = Bez(2)
                Me.cbAliasD.Text = Bez(3)
                Me.cbAliasE.Text = Bez(4)
                Me.cbAliasF.Text = Bez(5)
                Me.cbAliasG.Text = Bez(6)
            End If

        End If
    End Sub

    Private Sub MetadatenForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' doInitGUI makes initGUI and the splitter handler run once per form instance, so repeated
        ' loads do not add the handler twice.
        If doInitGUI Then
            initGUI()
            doInitGUI = False
            AddHandler SplitContainer1.SplitterMoved, AddressOf SplitContainer1_SplitterMoved
        End If
        initFromDoc()
        ' The handler is already attached here, so restoring the distance also writes the same
        ' value back to the config.
        Me.SplitContainer1.SplitterDistance = DB.Config.AsInteger(Configuration.ConfigItem.MDSplitterDistance)
    End Sub
    Private Sub MetadatenForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TabControl1.SelectedTab = Me.TabKennung
        Dim l As Integer = Me.DokuBez.Text.Length
        ' Starts the selection at the end of the description text.
        Me.DokuBez.Select(l, l)


        'doDebug placement
        If Me.UserDef1.Text <> _FFDocument(DLM.FieldIDs.ERPid1).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef2.Text <> _FFDocument(DLM.FieldIDs.ERPid2).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef3.Text <> _FFDocument(DLM.FieldIDs.ERPid3).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef4.Text <> _FFDocument(DLM.FieldIDs.ERPid4).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef5.Text <> _FFDocument(DLM.FieldIDs.ERPid5).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef6.Text <> _FFDocument(DLM.FieldIDs.ERPid6).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If
        If Me.UserDef7.Text <> _FFDocument(DLM.FieldIDs.ERPid7).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If

        If Me.UserDef8.Text <> _FFDocument(DLM.FieldIDs.ERPid8).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If

        If Me.UserDef9.Text <> _FFDocument(DLM.FieldIDs.ERPid9).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If

        If Me.UserDef10.Text <> _FFDocument(DLM.FieldIDs.ERPid10).asString Then
            Configuration.Err("MetadatenForm_Load changed UserDef1")
        End If


        Configuration.Dbg("Info", "MetadatenForm_Shown done " & _FFDocument.FileName.RealName)


    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        ' Each move saves the distance to the config, which MetadatenForm_Load reads back on the
        ' next load.
        DB.Config.AsInteger(Configuration.ConfigItem.MDSplitterDistance) = Me.SplitContainer1.SplitterDistance
    End Sub

End Class
