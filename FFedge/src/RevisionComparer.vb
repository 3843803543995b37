Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient
Imports SolidEdgeFramework
Imports SolidEdgeFileProperties
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports FastFinderCommons

''' <summary>
''' Orders revisions by their RevBez label. When both labels parse as integers they compare as
''' numbers, so 9 precedes 10. Otherwise they compare as text, where "10" precedes "9". Equal
''' labels are ordered by file name without extension.
''' </summary>
Class RevisionComparer
    Implements IComparer(Of DB.Revision)
    Public Function Compare(sX As DB.Revision, sY As DB.Revision) As Integer Implements System.Collections.Generic.IComparer(Of DB.Revision).Compare
        Dim iX, iY As Integer
        Dim x As Boolean = Integer.TryParse(sX.RevBez, iX)
        Dim y As Boolean = Integer.TryParse(sY.RevBez, iY)
        Dim i As Integer
        If x And y Then
            i = iX.CompareTo(iY)
        Else
            i = sX.RevBez.CompareTo(sY.RevBez)
        End If
        If i = 0 Then
            i = System.IO.Path.GetFileNameWithoutExtension(sX.Filename).ToLower.CompareTo(System.IO.Path.GetFileNameWithoutExtension(sY.Filename).ToLower)
        End If
        Return i
    End Function
End Class
