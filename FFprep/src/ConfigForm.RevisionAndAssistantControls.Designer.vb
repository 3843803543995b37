Partial Class ConfigForm
    Inherits System.Windows.Forms.Form

    Private WithEvents tbUserFld03 As System.Windows.Forms.TextBox
    Private WithEvents tbUserFld01 As System.Windows.Forms.TextBox

    Private WithEvents tpRevisions As System.Windows.Forms.TabPage
    Private WithEvents gbRevisionierung As System.Windows.Forms.GroupBox

    Private WithEvents gbAufbau As System.Windows.Forms.GroupBox
    Friend WithEvents tbRevTrennZchn As System.Windows.Forms.TextBox
    Friend WithEvents tbRevBaseIndex As System.Windows.Forms.TextBox

    Friend WithEvents gbOlderRevisions As System.Windows.Forms.GroupBox
    Private WithEvents rbOlderRevisionsShowNormal As System.Windows.Forms.RadioButton
    Private WithEvents rbOlderRevisionsShowDimmed As System.Windows.Forms.RadioButton
    Private WithEvents rbOlderRevisionsHide As System.Windows.Forms.RadioButton

    Private WithEvents gbRevUserFields As System.Windows.Forms.GroupBox
    Private WithEvents NUPDTextLength As System.Windows.Forms.NumericUpDown
    Private WithEvents tbRevNamePostfix As System.Windows.Forms.TextBox
    Private WithEvents tbRevNamePrefix As System.Windows.Forms.TextBox
    Private WithEvents tbRevDatumPostfix As System.Windows.Forms.TextBox
    Private WithEvents tbRevDatumPrefix As System.Windows.Forms.TextBox
    Private WithEvents tbRevTextPostfix As System.Windows.Forms.TextBox
    Private WithEvents tbRevTextPrefix As System.Windows.Forms.TextBox
    Private WithEvents tbRevBezPostfix As System.Windows.Forms.TextBox
    Private WithEvents tbRevBezPrefix As System.Windows.Forms.TextBox
    Private WithEvents cbUseBenRev As System.Windows.Forms.CheckBox
    Friend WithEvents gbRevHandling As System.Windows.Forms.GroupBox
    Private WithEvents cbNeueRevision As System.Windows.Forms.CheckBox
    Private WithEvents cbAssiForName As System.Windows.Forms.CheckBox
    Private WithEvents TextBoxAuthor As System.Windows.Forms.TextBox
    Friend WithEvents cbUseSSL As System.Windows.Forms.CheckBox
    Private WithEvents tpAssi As System.Windows.Forms.TabPage

    Friend WithEvents gbDateinamensAssistent As System.Windows.Forms.GroupBox
    Private WithEvents cbDateinamenAssiUeberSondertabellen As System.Windows.Forms.CheckBox
    Private WithEvents cbUseDateinamenAssi As System.Windows.Forms.CheckBox
    Private WithEvents cbDateinamenAssiUeberAlleTypen As System.Windows.Forms.CheckBox
    Private WithEvents gpDNAssiMethod As System.Windows.Forms.GroupBox
    Private WithEvents rbProperties As System.Windows.Forms.RadioButton
    Private WithEvents rbTime As System.Windows.Forms.RadioButton
    Private WithEvents rbDatum As System.Windows.Forms.RadioButton
    Private WithEvents rbLfdNr As System.Windows.Forms.RadioButton
    Private WithEvents gbStati As System.Windows.Forms.GroupBox
    Private WithEvents cbAuchSEStatiSetzen As System.Windows.Forms.CheckBox
    Private WithEvents gpLfdNrnProErweiterung As System.Windows.Forms.GroupBox
    Private WithEvents LfdNrPwd As System.Windows.Forms.NumericUpDown
    Private WithEvents LfdNrPsm As System.Windows.Forms.NumericUpDown
    Private WithEvents LfdNrDft As System.Windows.Forms.NumericUpDown
    Private WithEvents LfdNrAsm As System.Windows.Forms.NumericUpDown
    Private WithEvents LfdNrPar As System.Windows.Forms.NumericUpDown
    Private WithEvents gpLfdNrnUeberAlles As System.Windows.Forms.GroupBox
    Private WithEvents LfdNr As System.Windows.Forms.NumericUpDown
    Private WithEvents cbUseForDraft As System.Windows.Forms.CheckBox
    Private WithEvents gbAbgeleiteteDokumente As System.Windows.Forms.GroupBox
    Private WithEvents cbShowSEDocumentsInAdditionalFiles As System.Windows.Forms.CheckBox
    Private WithEvents gbFillDokuBez As System.Windows.Forms.GroupBox
    Private WithEvents cbFillEmptyDokuBez As System.Windows.Forms.CheckBox
    Private WithEvents cbRevResetArtikelNr As System.Windows.Forms.CheckBox
    Private WithEvents SetWriteProtectIfSEStatusIsSet As System.Windows.Forms.CheckBox
    Private WithEvents gbUseGlobalDokColumns As System.Windows.Forms.GroupBox
    Private WithEvents cbUseGlobalDokColumns As System.Windows.Forms.CheckBox
    Private WithEvents cbPflichtfeld As System.Windows.Forms.CheckBox

End Class
