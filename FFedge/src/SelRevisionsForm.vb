' Lists one SelRevisionControl per link in Panel1 so the user can choose a replacement revision
' for each. InitialDirectory must be set before Links, because it is copied into each control as
' the controls are built. SelectedLinks then reads the checked controls back and writes each
' chosen file into its link. The all and none buttons only change the check boxes.
Option Compare Text
Option Explicit On
Option Strict On

Imports FastFinderCommons

Friend Class SelRevisionsForm
    Private _InitialDirectory As String
    Public Property InitialDirectory As String
        Get
            Return _InitialDirectory
        End Get
        Set(value As String)
            _InitialDirectory = value
        End Set
    End Property

    Private _Links As List(Of DB.Link)
    Friend WriteOnly Property Links As List(Of DB.Link)
        Set(value As List(Of DB.Link))
            _Links = value
            With Panel1
                ' Layout is suspended while controls are added and resumed once at the end.
                .SuspendLayout()
                .Controls.Clear()
                For Each lnk As DB.Link In _Links
                    Dim rev As New SelRevisionControl With {.Revisions = lnk.Revisions, .InitialDirectory = _InitialDirectory}
                    ' Paths are compared lowercased through MyFileClass. If several revisions
                    ' match, the last one wins. If none match, aktuelleRevision stays Nothing and
                    ' the control starts unchecked.
                    Dim clink As New Configuration.MyFileClass(lnk.CurrentLink, DB.Config.AsString(Configuration.ConfigItem.LeereDatei, Nothing), False)
                    For Each r As DB.Revision In lnk.Revisions
                        Dim r2 As New Configuration.MyFileClass(r.Filename, DB.Config.AsString(Configuration.ConfigItem.LeereDatei, Nothing), False)
                        If r2.FullName.ToLower = clink.FullName.ToLower Then rev.aktuelleRevision = r
                    Next
                    ' After sorting, the last entry is the highest label. Example: labels 9 and 10
                    ' sort numerically, so 10 is preselected.
                    rev.SelectedRevision = lnk.Revisions(lnk.Revisions.Count - 1)
                    rev.Tag = lnk
                    rev.Dock = DockStyle.Top
                    .Controls.Add(rev)
                    ' Docked controls are placed in reverse z-order. Bringing each new control to
                    ' the front keeps the links top to bottom in list order.
                    rev.BringToFront()
                Next
                .ResumeLayout()
            End With
        End Set
    End Property

    Friend ReadOnly Property SelectedLinks As List(Of DB.Link)
        Get
            Dim Liste As New List(Of DB.Link)
            ' Only checked controls are returned. Their DB.Link objects are the caller's own, so
            ' SelectedLink is changed on the caller's links.
            For Each Revision As SelRevisionControl In Panel1.Controls
                If Revision.Checked Then
                    Dim Lnk As DB.Link = CType(Revision.Tag, DB.Link)
                    ' The file may come from the dialog rather than from the link's known
                    ' revisions.
                    Lnk.SelectedLink = Revision.SelectedRevision.Filename
                    Liste.Add(Lnk)
                End If
            Next
            Return Liste
        End Get
    End Property
    Private Sub SelRevisionsForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Button1.Text = DB.trans.Late(193, "OK")
        Button2.Text = DB.trans.Late(192, "Abbrechen")

        btnAlle.Text = DB.trans.Late(927, "alle")
        btnKeine.Text = DB.trans.Late(928, "keine")
        Label1.Text = DB.trans.Late(979, "Hier können Sie die verbauten Teile durch andere Revisionen des Teils ersetzen. Es werden Teile mit gleicher Bezeichnung mit allen Revisionen angeboten. Über Datei kann eine beliebige Ersetzung erfolgen.")
        Text = DB.trans.Late(980, "Verwendungen austauschen")
    End Sub

    ''' <summary>
    ''' Only the check boxes change; each combo box selection stays as it is.
    ''' </summary>
    Private Sub btnAlle_Click(sender As System.Object, e As System.EventArgs) Handles btnAlle.Click
        For Each sa As SelRevisionControl In Panel1.Controls
            sa.Checked = True
        Next
    End Sub

    Private Sub btnKeine_Click(sender As System.Object, e As System.EventArgs) Handles btnKeine.Click
        For Each sa As SelRevisionControl In Panel1.Controls
            sa.Checked = False
        Next
    End Sub
End Class
