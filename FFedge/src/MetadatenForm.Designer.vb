Partial Class MetadatenForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents ButtonOK As System.Windows.Forms.Button
    Private WithEvents ButtonCancel As System.Windows.Forms.Button
    Private WithEvents ButtonModelToDraft As System.Windows.Forms.Button
    Private WithEvents OpenZusDoku As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Private WithEvents TabBenDef As System.Windows.Forms.TabPage
    Private WithEvents bBenDefCommit As System.Windows.Forms.Button
    Private WithEvents bBenDefRemove As System.Windows.Forms.Button
    Private WithEvents cbBenDefType As System.Windows.Forms.ComboBox
    Private WithEvents Label16 As System.Windows.Forms.Label
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents tbBenDefName As System.Windows.Forms.TextBox
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents cbBenDefValue As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents LVBenDef As System.Windows.Forms.ListView
    Private WithEvents BenDefName As System.Windows.Forms.ColumnHeader
    Private WithEvents BenDefWert As System.Windows.Forms.ColumnHeader
    Private WithEvents Typ As System.Windows.Forms.ColumnHeader
    Private WithEvents TabZusDoku As System.Windows.Forms.TabPage
    Private WithEvents BtnOeffnen As System.Windows.Forms.Button
    Private WithEvents BtnEntfernen As System.Windows.Forms.Button
    Private WithEvents btnAddZusDoku As System.Windows.Forms.Button
    Private WithEvents lvZusDoku As System.Windows.Forms.ListView
    Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents TabHauptwerte As System.Windows.Forms.TabPage
    Private WithEvents ausKategorisierung As System.Windows.Forms.Button
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents tbHWG As System.Windows.Forms.TextBox
    Private WithEvents tbHWF As System.Windows.Forms.TextBox
    Private WithEvents tbHWE As System.Windows.Forms.TextBox
    Private WithEvents tbHWD As System.Windows.Forms.TextBox
    Private WithEvents tbHWC As System.Windows.Forms.TextBox
    Private WithEvents tbHWB As System.Windows.Forms.TextBox
    Private WithEvents tbHWA As System.Windows.Forms.TextBox
    Private WithEvents lblAliasG As System.Windows.Forms.Label
    Private WithEvents lblAliasF As System.Windows.Forms.Label
    Private WithEvents lblAliasE As System.Windows.Forms.Label
    Private WithEvents lblAliasD As System.Windows.Forms.Label
    Private WithEvents lblAliasC As System.Windows.Forms.Label
    Private WithEvents lblAliasB As System.Windows.Forms.Label
    Private WithEvents lblAliasA As System.Windows.Forms.Label
    Private WithEvents cbAliasG As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasF As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasE As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasD As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasC As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasB As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents cbAliasA As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents TabInfo As System.Windows.Forms.TabPage
    Private WithEvents Anmerkungen As System.Windows.Forms.TextBox
    Private WithEvents lblKommentar As System.Windows.Forms.Label
    Private WithEvents lblSchluesselwoerter As System.Windows.Forms.Label
    Private WithEvents lblKategorie As System.Windows.Forms.Label
    Private WithEvents lblManager As System.Windows.Forms.Label
    Private WithEvents lblFirma As System.Windows.Forms.Label
    Private WithEvents lblAutor As System.Windows.Forms.Label
    Private WithEvents lblTitel As System.Windows.Forms.Label
    Private WithEvents lblThema As System.Windows.Forms.Label
    Private WithEvents Stichwoerter As MultiComboBox
    Private WithEvents Firma As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents Manager As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents Autor As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents Thema As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents Titel As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents TabAllgemein As System.Windows.Forms.TabPage
    Private WithEvents btnErstelltJetztFuellen As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents ErstelltDatumOriginal As System.Windows.Forms.TextBox
    Private WithEvents ErstelltNameOriginal As System.Windows.Forms.TextBox
    Private WithEvents Gewicht As System.Windows.Forms.TextBox
    Private WithEvents lblErstelltAm As System.Windows.Forms.Label
    Private WithEvents lblErstelltVon As System.Windows.Forms.Label
    Private WithEvents lblGewicht As System.Windows.Forms.Label
End Class
