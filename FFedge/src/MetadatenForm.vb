' Declares part of a partial Windows Forms class, holding a designer component container, two
' Boolean flags, a document-type string and a document reference as private state.
Imports Microsoft.VisualBasic
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.ComponentModel


Partial Friend Class MetadatenForm
    Inherits System.Windows.Forms.Form

    'Wordt vereist door de Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private doInitGUI As Boolean

    Private activeDocumentType As String

#Region "Private Variables"
    Private _FFDocument As FFDocument
    Private BenDefChanged As Boolean
#End Region

End Class
