Partial Class ConfigForm
    Inherits System.Windows.Forms.Form

    Private WithEvents TextBoxProjekt As System.Windows.Forms.TextBox
    Private WithEvents TextBoxKommentar As System.Windows.Forms.TextBox
    Private WithEvents TextBoxManager As System.Windows.Forms.TextBox
    Private WithEvents TextBoxTitel As System.Windows.Forms.TextBox
    Private WithEvents TextBoxMaterial As System.Windows.Forms.TextBox
    Private WithEvents CBAnwKatALL As System.Windows.Forms.CheckBox
    Private WithEvents CBPruefMayKat As System.Windows.Forms.CheckBox
    Private WithEvents AnwenderStatus0Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents AnwenderStatus1Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents AnwenderStatus5Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents AnwenderStatus4Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents AnwenderStatus3Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents AnwenderStatus2Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus5Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus4Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus3Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus2Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus1Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents PrueferStatus0Perm As AnwenderUndPrueferStatusPermissions
    Private WithEvents BtnAbbrechen As System.Windows.Forms.Button
    Private WithEvents BtnOK As System.Windows.Forms.Button
    Private WithEvents BtnEntfernen As System.Windows.Forms.Button
    Private WithEvents BtnHinzufuegenOderKopieren As System.Windows.Forms.Button

    Private WithEvents tbEMail As System.Windows.Forms.TextBox

    Private WithEvents CBAnwMayKat As System.Windows.Forms.CheckBox
    Private WithEvents gbPflichtfelder As System.Windows.Forms.GroupBox
    Private WithEvents tpEMail As System.Windows.Forms.TabPage
    Private WithEvents gbEMail As System.Windows.Forms.GroupBox
    Private WithEvents smtpServer As System.Windows.Forms.TextBox
    Private WithEvents EmailAbsender As System.Windows.Forms.TextBox
    Private WithEvents smtpPasswort As System.Windows.Forms.TextBox
    Private WithEvents smtpUser As System.Windows.Forms.TextBox
    Friend WithEvents ShowPassword As System.Windows.Forms.CheckBox
    Private WithEvents BtnST3 As System.Windows.Forms.Button
    Private WithEvents BtnST2 As System.Windows.Forms.Button
    Private WithEvents BtnST1 As System.Windows.Forms.Button
    Private WithEvents tbAlias As System.Windows.Forms.TextBox
    Private WithEvents CBAnwMayUndoFreigabe As System.Windows.Forms.CheckBox
    Private WithEvents CBAnwMayUndoFreigabeAll As System.Windows.Forms.CheckBox
    Private WithEvents CBPruefMayUndoFreigabe As System.Windows.Forms.CheckBox
    Private WithEvents ButtonImportUserXLS As System.Windows.Forms.Button
    Private WithEvents cbSprache As System.Windows.Forms.ComboBox
    Private WithEvents gbSchluesselwoerterList As StringListEditControl
    Private WithEvents gbKategorieList As StringListEditControl
    Friend WithEvents gbWatchFolder As StringListEditControl

    Private WithEvents tpBenutzerfelder As System.Windows.Forms.TabPage
    Private WithEvents gbTxtBenutzerfelder As System.Windows.Forms.GroupBox
    Private WithEvents tbUserFld10 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld09 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld08 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld07 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld06 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld05 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld04 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld02 As System.Windows.Forms.TextBox
End Class
