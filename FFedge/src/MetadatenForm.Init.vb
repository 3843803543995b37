Option Compare Text
Imports FastFinderCommons

Partial Friend Class MetadatenForm

    ''' <summary>
    ''' Wiring the handlers here rather than in the designer file ties each of them to this
    ''' constructor, so every instance gets exactly one Load, Shown and selection handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The lists of the combo boxes are filled on the first Load only (initGUI).
        doInitGUI = True
        AddHandler Me.Load, AddressOf MetadatenForm_Load
        AddHandler Me.Shown, AddressOf MetadatenForm_Shown
        AddHandler LVBenDef.SelectedIndexChanged, AddressOf LVBenDef_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' The document the dialog edits. Set it before ShowDialog: Load fills the controls from it and
    ''' OnClosed writes them back on OK.
    ''' </summary>
    Friend Property Document() As FFDocument
        Get
            Return _FFDocument
        End Get
        Set(ByVal value As FFDocument)
            _FFDocument = value
        End Set
    End Property

    ''' <summary>
    ''' Offers the values already stored in a column of the documents table as the list of a combo
    ''' box and turns on its completion. Without database the list stays empty.
    ''' </summary>
    Friend Shared Sub AssignDBComplete(ByVal cb As AutoCompleteCombobox, ByVal ColumnName As String)
        ' Clearing first lets the method run again on the same combo box without duplicating
        ' entries. Completion is switched on even when no database is available, so it then works
        ' on the empty list.
        cb.Items.Clear()
        cb.doAutoComplete = True
        If Not DB.IsDataAvailable() Then Exit Sub
        Try
            ' The column name is put in square brackets and read from the first table in
            ' DLM.Tables. SQL already drops NULLs, and the loop below drops empty strings, so
            ' neither ends up in the list.
            Dim reader As SqlClient.SqlDataReader = DB.GlobalDLM.SQLExecute(String.Format("SELECT DISTINCT [{0}] FROM {1} WHERE [{0}] IS NOT NULL", ColumnName, DLM.Tables(0).Name), 3, "DLM_SE")
            Try
                While reader.Read()
                    Dim s As String = reader(0).ToString
                    If s.Length > 0 Then cb.Items.Add(s)
                End While
            Finally
                ' Closing in Finally releases the reader even if adding an item throws.
                reader.Close()
            End Try
        Catch ex As Exception
            ' The error is only reported through Configuration.Err. The combo box keeps any items
            ' added before the failure, and the dialog carries on.
            Configuration.Err("AssignDBComplete " & ColumnName & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Field names on the labels, the value lists of the combo boxes and the lists of categories and
    ''' keywords from the settings. A configured category list is chosen from (Kategories), else the
    ''' category is typed (KategorieOldStyle).
    ''' </summary>
    Private Sub initGUI()
        ' Each label's text becomes the configured user-friendly name of its field plus a colon,
        ' so renaming a field in the settings renames the label.
        For Each l As KeyValuePair(Of Label, DLM.FieldIDs) In New Dictionary(Of Label, DLM.FieldIDs) From {
                {lblDokuBez, DLM.FieldIDs.DokuBez}, {lblArtikelnummer, DLM.FieldIDs.ArtikelNr}, {lblRevision, DLM.FieldIDs.RevBez},
                {lblRevisionsbeschreibung, DLM.FieldIDs.RevText}, {lblTitel, DLM.FieldIDs.Titel}, {lblThema, DLM.FieldIDs.Thema},
                {lblAutor, DLM.FieldIDs.Autor}, {lblManager, DLM.FieldIDs.Manager}, {lblFirma, DLM.FieldIDs.Firma},
                {lblKategorie, DLM.FieldIDs.Kategory}, {lblSchluesselwoerter, DLM.FieldIDs.Keywords}, {lblKommentar, DLM.FieldIDs.Comments},
                {lblMaterial, DLM.FieldIDs.Material}, {lblProjekt, DLM.FieldIDs.Project}, {lblErstelltVon, DLM.FieldIDs.ErstelltVON_Original},
                {lblErstelltAm, DLM.FieldIDs.ErstelltAM_Original}, {lblBenennung1, DLM.FieldIDs.UserDef1}, {lblBenennung2, DLM.FieldIDs.UserDef2},
                {lblBenennung3, DLM.FieldIDs.UserDef3}, {lblUserDef4, DLM.FieldIDs.UserDef4}, {lblUserDef5, DLM.FieldIDs.UserDef5},
                {lblUserDef6, DLM.FieldIDs.UserDef6}, {lblUserDef7, DLM.FieldIDs.UserDef7}, {lblUserDef8, DLM.FieldIDs.UserDef8},
                {lblUserDef9, DLM.FieldIDs.UserDef9}, {lblUserDef10, DLM.FieldIDs.UserDef10}}
            l.Key.Text = DB.Config.UserFriendlyName(l.Value) & ":"
        Next
        ' This builds the value lists for 25 combo boxes from the column that DLM.DFN returns for
        ' each field. KategorieOldStyle gets its list even if it is hidden a few lines below.
        For Each c As KeyValuePair(Of AutoCompleteCombobox, DLM.FieldIDs) In New Dictionary(Of AutoCompleteCombobox, DLM.FieldIDs) From {
                {Titel, DLM.FieldIDs.Titel}, {Thema, DLM.FieldIDs.Thema}, {Autor, DLM.FieldIDs.Autor}, {Manager, DLM.FieldIDs.Manager},
                {Firma, DLM.FieldIDs.Firma}, {Projekt, DLM.FieldIDs.Project}, {cbMaterial, DLM.FieldIDs.Material}, {KategorieOldStyle, DLM.FieldIDs.Kategory},
                {UserDef1, DLM.FieldIDs.UserDef1}, {UserDef2, DLM.FieldIDs.UserDef2}, {UserDef3, DLM.FieldIDs.UserDef3}, {UserDef4, DLM.FieldIDs.UserDef4},
                {UserDef5, DLM.FieldIDs.UserDef5}, {UserDef6, DLM.FieldIDs.UserDef6}, {UserDef7, DLM.FieldIDs.UserDef7}, {UserDef8, DLM.FieldIDs.UserDef8},
                {UserDef9, DLM.FieldIDs.UserDef9}, {UserDef10, DLM.FieldIDs.UserDef10}, {cbAliasA, DLM.FieldIDs.AliasA}, {cbAliasB, DLM.FieldIDs.AliasB},
                {cbAliasC, DLM.FieldIDs.AliasC}, {cbAliasD, DLM.FieldIDs.AliasD}, {cbAliasE, DLM.FieldIDs.AliasE}, {cbAliasF, DLM.FieldIDs.AliasF},
                {cbAliasG, DLM.FieldIDs.AliasG}}
            AssignDBComplete(c.Key, DLM.DFN(c.Value))
        Next
        FillList(Kategories, Configuration.ConfigItem.Category)
        FillList(Stichwoerter, Configuration.ConfigItem.Keywords)
        ' Exactly one category control ends up enabled and visible. Kategories is used only when
        ' the settings yield at least one entry. initFromDoc checks Kategories.Enabled to choose
        ' the target control, so initGUI has to run before it.
        Kategories.Enabled = Kategories.Items.Count > 0
        Kategories.Visible = Kategories.Enabled
        KategorieOldStyle.Enabled = Not Kategories.Enabled
        KategorieOldStyle.Visible = KategorieOldStyle.Enabled
    End Sub

    ''' <summary>
    ''' Only a non-string IEnumerable fills the list. A String is itself IEnumerable of characters
    ''' and is rejected, otherwise each character would become an item. Nothing or any other type
    ''' leaves the list empty, and null or empty elements are skipped.
    ''' </summary>
    Private Sub FillList(ByVal mcb As MultiComboBox, ByVal ci As Configuration.ConfigItem)
        mcb.Items.Clear()
        Dim list As IEnumerable = TryCast(DB.Config.AsObject(ci), IEnumerable)
        If list Is Nothing OrElse TypeOf list Is String Then Exit Sub
        For Each s As Object In list
            If s IsNot Nothing AndAlso s.ToString.Length > 0 Then mcb.Items.Add(s.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Fills every control from the document; the edits of a previous showing are dropped.
    ''' </summary>
    Private Sub initFromDoc()
        ' The draft button is shown only when the document type maps to the ".dft" extension.
        activeDocumentType = _FFDocument.GetExtensionFromSEType
        ButtonModelToDraft.Visible = activeDocumentType = ".dft"

        DokuBez.Text = _FFDocument(DLM.FieldIDs.DokuBez).asString
        ArtikelNr.Text = _FFDocument(DLM.FieldIDs.ArtikelNr).asString
        RevBez.Text = _FFDocument.RevBez
        RevText.Text = _FFDocument.RevText
        ' The info label has two lines, each in the form "friendly name: value": the revision date
        ' first, then the RevisionVon field after Configuration.neueZeile.
        LabelRevInfo.Text = DB.Config.UserFriendlyName(DLM.FieldIDs.RevDat) & ": " & _FFDocument(DLM.FieldIDs.RevDat).asString & Configuration.neueZeile &
                            DB.Config.UserFriendlyName(DLM.FieldIDs.RevisionVon) & ": " & _FFDocument(DLM.FieldIDs.RevisionVon).asString

        cbMaterial.Text = _FFDocument.Material
        Projekt.Text = _FFDocument(DLM.FieldIDs.Project).asString
        Gewicht.Text = _FFDocument.getGewichtsAnzeige
        ErstelltNameOriginal.Text = _FFDocument(DLM.FieldIDs.ErstelltVON_Original).asString
        ErstelltDatumOriginal.Text = _FFDocument(DLM.FieldIDs.ErstelltAM_Original).asString

        Titel.Text = _FFDocument(DLM.FieldIDs.Titel).asString
        Thema.Text = _FFDocument(DLM.FieldIDs.Thema).asString
        Autor.Text = _FFDocument(DLM.FieldIDs.Autor).asString
        Manager.Text = _FFDocument(DLM.FieldIDs.Manager).asString
        Firma.Text = _FFDocument(DLM.FieldIDs.Firma).asString
        ' The category goes only into whichever of the two controls initGUI enabled; the other one
        ' keeps its old text.
        If Kategories.Enabled Then
            Kategories.Text = _FFDocument(DLM.FieldIDs.Kategory).asString
        Else
            KategorieOldStyle.Text = _FFDocument(DLM.FieldIDs.Kategory).asString
        End If
        Stichwoerter.Text = _FFDocument(DLM.FieldIDs.Keywords).asString
        Anmerkungen.Text = _FFDocument(DLM.FieldIDs.Comments).asString

        ' The index arithmetic relies on UserDef1 to UserDef10 being consecutive values in
        ' DLM.FieldIDs. For example, i = 3 reads UserDef1 + 3 into UserDef4.
        Dim userDefs() As AutoCompleteCombobox = {UserDef1, UserDef2, UserDef3, UserDef4, UserDef5, UserDef6, UserDef7, UserDef8, UserDef9, UserDef10}
        For i As Integer = 0 To userDefs.Length - 1
            userDefs(i).Text = _FFDocument(DLM.FieldIDs.UserDef1 + i).asString
        Next
        Dim aliases() As AutoCompleteCombobox = {cbAliasA, cbAliasB, cbAliasC, cbAliasD, cbAliasE, cbAliasF, cbAliasG}
        Dim values() As TextBox = {tbHWA, tbHWB, tbHWC, tbHWD, tbHWE, tbHWF, tbHWG}
        ' Alias i and value i are read side by side. For i = 2, field AliasA + 2 goes into
        ' cbAliasC and field HWA + 2 goes into tbHWC, so both arrays must stay in the same order
        ' as their FieldIDs.
        For i As Integer = 0 To aliases.Length - 1
            aliases(i).Text = _FFDocument(DLM.FieldIDs.AliasA + i).asString
            values(i).Text = _FFDocument(DLM.FieldIDs.HWA + i).asString
        Next

        ' The slot number of an attached document is its Tag (ZusDoku_00 .. ZusDoku_99).
        lvZusDoku.Items.Clear()
        Dim zus() As String = _FFDocument.ZusDoku
        ' Empty slots are skipped, but the loop index is still passed on as the slot number. An
        ' attachment in slot 5 therefore keeps slot 5 even when slots 0 to 4 are empty.
        For i As Integer = 0 To zus.Length - 1
            If zus(i) IsNot Nothing Then AddZusDoku(zus(i), i)
        Next

        ' The custom-property list is rebuilt from the document every time, so entries from an
        ' earlier showing do not survive.
        LVBenDef.Items.Clear()
        For Each cp As FFDocument.CustomProperty In _FFDocument.BenDef
            AddBenDef(cp)
        Next
        ' The flag is reset only after the list has been filled, so each showing starts with it
        ' False whatever the filling did. Any later change then comes from the user.
        BenDefChanged = False
        OfferNewCustomProperty()
    End Sub

End Class
