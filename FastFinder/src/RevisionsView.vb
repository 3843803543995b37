' Shows a document's revisions as a stacked list of item controls, reusing the controls across
' calls. Display stores the row and tree view, asks the database for revisions, and then either
' fills the panel through DisplayRows or hides every child. DisplayRows reads the fields that
' Display set, so it must run after them. Selecting an item is passed on as SetCurrentDocument.
Imports FastFinderCommons

Partial Friend Class RevisionsView
    Inherits System.Windows.Forms.UserControl

    Friend Event SetCurrentDocument(ByVal row As DataRow)

    Friend Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Friend Sub DisplayNothing()
        For Each ctrl As Control In ScrollPanel.Controls
            ctrl.Visible = False
        Next
    End Sub

    Private _tv As DetailsHeadTreeView
    Private _DoksRow As DataRow

    Private DokuBez As String
    Private Erweiterung As String
    Friend Function Display(ByVal DoksRow As DataRow, ByVal tv As DetailsHeadTreeView) As Boolean
        _tv = tv 'das Ändern des Doknames kann den DocToTree ausfallen lassen
        _DoksRow = DoksRow
        DokuBez = DoksRow.Item(DLM.DFN(DLM.FieldIDs.Dokbez)).ToString
        Erweiterung = _DoksRow.Item(DLM.DFN(DLM.FieldIDs.Erw)).ToString

        Dim DoksRows() As System.Data.DataRow = Main._ADO_DB.GetRevisions(DoksRow)
        ' The list is shown only for more than one revision; with one or none, every child is
        ' hidden and False is returned.
        If DoksRows.Length > 1 Then
            DisplayRows(DoksRows)
            Return True
        Else
            DisplayNothing()
            Return False
        End If

    End Function

    Private Sub DisplayRows(ByVal DoksRows() As System.Data.DataRow)
        _tv.add(Main.trans.late(338, "Revisionsübersicht"), 7, Parent)

        Me.CtrlsPnl.Text = "" & Main.Config.UserFriendlyName(DLM.FieldIDs.Dokbez) & ":" & DokuBez & ""
        ScrollPanel.SuspendLayout()

        Try
            Dim height As Integer = 0
            ' Looping to the larger count hides surplus controls left from a longer earlier list;
            ' with 2 rows and 4 controls, indices 2 and 3 become hidden.
            For i As Integer = 0 To Math.Max(DoksRows.Length, ScrollPanel.Controls.Count) - 1
                Dim ItemControl As RevisionItemControl
                ' A handler is attached only when a control is created, so reused controls are
                ' never subscribed twice.
                If i >= ScrollPanel.Controls.Count Then
                    ItemControl = New RevisionItemControl
                    AddHandler ItemControl.SelectRow, AddressOf RevisionItemControl_SelectRow
                    ScrollPanel.Controls.Add(ItemControl)
                Else
                    ItemControl = CType(ScrollPanel.Controls.Item(i), RevisionItemControl)
                End If

                If i < DoksRows.Length Then
                    'hier nicht den filetitel anzeigen. der wäre bei einer neu erzeugten datei falsch, weil der stimmt dann nicht mit anderern dateien (der master datei) überein

                    '"SearchResults" haben keine vollständigen Pfade. vups. das wäre so wichtig
                    ItemControl.Display(DoksRows(i), DoksRows(i) Is _DoksRow)

                    height += ItemControl.Height
                    ItemControl.Visible = True
                    ItemControl.Dock = DockStyle.Top 'Top
                Else
                    ItemControl.Visible = False
                End If
            Next
        Finally
            ' Finally makes sure layout resumes even if an item fails to display.
            ScrollPanel.ResumeLayout(True)
        End Try
    End Sub

    Private Sub RevisionItemControl_SelectRow(ByVal row As DataRow)
        RaiseEvent SetCurrentDocument(row)
    End Sub

End Class
