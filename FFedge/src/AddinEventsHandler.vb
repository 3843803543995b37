Option Compare Text
Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration

''' <summary>
''' Receives the commands of the add-in's buttons (AddIn.AddInEvents) and runs what serves each.
''' Created in OnConnection with the AddIn; Dispose unhooks it. The button texts marked "zur
''' Laufzeit" are set in OnCommandUpdateUI, which also disables the commands that need a document
''' while none is open.
''' </summary>
Friend Class AddinEventsHandler
    Implements IDisposable

    ' Command state flags of OnCommandUpdateUI (seCmdActive_Enabled, _Checked, _ChangeText).
    Private Const CmdEnabled As Integer = 1
    Private Const CmdChecked As Integer = 2
    Private Const CmdChangeText As Integer = 4

    Private WithEvents AddInEvents As SolidEdgeFramework.ISEAddInEvents_Event

    Friend Sub New(ByVal AddIn As SolidEdgeFramework.AddIn)
        AddInEvents = AddIn.AddInEvents
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddInEvents = Nothing
    End Sub

    ''' <summary>The active document, Nothing when none is open.</summary>
    Private Function ActiveDoc() As FFDocument
        Try
            Dim d As SolidEdgeFramework.SolidEdgeDocument = CType(seApp.ActiveDocument, SolidEdgeFramework.SolidEdgeDocument)
            If d IsNot Nothing Then Return New FFDocument(d)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>Folder of the add-in; the programs of the product are installed beside it.</summary>
    Private Shared Function ProgramFolder() As String
        Return Path.GetDirectoryName(GetType(AddinEventsHandler).Assembly.Location)
    End Function

    Private Sub AddInEvents_OnCommandUpdateUI(ByVal CommandID As Integer, ByRef CommandFlags As Integer, ByRef MenuItemText As String, ByRef BitmapID As Integer) Handles AddInEvents.OnCommandUpdateUI
        Dim doc As FFDocument = ActiveDoc()
        CommandFlags = CmdEnabled
        Select Case CType(CommandID, Commands)
            Case Commands.ReserveFileName, Commands.FFViewer, Commands.about, Commands.Hilfe
            Case Commands.debug
                If DbgLevel.ToLower.Contains("debug") Then CommandFlags = CmdEnabled Or CmdChecked
            Case Commands.AutoUpdate
                CommandFlags = CmdChangeText
                MenuItemText = trans.Late(980, "Verwendungen austauschen")
                If doc IsNot Nothing AndAlso (TypeOf doc.SEDocument Is SolidEdgeDraft.DraftDocument OrElse TypeOf doc.SEDocument Is SolidEdgeAssembly.AssemblyDocument) Then CommandFlags = CmdEnabled Or CmdChangeText
            Case Commands.Pruefung
                CommandFlags = CmdChangeText
                If doc IsNot Nothing AndAlso doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInReview Then
                    MenuItemText = trans.Late(943, "an Bearbeiter zurückgeben")
                Else
                    MenuItemText = trans.Late(942, "Zur Prüfung geben")
                End If
                If doc IsNot Nothing Then CommandFlags = CmdEnabled Or CmdChangeText
            Case Else
                If doc Is Nothing Then CommandFlags = 0
        End Select
    End Sub

    Private Sub AddInEvents_OnCommand(ByVal CommandID As Integer) Handles AddInEvents.OnCommand
        Dbg("Info", "[AddinEventsHandler:OnCommand] " & CType(CommandID, Commands).ToString)
        Try
            Dim doc As FFDocument = ActiveDoc()
            Select Case CType(CommandID, Commands)
                Case Commands.Metadaten
                    ShowMetadaten(doc)
                Case Commands.Schriftkopf
                    ' The title block shows the drawing's properties: they are filled in the
                    ' metadata dialog, then the scale and the views are brought up to date.
                    If ShowMetadaten(doc) = DialogResult.OK Then
                        doc.setMassstab()
                        UpdateViews(doc)
                    End If
                Case Commands.ImportExport
                    ' Excel import and export are jobs of the admin program.
                    OpenWith(Path.Combine(ProgramFolder, "FFprep.exe"), "", Nothing)
                Case Commands.Kategorisierung
                    Kategorisieren(doc)
                Case Commands.Vorlage
                    Dim template As String = New Hintergrund(seApp).AskForNewTemplate()
                    If template IsNot Nothing AndAlso File.Exists(template) Then
                        ' The drawing's template (SummaryInformation 7) names its background.
                        doc.SEDocument.Properties.Item("SummaryInformation").PropertyByID(7).Value = template
                        UpdateViews(doc)
                    End If
                Case Commands.Massstab
                    doc.setMassstab()
                Case Commands.SaveAs
                    SaveAs(doc)
                Case Commands.SaveCopyAs
                    SaveCopyAs(doc)
                Case Commands.ReserveFileName
                    Dim form As New CopyFilenameForm
                    form.Extension = If(doc Is Nothing, ".par", doc.GetExtensionFromSEType)
                    form.MarkAsInWorkIsVisible = False
                    If form.ShowDialog() = DialogResult.OK Then SaveReservationToDB(form.MyPathAndName)
                Case Commands.OpenDraft
                    ' The drawing of a model bears the model's name (CopyFilenameForm proposes it so).
                    Dim draft As String = Path.ChangeExtension(doc.FileName.RealName, ".dft")
                    If File.Exists(draft) Then
                        seApp.Documents.Open(draft)
                    Else
                        MsgBox(String.Format(trans.Late(910, "Die Datei '{0}' existiert nicht mehr."), draft), MsgBoxStyle.Information, trans.Late(912, "Datei existiert nicht"))
                    End If
                Case Commands.AutoUpdate
                    ReplaceLinks(doc)
                Case Commands.Pruefung
                    Pruefung(doc)
                Case Commands.Freigabe
                    Freigabe(doc)
                Case Commands.Revision
                    NewRevision(doc)
                Case Commands.inDB
                    SaveDocToDB(doc, False)
                Case Commands.FFViewer, Commands.FFViewerSearch, Commands.FFViewerFilter
                    ' FastFinder reads no command-line arguments: each of these starts it.
                    OpenWith(Path.Combine(ProgramFolder, "FastFinder.exe"), "", Nothing)
                Case Commands.debug
                    ' Debug messages go to the log (twTraceListenerName) while this is on.
                    If DbgLevel.ToLower.Contains("debug") Then DbgLevel = "" Else DbgLevel = "debug"
                    MsgBox(trans.Late(1016, "Fehlersuchmodus") & ": " & If(DbgLevel.Length > 0, "debug", "-") & neueZeile & twTraceListenerName, MsgBoxStyle.Information, "FastFinder")
                Case Commands.FitView
                    Dim win As Object = seApp.ActiveWindow
                    If TypeOf win Is SolidEdgeDraft.SheetWindow Then
                        CType(win, SolidEdgeDraft.SheetWindow).FitEx(SolidEdgeDraft.SheetFitConstants.igBestFit)
                    Else
                        CType(win, SolidEdgeFramework.Window).View.Fit()
                    End If
                Case Commands.Hilfe
                    Dim help As String = Path.Combine(ProgramFolder, "FastFinder.chm")
                    If File.Exists(help) Then
                        Process.Start(help)
                    Else
                        MsgBox(String.Format(trans.Late(910, "Die Datei '{0}' existiert nicht mehr."), help), MsgBoxStyle.Information, trans.Late(46, "Hilfe"))
                    End If
                Case Commands.about
                    MsgBox("FastFinder 8.7.4.269" & neueZeile & "FastFinderCommons " & FFCVersion() & neueZeile & "Solid Edge " & seApp.Version & neueZeile &
                           trans.Late(60, "Lizenz") & ": " & Config.AsString(ConfigItem.LicenceName), MsgBoxStyle.Information, trans.Late(721, "Versionsinfo."))
            End Select
        Catch ex As Exception
            ExceptionBoxForm.ExceptionBox(CType(CommandID, Commands).ToString, ex)
        End Try
    End Sub

    Private Function ShowMetadaten(ByVal doc As FFDocument) As DialogResult
        MetaDaten.Document = doc
        MetaDaten.Text = trans.Late(684, "Metadaten bearbeiten")
        Return MetaDaten.ShowDialog()
    End Function

    Private Sub UpdateViews(ByVal doc As FFDocument)
        If doc.SEDocument.Type <> SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then Exit Sub
        For Each v As SolidEdgeDraft.DrawingView In CType(doc.SEDocument, SolidEdgeDraft.DraftDocument).ActiveSheet.DrawingViews
            If Not v.IsUpToDate Then v.Update()
        Next
    End Sub

    Private Sub Kategorisieren(ByVal doc As FFDocument)
        Dim KatForm As New KategorisierungForm
        Select Case GetKatTypeFromDocumentTypeConstants(doc.SEDocument.Type)
            Case KatType.Assembly
                KatForm.KatTable = KatAssemb
            Case KatType.Part
                KatForm.KatTable = KatPart
            Case KatType.Draft
                KatForm.KatTable = KatDraft
            Case Else
                MsgBox(trans.Late(921, "Dokumente diesen Typs werden nicht kategorisiert."), MsgBoxStyle.Information)
                Exit Sub
        End Select
        KatForm.Document = doc
        KatForm.ShowDialog()
        KatForm.Dispose()
    End Sub

    ''' <summary>
    ''' Asks for the new name (the dialog comes back with Retry after the metadata were completed
    ''' for the name generator), clears the fields of the old file and saves under the new name.
    ''' </summary>
    Private Sub SaveAs(ByVal doc As FFDocument)
        Dim form As New CopyFilenameForm
        Do
            form.Daten = doc
        Loop While form.DialogResult = DialogResult.Retry
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim newName As String = form.MyPathAndName
        doc.updateForSave(False)
        If form.MarkAsInWork Then doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInWork
        doc.SEDocument.SaveAs(newName)
    End Sub

    ''' <summary>
    ''' Writes a copy without touching the original (noSaveAction), then opens the copy, clears the
    ''' fields a copy must not keep and saves it; the chosen option keeps the copy open, closes the
    ''' original, or closes the copy again (which writes it to the database).
    ''' </summary>
    Private Sub SaveCopyAs(ByVal doc As FFDocument)
        Dim form As New CopyFilenameForm
        form.useSaveOptions = True
        Do
            form.Daten = doc
        Loop While form.DialogResult = DialogResult.Retry
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim newName As String = form.MyPathAndName
        ' A copy under the document's own name is the document itself.
        If New MyFileClass(newName, Config.AsString(ConfigItem.DirectoryOfOriginals), False).FullName = doc.FileName.FullName Then Exit Sub
        noSaveAction = True
        Try
            doc.SEDocument.SaveCopyAs(newName)
        Finally
            noSaveAction = False
        End Try
        Dim copy As New FFDocument(CType(seApp.Documents.Open(newName), SolidEdgeFramework.SolidEdgeDocument))
        copy.updateForSave(True)
        If form.MarkAsInWork Then copy.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInWork
        copy.SEDocument.Save()
        Select Case form.selectedOption
            Case "OpenCopy"
            Case "CloseAndOpenCopy"
                doc.SEDocument.Close(False)
            Case Else
                copy.SEDocument.Close(False)
                doc.SEDocument.Activate()
        End Select
    End Sub

    ''' <summary>
    ''' NewRevisionForm proposes the next revision and its file name; the document takes the new
    ''' revision and text and is saved under the new name, the old revision's file stays.
    ''' </summary>
    Private Sub NewRevision(ByVal doc As FFDocument)
        Dim form As New NewRevisionForm
        form.Daten = doc
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim newName As String = form.MyPathAndName
        doc.RevBez = form.Revision
        doc.RevText = form.RevText
        doc.updateForNewRevision()
        If form.MarkAsInWork Then doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInWork
        doc.SEDocument.SaveAs(newName)
    End Sub

    ''' <summary>
    ''' Gives the document to the chosen checker (status in review) or back to its author (status in
    ''' work, the first entry of the list) and offers the e-mail to that person. The document is then
    ''' saved by the user.
    ''' </summary>
    Private Sub Pruefung(ByVal doc As FFDocument)
        Dim form As New PrueferForm
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        If form.UserName = trans.Late(943, "an Bearbeiter zurückgeben") Then
            doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInWork
        Else
            doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusInReview
            doc(DLM.FieldIDs._Checker) = New FFDocument.SEPropType(form.UserName, Config.DokColumnByFieldID(DLM.FieldIDs._Checker))
        End If
        Dim mail As New E_Mail(doc)
        mail.ShowDialog()
    End Sub

    ''' <summary>
    ''' The FastFinder release is the DLM status, which counts while the Solid Edge status is
    ''' available; status 0 takes a release back.
    ''' </summary>
    Private Sub Freigabe(ByVal doc As FFDocument)
        Dim form As New FreigabeForm
        form.Status = doc.Status
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Name As String = Config.AsString(ConfigItem.BenutzerName)
        If Name.Length = 0 Then Name = GlobalDLM.UserName
        doc.SEDocument.Status = SolidEdgeFramework.DocumentStatus.igStatusAvailable
        doc.DLMStatus = CInt(form.Status)
        doc(DLM.FieldIDs.StatusDatum) = New FFDocument.SEPropType(Now, Config.DokColumnByFieldID(DLM.FieldIDs.StatusDatum))
        doc(DLM.FieldIDs.StatusVon) = New FFDocument.SEPropType(Name, Config.DokColumnByFieldID(DLM.FieldIDs.StatusVon))
    End Sub

    ''' <summary>
    ''' Offers, for each part of an assembly or model of a drawing, the revisions of the same
    ''' document (same DokBez and type in the database) and puts the chosen ones in place.
    ''' </summary>
    Private Sub ReplaceLinks(ByVal doc As FFDocument)
        Dim Links As New List(Of DB.Link)
        Dim isDraft As Boolean = doc.SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
        Dim used As New List(Of KeyValuePair(Of String, Object))
        If isDraft Then
            For Each ml As SolidEdgeDraft.ModelLink In CType(doc.SEDocument, SolidEdgeDraft.DraftDocument).ModelLinks
                used.Add(New KeyValuePair(Of String, Object)(ml.FileName, ml))
            Next
        Else
            For Each occ As SolidEdgeAssembly.Occurrence In CType(doc.SEDocument, SolidEdgeAssembly.AssemblyDocument).Occurrences
                If Not used.Any(Function(x) x.Key = occ.OccurrenceFileName) Then used.Add(New KeyValuePair(Of String, Object)(occ.OccurrenceFileName, occ))
            Next
        End If
        For Each u As KeyValuePair(Of String, Object) In used
            Dim f As New MyFileClass(u.Key, Config.AsString(ConfigItem.DirectoryOfOriginals), False)
            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.DocPathAndName), f.FullName)
            Dim DokuBez As String = DLM.getString(GlobalDLM.SQLExecute(String.Format("SELECT {0} FROM {1} WHERE {2} = @{2}", DLM.DFN(DLM.FieldIDs.DokBez), DLM.Tables(0).Name, DLM.DFN(DLM.FieldIDs.DocPathAndName)), 2, "DLM_SE"), "")
            Dim Revisions As List(Of DB.Revision) = FindRevisions(DokuBez, f.Extension)
            If Revisions.Count > 1 Then Links.Add(New DB.Link(u.Key, DokuBez, Revisions, u.Value))
        Next
        If Links.Count = 0 Then
            MsgBox(trans.Late(980, "Verwendungen austauschen") & ": -", MsgBoxStyle.Information, "FastFinder")
            Exit Sub
        End If
        Dim form As New SelRevisionsForm
        form.InitialDirectory = doc.FileName.Path
        form.Links = Links
        If form.ShowDialog() <> DialogResult.OK Then Exit Sub
        For Each lnk As DB.Link In form.SelectedLinks
            If isDraft Then
                CType(lnk.Occurrence, SolidEdgeDraft.ModelLink).ChangeSource(lnk.SelectedLink)
            Else
                CType(lnk.Occurrence, SolidEdgeAssembly.Occurrence).Replace(lnk.SelectedLink, True)
            End If
        Next
    End Sub

End Class
