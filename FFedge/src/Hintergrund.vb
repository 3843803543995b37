' Holds a Solid Edge application reference and works out a path for a new template file. The
' configured template item wins if it is non-empty. Otherwise the path is built from the global
' part text template folder, or from the documents' template path when that folder is empty. The
' result is then offered to the user, whose choice becomes NewTemplate.
Option Explicit On
Option Strict On

Imports Solidedgeframework
Imports System.IO
Imports FastFinderCommons
Imports System.Data.OleDb
Imports System.Data.Sql
Public Class Hintergrund
    Private _SEApp As Application
    Sub New(SEApp As Application)
        _SEApp = SEApp
    End Sub

    Private _NewTemplate As String
    Public Property NewTemplate As String
        Get
            Return _NewTemplate
        End Get
        Set(value As String)
            _NewTemplate = value
        End Set
    End Property

    Public Function AskForNewTemplate() As String
        _NewTemplate = DB.Config.AsString(Configuration.ConfigItem.DokuDateienTemplate, Nothing)
        ' Only an empty configured value starts the fallback search; a non-empty one goes straight
        ' to the user dialog unchecked.
        If _NewTemplate.Length = 0 Then
            Dim templateFolder As Object = Nothing
            _SEApp.GetGlobalParameter(SolidEdgeFramework.ApplicationGlobalConstants.seApplicationGlobalPartTextTemplate, templateFolder)
            If CStr(templateFolder).Length = 0 Then
                _NewTemplate = _SEApp.Documents.TemplatePath & "\Normal.dft"
            Else
                _NewTemplate = CStr(templateFolder) & "\Normal.dft"
            End If
            ' A missing Normal.dft turns the default into a "*.dft" pattern in the same folder, so
            ' the dialog starts with a filter instead of a file that does not exist.
            If Not File.Exists(_NewTemplate) Then
                If CStr(templateFolder).Length = 0 Then
                    _NewTemplate = _SEApp.Documents.TemplatePath & "\*.dft"
                Else
                    _NewTemplate = CStr(templateFolder) & "\*.dft"
                End If
            End If
        End If
        ' The computed path is only the dialog's default, and whatever the dialog returns replaces
        ' it.
        _NewTemplate = InputBox.InputFileName(DB.trans, DB.trans.Late(1135, "Neue Vorlagendatei auswählen"), True, DB.trans.Late(364, "Vorlage"), _NewTemplate)
        Return _NewTemplate
    End Function

End Class
