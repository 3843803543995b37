' Declares the labels and working fields of a Windows Forms configuration dialog. Because the
' class is partial, each declaration here is a member of the single ConfigForm type and can be
' reached from all of that type's code.
#Region "Imports"
Imports System.Data.OleDb
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports System.Net.Mail
Imports System.String
Imports Ookii.Dialogs
#End Region

Partial Public Class ConfigForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' This is the designer's container for non-control components, so that they can be disposed of
	''' together with the form.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Private lbUsergroup As System.Windows.Forms.Label
	Private lbUsername As System.Windows.Forms.Label
	Private LabelNoSelection As System.Windows.Forms.Label
	Private Label3 As System.Windows.Forms.Label
	Private Label4 As System.Windows.Forms.Label
	Private Label5 As System.Windows.Forms.Label
	Private Label6 As System.Windows.Forms.Label
	Private Label7 As System.Windows.Forms.Label
	Private Label8 As System.Windows.Forms.Label
	Private Label9 As System.Windows.Forms.Label
	Private Label12 As System.Windows.Forms.Label
	Private lbl01Dokuname As System.Windows.Forms.Label
	Private lbl02Artikelnr As System.Windows.Forms.Label
	Private lbST1Bezeichnung As System.Windows.Forms.Label
	Private lbST1Path As System.Windows.Forms.Label
	Private lbST2Path As System.Windows.Forms.Label
	Private lbST2Bezeichnung As System.Windows.Forms.Label
	Private lbST3Path As System.Windows.Forms.Label
	Private lbST3Bezeichnung As System.Windows.Forms.Label
	Private lbl03Projekt As System.Windows.Forms.Label
	''' <summary>
	''' These labels are Friend rather than Private, so code elsewhere in the same assembly can read
	''' or change lbl04 through lbl10 directly. The labels around them stay limited to this class.
	''' </summary>
	Friend lbl07Titel As System.Windows.Forms.Label
	Friend lbl04Thema As System.Windows.Forms.Label
	Friend lbl08Manager As System.Windows.Forms.Label
	Friend lbl05Firma As System.Windows.Forms.Label
	Friend lbl09Kommentar As System.Windows.Forms.Label
	Friend lbl06Kategorie As System.Windows.Forms.Label
	Friend lbl10Material As System.Windows.Forms.Label
	Private lbEMail As System.Windows.Forms.Label
    Private lblPasswort As System.Windows.Forms.Label
    Private lblAnmeldung As System.Windows.Forms.Label
    Private lblSmtpServer As System.Windows.Forms.Label
    Private lblAbsender As System.Windows.Forms.Label
    Private lbAlias As System.Windows.Forms.Label
    Private lbSprache As Label
    Private lblUserFld10 As Label
    Private lblUserFld09 As Label
    Private lblUserFld08 As Label
    Private lblUserFld07 As Label
    Private lblUserFld06 As Label
    Private lblUserFld05 As Label
    Private lblUserFld02 As Label
    Private lblUserFld04 As Label
    Private lblUserFld03 As Label
    Private lblUserFld01 As Label
    Private lbTrennzeichen As Label
    Private lbRevBaseIndex As Label
    Private Label44 As Label
    Private Label42 As Label
    Private Label41 As Label
    Private Label19 As Label
    Private Label18 As Label
    Private Label11 As Label
    Private Label10 As Label
    Private lbl11Autor As Label
    Private lbLfdNrPwd As Label
    Private lbLfdNrPsm As Label
    Private lbLfdNrDft As Label
    Private lbLfdNrAsm As Label
    Private lbLfdNrPar As Label
    Private lbLfdNr As Label
    
    'Lokale Variablen
    Private DefaultUserFont As System.Drawing.Font
    Private trans As TranslationClass
    Private _dlm As DLM
    ''' <summary>
    ''' The type is written fully qualified because inside this class the bare name
    ''' FolderBrowserDialog refers to this field, not to the Ookii.Dialogs type.
    ''' </summary>
    Private FolderBrowserDialog As Ookii.Dialogs.FolderBrowserDialog
    Private lic As FastFinderCommons.Licence
    ''' <summary>
    ''' A Boolean field starts as False, so the licence counts as valid until some code sets this
    ''' flag.
    ''' </summary>
    Private licIsInValid As Boolean
    ''' <summary>
    ''' This field starts as Nothing, so a List must be assigned before any Add or lookup, or a
    ''' NullReferenceException is thrown.
    ''' </summary>
    Private AllUsers As List(Of String)
#End Region

End Class
