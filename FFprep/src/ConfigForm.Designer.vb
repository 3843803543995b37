Option Strict Off
Option Explicit On
Partial Class ConfigForm
#Region "Windows Form Designer generated code "
	Inherits System.Windows.Forms.Form
	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Private WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Private WithEvents Panel2 As System.Windows.Forms.Panel
	Private WithEvents Panel1 As System.Windows.Forms.Panel
	Private WithEvents Panel3 As System.Windows.Forms.Panel
	Private WithEvents UserList As System.Windows.Forms.ListView
	Private WithEvents Panel4 As System.Windows.Forms.Panel
	Private WithEvents Panel5 As System.Windows.Forms.Panel
	Private WithEvents Panel6 As System.Windows.Forms.Panel
	Private WithEvents gbViewerOptions As System.Windows.Forms.GroupBox
	Private WithEvents tbUsername As System.Windows.Forms.TextBox
	Private WithEvents cbGroup As System.Windows.Forms.ComboBox
	Private WithEvents PanelPages As System.Windows.Forms.Panel
	Private WithEvents PanelSelection As System.Windows.Forms.Panel
	Private WithEvents gbAdminOptions As System.Windows.Forms.GroupBox
	Private WithEvents gbPrueferOptions As System.Windows.Forms.GroupBox
	Private WithEvents gbAnwenderOptions As System.Windows.Forms.GroupBox
	Private WithEvents gbDelOwn As System.Windows.Forms.GroupBox
    Private WithEvents CBStandardBeibehalten As System.Windows.Forms.CheckBox
	Private WithEvents gbDelDoks As System.Windows.Forms.GroupBox
	Private WithEvents gbBetrachterOptionen As System.Windows.Forms.GroupBox
	Private WithEvents CheckBoxViewerStatus1 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel1 As FastFinderCommons.StatusLabel
    Private WithEvents CheckBoxViewerStatus2 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel2 As FastFinderCommons.StatusLabel
    Private WithEvents CheckBoxViewerStatus3 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel3 As FastFinderCommons.StatusLabel
    Private WithEvents CheckBoxViewerStatus4 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel4 As FastFinderCommons.StatusLabel
    Private WithEvents CheckBoxViewerStatus5 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel5 As FastFinderCommons.StatusLabel
    Private WithEvents CheckBoxViewerStatus6 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel6 As FastFinderCommons.StatusLabel
	Private WithEvents tcConfig As System.Windows.Forms.TabControl
    Private WithEvents tpBenutzer As System.Windows.Forms.TabPage
	Private WithEvents Splitter1 As System.Windows.Forms.Splitter
	Private WithEvents tpBezeichnungen As System.Windows.Forms.TabPage
	Private WithEvents tpSondertabellen As System.Windows.Forms.TabPage
	Private WithEvents tpAuswahllisten As System.Windows.Forms.TabPage
    Private WithEvents tpSonstiges As System.Windows.Forms.TabPage
    Private WithEvents StatusLabel8 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel7 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel9 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel10 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel11 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel12 As FastFinderCommons.StatusLabel
	Private WithEvents TextBoxDokuBez As System.Windows.Forms.TextBox
	Private WithEvents TextBoxArtikelNr As System.Windows.Forms.TextBox
	Private WithEvents gbTxtBezeichnungenEigenschaften As System.Windows.Forms.GroupBox
	Private WithEvents gbST1 As System.Windows.Forms.GroupBox
	Private WithEvents tbST1Name As System.Windows.Forms.TextBox
	Private WithEvents tbST1Path As System.Windows.Forms.TextBox
	Private WithEvents cbST1 As System.Windows.Forms.CheckBox
	Private WithEvents gbST2 As System.Windows.Forms.GroupBox
	Private WithEvents tbST2Path As System.Windows.Forms.TextBox
	Private WithEvents tbST2Name As System.Windows.Forms.TextBox
	Private WithEvents cbST2 As System.Windows.Forms.CheckBox
	Private WithEvents gbST3 As System.Windows.Forms.GroupBox
	Private WithEvents tbST3Path As System.Windows.Forms.TextBox
	Private WithEvents tbST3Name As System.Windows.Forms.TextBox
	Private WithEvents cbST3 As System.Windows.Forms.CheckBox
    Private WithEvents StatusLabel19 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel20 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel21 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel22 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel23 As FastFinderCommons.StatusLabel
    Private WithEvents StatusLabel24 As FastFinderCommons.StatusLabel
	Private WithEvents gbZeichnungen As System.Windows.Forms.GroupBox
	Private WithEvents cbDraftAutomatischAktualisieren As System.Windows.Forms.CheckBox
	Private WithEvents TextBoxKategorie As System.Windows.Forms.TextBox
	Private WithEvents TextBoxFirma As System.Windows.Forms.TextBox
	Private WithEvents TextBoxThema As System.Windows.Forms.TextBox
#End Region 
End Class
