Partial Friend Class MetadatenForm
    Inherits System.Windows.Forms.Form

    Private WithEvents lblMaterial As System.Windows.Forms.Label
    Private WithEvents lblProjekt As System.Windows.Forms.Label
    Private WithEvents cbMaterial As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents Projekt As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents TabKennung As System.Windows.Forms.TabPage
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents picPreview As System.Windows.Forms.PictureBox
    Private WithEvents RevBez As System.Windows.Forms.TextBox
    Private WithEvents RevText As System.Windows.Forms.TextBox
    Private WithEvents ArtikelNr As System.Windows.Forms.TextBox
    Private WithEvents DokuBez As System.Windows.Forms.TextBox
    Private WithEvents lblRevision As System.Windows.Forms.Label
    Private WithEvents LabelRevInfo As System.Windows.Forms.Label
    Private WithEvents lblRevisionsbeschreibung As System.Windows.Forms.Label
    Private WithEvents ButtonANrFromFile As System.Windows.Forms.Button
    Private WithEvents lblArtikelnummer As System.Windows.Forms.Label
    Private WithEvents ButtonDokuBezFromFile As System.Windows.Forms.Button
    Private WithEvents lblDokuBez As System.Windows.Forms.Label
    Private WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents BtnKategorisieren As System.Windows.Forms.Button
    Private WithEvents Kategories As MultiComboBox
    Private WithEvents TabFixedBenDef As System.Windows.Forms.TabPage
    Private WithEvents KategorieOldStyle As FastFinderCommons.AutoCompleteCombobox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents lblUserDef10 As System.Windows.Forms.Label
    Private WithEvents lblUserDef9 As System.Windows.Forms.Label
    Private WithEvents lblUserDef8 As System.Windows.Forms.Label
    Private WithEvents lblUserDef7 As System.Windows.Forms.Label
    Private WithEvents lblUserDef6 As System.Windows.Forms.Label
    Private WithEvents lblUserDef5 As System.Windows.Forms.Label
    Private WithEvents lblUserDef4 As System.Windows.Forms.Label
    Private WithEvents lblBenennung3 As System.Windows.Forms.Label
    Private WithEvents lblBenennung2 As System.Windows.Forms.Label
    Private WithEvents lblBenennung1 As System.Windows.Forms.Label
    Private WithEvents UserDef10 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef9 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef8 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef7 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef6 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef5 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef4 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef3 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef2 As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents UserDef1 As FastFinderCommons.AutoCompleteCombobox

    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
