' Stand-in for Ookii.Dialogs' FolderBrowserDialog: the members the programs call, shown through the
' Windows Forms folder dialog, which returns the chosen folder in SelectedPath.
Namespace Ookii.Dialogs

    Public Class FolderBrowserDialog
        Inherits Global.System.ComponentModel.Component

        Private ReadOnly _dialog As New Global.System.Windows.Forms.FolderBrowserDialog

        Public Property Description As String
            Get
                Return _dialog.Description
            End Get
            Set(value As String)
                _dialog.Description = value
            End Set
        End Property

        Public Property RootFolder As Environment.SpecialFolder
            Get
                Return _dialog.RootFolder
            End Get
            Set(value As Environment.SpecialFolder)
                _dialog.RootFolder = value
            End Set
        End Property

        Public Property SelectedPath As String
            Get
                Return _dialog.SelectedPath
            End Get
            Set(value As String)
                _dialog.SelectedPath = value
            End Set
        End Property

        Public Property ShowNewFolderButton As Boolean
            Get
                Return _dialog.ShowNewFolderButton
            End Get
            Set(value As Boolean)
                _dialog.ShowNewFolderButton = value
            End Set
        End Property

        Public Function ShowDialog() As DialogResult
            Return _dialog.ShowDialog()
        End Function

        ''' <summary>
        ''' Back to the defaults: no description, the desktop as root, no selected folder and the
        ''' new-folder button shown.
        ''' </summary>
        Public Sub Reset()
            _dialog.Reset()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _dialog.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
