' Shows a document's identifying fields as a read-only view. Assigning Document fills each label
' with the configured user-friendly field name and each text box with the matching value from the
' document.
Imports FastFinderCommons.DLM

Friend Class KennungView

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' There is no getter. Each assignment overwrites every label and text box, so the view always
    ''' reflects the last document set. Its members are read directly, so doc must not be Nothing.
    ''' </summary>
    Public WriteOnly Property Document() As FFDocument
        Set(ByVal doc As FFDocument)
            Me.LabelDokuBez.Text = DB.Config.UserFriendlyName(FieldIDs.DokuBez) & ":"
            Me.ToolTip.SetToolTip(Me.LabelDokuBez, DB.Config.UserFriendlyName(FieldIDs.DokuBez))
            Me.TextBoxDokuBez.Text = doc.Item(FieldIDs.DokuBez).asString
            Me.ToolTip.SetToolTip(Me.TextBoxDokuBez, DB.Config.UserFriendlyName(FieldIDs.DokuBez))

            Me.LabelArtikelNr.Text = DB.Config.UserFriendlyName(FieldIDs.ArtikelNr) & ":"
            Me.ToolTip.SetToolTip(Me.LabelArtikelNr, DB.Config.UserFriendlyName(FieldIDs.ArtikelNr))
            Me.TextBoxArtikelNr.Text = doc.Item(FieldIDs.ArtikelNr).asString

            Me.LabelRevision.Text = DB.Config.UserFriendlyName(FieldIDs.Revision) & ":"
            Me.TextBoxRevBez.Text = doc.RevBez

            Me.LabelStatus.Text = "       " & DB.Config.UserFriendlyName(FieldIDs.Status) & " 0"
            Me.LabelStatus.Status = doc.Status
            Me.LabelStatus.ImageList = DB.imgs.imgsSEStatus

            Me.LabelDateiname.Text = DB.Config.UserFriendlyName(FieldIDs.Dateiname) & ":"
            ' The text box shows only the last path segment, for example "b.txt" from a full path
            ' ending in "\b.txt". The tooltip keeps the full path.
            Dim f As FastFinderCommons.Configuration.MyFileClass = doc.FileName
            Me.TextBoxDateiname.Text = System.IO.Path.GetFileName(f.FullName)
            Me.ToolTip.SetToolTip(Me.TextBoxDateiname, f.FullName)

        End Set
    End Property

End Class
