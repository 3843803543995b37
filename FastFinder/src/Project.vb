' Copies, revises or re-creates a set of linked CAD documents. Starting from one source document,
' it copies the models it references into a destination directory under new names, points each
' copy's links at the new files, rewrites document properties according to the chosen mode, and
' records the results in the database. Callers set the settings properties, call doIt, and then
' call finish to quit the revision manager application. doIt either passes a model to copy, which
' follows linked documents recursively and collects the drawings that reference each copied model,
' or treats a .dft source as a drawing whose links are copied first. Collected drawings are
' handled last by copyDraft, and both routines share listOfCopiedFiles so that no file is copied
' twice.
Imports System.IO
Imports System.Linq
Imports FastFinderCommons

Public Class Project

    ''' <summary>
    ''' Raised for each progress step and each skip reason. The second argument is often a status
    ''' text rather than a file name, and the first may be empty or a label.
    ''' </summary>
    Public Event Copying(ByVal fromFileName As String, ByVal toFileName As String)
    ''' <summary>
    ''' Every document opened during a run comes from this application, and finish quits it.
    ''' </summary>
    Private revisionManagerApplication As RevisionManager.Application
    Private seProperties As SEProperties
    ''' <summary>
    ''' This name generator is shared across calls. getDestinationValues sets its extension, row and
    ''' configuration before each read of Filename, so those assignments must come first.
    ''' </summary>
    Private gf As FastFinderCommons.GenerateFileName
    Private db As SQL_Save
    ''' <summary>
    ''' Maps the lower-cased watched source path to the full destination name. copy adds an entry
    ''' before it follows a model's links, so a repeated or cyclic reference finds the entry and
    ''' reuses that copy instead of copying again.
    ''' </summary>
    Private listOfCopiedFiles As Dictionary(Of String, String)
    ''' <summary>
    ''' Holds drawing rows queued during copy. doIt processes them after all models have been
    ''' copied, and Contains keeps a row from being queued twice.
    ''' </summary>
    Private listOfDraftsToCopy As List(Of DataRow)

    ''' <summary>
    ''' Chooses how getDestinationValues derives names and revisions, and how updatingTheNewFile
    ''' rewrites the properties of each copy.
    ''' </summary>
    Public Enum Possibilities As Byte
        copyProject
        reviseProject
        newProject
    End Enum
    Private _Possibility As Possibilities = Possibilities.newProject
    Private _srcFileName, _srcBasePath, _srcProject As String
    Private _srcDocument As DataRow
    ''' <summary>
    ''' Whether this path is in UNC or local form decides which form the source paths are converted
    ''' to. getDestinationPath can then compare source and destination prefixes in the same form.
    ''' </summary>
    Private _dstBasePath As String = "Z:\Daten\VALRETIA_FFDemo\_autogen"
    Private _preserveDirectoryStructure As Boolean = True
    Private _RestrictToProject As Boolean = False
    Private _RestrictToNotBaselined As Boolean = True
    Private _RestrictToPath As String
    Private _noDrafts As Boolean
    ''' <summary>
    ''' Marked files keyed by lower-cased watched path. When this is Nothing or empty, copy and
    ''' copyDraft apply no mark filter.
    ''' </summary>
    Private _onlyTheseFiles As Dictionary(Of String, UsageFilter.NodeData)
    Private _keepProperties As Boolean = False
    Private _dstProject As String = "dstProject"
    Private _RevisionsText As String = ""

    ''' <summary>
    ''' If any step fails, a message box is shown and the fields after the failing step stay
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Try
            revisionManagerApplication = New RevisionManager.Application
            seProperties = New SEProperties
            gf = New FastFinderCommons.GenerateFileName(Config, GlobalDLM)
            Dim dConf As New FastFinderCommons.Configuration.DateinamenAssiConfigClass
            dConf.GetFromConfig(Config)

            db = New SQL_Save(revisionManagerApplication)
            listOfCopiedFiles = New Dictionary(Of String, String)
            listOfDraftsToCopy = New List(Of DataRow)
        Catch ex As Exception
            FastFinderCommons.Utils.ExceptionBox("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Quits the application and ignores any errors. After this call the instance can no longer
    ''' open documents.
    ''' </summary>
    Public Sub finish()
        Try
            revisionManagerApplication.Quit()
            revisionManagerApplication = Nothing
        Catch ex As Exception

        End Try
    End Sub

#Region "settings"

    Public WriteOnly Property Possibility() As Possibilities
        Set(ByVal value As Possibilities)
            _Possibility = value
        End Set
    End Property

    ''' <summary>
    ''' Set dstBasePath before this property. The source base path is converted to the UNC or local
    ''' form of whatever _dstBasePath holds at the moment of assignment.
    ''' </summary>
    Public WriteOnly Property srcDocument() As DataRow
        Set(ByVal value As DataRow)
            _srcDocument = value
            _srcFileName = value(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString
            _srcBasePath = Path.GetDirectoryName(_srcFileName)
            _srcProject = value(DLM.DFN(DLM.FieldIDs.i26_Projekt)).ToString

            If unc.isUNC(_dstBasePath) Then
                _srcBasePath = unc.toUNC(_srcBasePath)
            Else
                _srcBasePath = unc.toLocal(_srcBasePath)
            End If
        End Set
    End Property
    Public ReadOnly Property srcFileName() As String
        Get
            Return _srcFileName
        End Get
    End Property
    Public Property srcBasePath() As String
        Get
            Return _srcBasePath
        End Get
        Set(ByVal value As String)
            ' A path outside the watched directories gives an empty string, and in that case the
            ' current base path is kept.
            Dim d As String = unc.getWatchedPathAndName(value)
            If d.Length > 0 Then
                If unc.isUNC(_dstBasePath) Then
                    _srcBasePath = unc.toUNC(d)
                Else
                    _srcBasePath = unc.toLocal(d)
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property srcProject() As String
        Get
            Return _srcProject
        End Get
    End Property

    Public WriteOnly Property dstBasePath() As String
        Set(ByVal value As String)
            ' Nothing becomes an empty string, so getDestinationPath can safely test Length.
            If value Is Nothing Then
                _dstBasePath = ""
            Else
                _dstBasePath = value
            End If
        End Set
    End Property
    Public WriteOnly Property preserveDirectoryStructure() As Boolean
        Set(ByVal value As Boolean)
            _preserveDirectoryStructure = value
        End Set
    End Property

    Public WriteOnly Property RestrictToProject() As Boolean
        Set(ByVal value As Boolean)
            _RestrictToProject = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the value back to the configuration when it differs, so the choice carries over to
    ''' later runs.
    ''' </summary>
    Public WriteOnly Property RestrictToNotBaselined() As Boolean
        Set(ByVal value As Boolean)
            _RestrictToNotBaselined = value
            If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.fertig_freigegebene_ausschliessen) <> value Then
                Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.fertig_freigegebene_ausschliessen) = value
            End If
        End Set
    End Property

    Public Property RestrictToPath() As String
        Get
            Return _RestrictToPath
        End Get
        Set(ByVal value As String)
            ' Stored in watched form. An unwatched path gives an empty string, which isRestricted
            ' treats as no path restriction, while the configuration still receives the value
            ' exactly as passed.
            _RestrictToPath = unc.getWatchedPathAndName(value)
            If Config.AsString(FastFinderCommons.Configuration.ConfigItem.path_begrenzen) <> value Then
                Config.AsString(FastFinderCommons.Configuration.ConfigItem.path_begrenzen) = value
            End If
        End Set
    End Property
    Public WriteOnly Property noDrafts() As Boolean
        Set(ByVal value As Boolean)
            _noDrafts = value
        End Set
    End Property

    Friend WriteOnly Property onlyTheseFiles() As List(Of UsageFilter.NodeData)
        Set(ByVal value As List(Of UsageFilter.NodeData))
            ' Rebuilt from scratch on every set. Entries whose path is unwatched or can't be read
            ' are dropped silently, and for duplicate paths the first entry wins. An empty list
            ' leaves an empty dictionary, which switches the filter off.
            _onlyTheseFiles = New Dictionary(Of String, UsageFilter.NodeData)
            For Each f As UsageFilter.NodeData In value
                Dim fN As String = ""
                Try
                    fN = unc.getWatchedPathAndName(f.DoksRow(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString)
                    If fN.Length > 0 Then
                        If Not _onlyTheseFiles.ContainsKey(fN.ToLower) Then _onlyTheseFiles.Add(fN.ToLower, f)
                    End If
                Catch ex As Exception

                End Try
            Next
        End Set
    End Property

    Public WriteOnly Property keepProperties() As Boolean
        Set(ByVal value As Boolean)
            _keepProperties = value
        End Set
    End Property

    Public WriteOnly Property dstProject() As String
        Set(ByVal value As String)
            _dstProject = value
        End Set
    End Property
    Public WriteOnly Property RevisionsText() As String
        Set(ByVal value As String)
            _RevisionsText = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs one job. A model source goes straight to copy; a drawing source is queued while its
    ''' linked models are copied. Queued drawings are then copied with copyDraft.
    ''' </summary>
    Friend Sub doIt() ' source file, target directory
        Dim revisionManagerDocument As RevisionManager.Document
        revisionManagerDocument = revisionManagerApplication.Open(_srcFileName)
        If Path.GetExtension(_srcFileName).ToLower.Equals(".dft") Then
            ' The drawing itself is not passed to copy. Queuing it lets copyDraft later redirect
            ' its links to the model copies made in the loop below.
            If Not _srcDocument Is Nothing Then listOfDraftsToCopy.Add(_srcDocument)

            Dim links As RevisionManager.LinkedDocuments
            links = revisionManagerDocument.LinkedDocuments()
            If links IsNot Nothing Then
                ' The linked-document collection is indexed from 1.
                For i As Integer = 1 To links.Count
                    Dim b As RevisionManager.Document = links(i)
                    copy(b)
                Next
            End If

        Else
            copy(revisionManagerDocument, _srcDocument)
        End If
        ' noDrafts discards both the source drawing and any drawings that copy collected.
        If _noDrafts Then listOfDraftsToCopy.Clear()
        If listOfDraftsToCopy.Count = 0 Then
            RaiseEvent Copying("", " keine Zeichnung zu kopieren.")
        End If

        ' Drawings run last because copyDraft only redirects links to files already recorded in
        ' listOfCopiedFiles.
        For Each a As DataRow In listOfDraftsToCopy
            Dim fn As String = a(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString
            copyDraft(revisionManagerApplication.Open(fn))
        Next
        GlobalDLM.LastDBChange = Now
    End Sub

    ' returns DestinationFileName or "" if file not copied
    Private Function copy(ByVal revisionManagerDocument As RevisionManager.Document, Optional ByVal DoksRow As DataRow = Nothing) As String
        ' Checks run in this order: restriction, mark filter, already copied, source equals
        ' target. Only after all four does the file get copied. The result is the destination
        ' name, or an empty string when nothing was copied.
        If IO.File.Exists(revisionManagerDocument.FullName) Then
            Dim srcVBRelation As String
            srcVBRelation = unc.getWatchedPathAndName(revisionManagerDocument.FullName)
            If srcVBRelation.Length = 0 Then srcVBRelation = revisionManagerDocument.FullName ' useful for debugging when SolidEdge files not watched 

            If DoksRow Is Nothing Then
                ' Without a supplied row, the database row is found by the checksum of the watched
                ' path. It can be Nothing when no table holds that checksum.
                DoksRow = FindRowByLinkColumn(DLM.Checksum(unc.getWatchedPathAndName(revisionManagerDocument.FullName)), DLM.FieldIDs.i10_CheckSum)
            End If

            If isRestricted(srcVBRelation) Then Return "" ' nur Dateien übertragen, die auch im Volume Basis Pfad liegen

            If Not (_onlyTheseFiles Is Nothing OrElse _onlyTheseFiles.Count <= 0) Then
                If Not _onlyTheseFiles.ContainsKey(srcVBRelation.ToLower) Then
                    RaiseEvent Copying(srcVBRelation, trans.late(1063, " --> nicht markiert"))
                    Return ""
                End If
            End If

            ' The file was already copied in this run. The document's link is pointed at that
            ' copy, and its name is returned so the caller relinks to it as well.
            If listOfCopiedFiles.ContainsKey(srcVBRelation.ToLower) Then
                revisionManagerDocument.Replace(listOfCopiedFiles.Item(srcVBRelation.ToLower))

                RaiseEvent Copying(srcVBRelation, trans.late(1064, " --> wurde schon kopiert"))
                Return listOfCopiedFiles.Item(srcVBRelation.ToLower)
            ElseIf listOfCopiedFiles.Values.Any(Function(v) String.Equals(v, srcVBRelation, StringComparison.OrdinalIgnoreCase)) Then
                RaiseEvent Copying(srcVBRelation, trans.late(1064, " --> wurde schon kopiert"))
                Return ""
            End If

            ' Builds a snapshot of the row as field ID to text for the name generator. Fields that
            ' fail, including every field when DoksRow is Nothing, are skipped, so relV may be
            ' empty.
            Dim relV As New Dictionary(Of DLM.FieldIDs, String)
            For Each f As DLM.FieldSpec In DLM.Tables(0).Fields
                Try
                    relV.Add(f.FieldID, DoksRow(DLM.DFN(f.FieldID)).ToString)
                Catch ex As Exception
                End Try
            Next

            Dim Values As Dictionary(Of String, String)
            Values = getDestinationValues(revisionManagerDocument, relV)

            If Not Directory.Exists(Values("DestinationPath")) Then Directory.CreateDirectory(Values("DestinationPath"))
            Dim dstFileName As String = Path.Combine(Values("DestinationPath"), Values("DestinationFileName")) & Values("Extension")
            ' A case-sensitive comparison. Example: copyProject with an empty dstBasePath and
            ' preserved structure keeps the same directory and name, so the file is skipped here.
            If dstFileName.Equals(srcVBRelation) Then
                RaiseEvent Copying(srcVBRelation, trans.late(1065, " --> nicht kopiert (Quelle = Ziel)"))
                Return ""
            End If
            RaiseEvent Copying(srcVBRelation, " --> " & dstFileName)
            ' The entry is recorded before the file is copied and before its links are followed.
            ' Recursive calls that reach this file again therefore take the already-copied branch.
            listOfCopiedFiles.Add(srcVBRelation.ToLower, dstFileName)

            ' Captured before any property is changed, so updatingTheNewFile can restore it when
            ' keepProperties is set.
            Dim oldStatus As SolidEdgeFramework.DocumentStatus = revisionManagerDocument.Status ' so egal wie der wert

            ' Any existing target is removed first, including read-only ones, so the copy does not
            ' collide with an old file.
            DeleteFile(dstFileName)
            If FastFinderCommons.Configuration.isSEExtension(Values("Extension")) Then
                Dim i2 As Integer = revisionManagerDocument.Copy(dstFileName)
                Try
                    ' In revise mode, the original document gets the chosen DocNum when its own
                    ' differs and is saved to the database again. The numbers differ, for example,
                    ' when a DocNum shorter than two characters was replaced by the file name.
                    If _Possibility = Possibilities.reviseProject Then
                        If Not revisionManagerDocument.DocNum.Equals(Values("DocNum")) Then
                            RaiseEvent Copying("DocNum update", revisionManagerDocument.FullName)
                            If seProperties.open(revisionManagerDocument.FullName, False) Then
                                seProperties.write(DLM.FieldIDs.i2_DokVB, Values("DocNum"))
                                db.SaveDocToDB(revisionManagerDocument.FullName, revisionManagerDocument, seProperties)
                                seProperties.close()
                            Else
                                RaiseEvent Copying("Error DocNum update", revisionManagerDocument.FullName)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Closed here so the shared property reader is not left open before the next
                    ' open call.
                    seProperties.close()
                    RaiseEvent Copying(revisionManagerDocument.FullName, "Can't update original DocNum ")
                    Debug.WriteLine("Can't update original DocNum " & revisionManagerDocument.FullName)
                End Try
                ' A name reservation is stored for new projects, and for revisions that use the
                ' file-name assistant.
                If (_Possibility = Possibilities.reviseProject And Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.DateinamenAssi)) Or _Possibility = Possibilities.newProject Then
                    db.SaveReservationToDB(dstFileName)
                End If

                RaiseEvent Copying(" Bearbeite verbaute Modelle (Links) von ", dstFileName)
                Dim links As RevisionManager.LinkedDocuments
                links = revisionManagerDocument.LinkedDocuments()
                If links IsNot Nothing Then
                    ' Each existing link is opened and copied recursively. A non-empty result,
                    ' either a new copy or an earlier one, becomes the link's new target. An empty
                    ' result leaves the link pointing at the original file.
                    For i As Integer = 1 To links.Count
                        Dim b As RevisionManager.Document = links(i)
                        If IO.File.Exists(b.FullName) Then
                            Dim c As RevisionManager.Document = revisionManagerApplication.Open(b.FullName)
                            Dim fn As String = copy(c)
                            If fn.Length > 0 Then b.Replace(fn)
                        Else
                            RaiseEvent Copying(b.FullName, " existiert nicht.")
                        End If
                        ' Lets the UI process messages during long link loops.
                        Application.DoEvents()
                    Next
                End If
                ' Saves the redirected links before the destination file's properties are opened.
                revisionManagerDocument.SaveAllLinks()

                RaiseEvent Copying(" Fertig : Bearbeite verbaute Modelle (Links) von ", dstFileName)

                ' The revision is written first, then updatingTheNewFile runs, then the database
                ' save, so the database sees the final values. For copyProject without
                ' keepProperties, and for newProject, setSEPropertiesForCopy blanks the revision
                ' written here.
                If seProperties.open(dstFileName, False) Then
                    seProperties.write(DLM.FieldIDs.i3_RevBez, Values("Revision"))
                    updatingTheNewFile(dstFileName, Values, oldStatus)
                    db.SaveDocToDB(dstFileName, revisionManagerDocument, seProperties)
                    seProperties.close()
                    RaiseEvent Copying(" Fertig ", dstFileName)
                Else
                    RaiseEvent Copying(" Error ", dstFileName)
                End If
                ' Queues the drawings that reference this model. AddAll returns one row per
                ' drawing, and Contains compares row references, so a drawing reached through
                ' several models is queued once.
                If Not DoksRow Is Nothing Then
                    For Each m As DataRow In GetDirectMembers(DoksRow)
                        If Not listOfDraftsToCopy.Contains(m) Then listOfDraftsToCopy.Add(m)
                    Next
                End If
            Else
                Try
                    ' Files that are not SE documents are copied at file level from the watched
                    ' path, and the document's link is then pointed at the copy.
                    File.Copy(srcVBRelation, dstFileName)
                    Dim j2 As Integer = revisionManagerDocument.Replace(dstFileName)
                    RaiseEvent Copying(" Fertig ", dstFileName)
                Catch ex As Exception
                    RaiseEvent Copying(" Problem: " & ex.Message, dstFileName)
                End Try
            End If
            Return dstFileName
        Else
            RaiseEvent Copying(revisionManagerDocument.FullName, " existiert nicht.")
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Copies one drawing. Unlike copy, it does not follow links, does not add itself to
    ''' listOfCopiedFiles and has no already-copied check. It only redirects links to models copied
    ''' before it.
    ''' </summary>
    Private Sub copyDraft(ByVal revisionManagerDocument As RevisionManager.Document)
        If IO.File.Exists(revisionManagerDocument.FullName) Then
            RaiseEvent Copying(revisionManagerDocument.FullName, " checking")
            Dim srcVBRelation As String
            srcVBRelation = unc.getWatchedPathAndName(revisionManagerDocument.FullName)
            If srcVBRelation.Length = 0 Then
                RaiseEvent Copying(revisionManagerDocument.FullName, " not in watched dirs.")
                srcVBRelation = revisionManagerDocument.FullName ' useful for debugging when SolidEdge files not watched 
            End If
            If isRestricted(srcVBRelation) Then
                RaiseEvent Copying(srcVBRelation, " checking")
                Return ' nur Dateien übertragen, die auch im Volume Basis Pfad liegen
            End If
            If Not (_onlyTheseFiles Is Nothing OrElse _onlyTheseFiles.Count <= 0) Then
                If Not _onlyTheseFiles.ContainsKey(srcVBRelation.ToLower) Then
                    RaiseEvent Copying(srcVBRelation, trans.late(1063, " --> nicht markiert"))
                    Return
                End If
            End If
            Dim DoksRow As DataRow
            ' The row is always found by checksum here, because queued rows are passed on only as
            ' file names.
            DoksRow = FindRowByLinkColumn(DLM.Checksum(unc.getWatchedPathAndName(revisionManagerDocument.FullName)), DLM.FieldIDs.i10_CheckSum)

            Dim relV As New Dictionary(Of DLM.FieldIDs, String)
            For Each f As DLM.FieldSpec In DLM.Tables(0).Fields
                Try
                    relV.Add(f.FieldID, DoksRow(DLM.DFN(f.FieldID)).ToString)
                Catch ex As Exception
                End Try
            Next

            Dim Values As Dictionary(Of String, String)
            Values = getDestinationValues(revisionManagerDocument, relV)
            If Not Directory.Exists(Values("DestinationPath")) Then Directory.CreateDirectory(Values("DestinationPath"))
            Dim dstFileName As String = Path.Combine(Values("DestinationPath"), Values("DestinationFileName")) & Values("Extension")
            If dstFileName.Equals(srcVBRelation) Then
                RaiseEvent Copying(srcVBRelation, trans.late(1065, " --> nicht kopiert (Quelle = Ziel)"))
                Return
            End If
            Dim oldStatus As SolidEdgeFramework.DocumentStatus = revisionManagerDocument.Status ' so egal wie der wert

            DeleteFile(dstFileName)
            RaiseEvent Copying(srcVBRelation, " --> " & dstFileName)
            Dim result As Integer = revisionManagerDocument.Copy(dstFileName)

            Try
                If _Possibility = Possibilities.reviseProject Then
                    ' In revise mode the original's DocNum is updated as in copy, but the original
                    ' is not saved to the database again.
                    If Not revisionManagerDocument.DocNum.Equals(Values("DocNum")) Then
                        If seProperties.open(revisionManagerDocument.FullName, False) Then
                            seProperties.write(DLM.FieldIDs.i2_DokVB, Values("DocNum"))
                            seProperties.close()
                        Else
                            RaiseEvent Copying("Error DocNum update", revisionManagerDocument.FullName)
                        End If
                    End If
                End If
            Catch ex As Exception
                seProperties.close()
                RaiseEvent Copying(revisionManagerDocument.FullName, "Can't update original DocNum ")
                Debug.WriteLine("Can't update original DocNum " & revisionManagerDocument.FullName)
            End Try

            Dim links As RevisionManager.LinkedDocuments
            links = revisionManagerDocument.LinkedDocuments()
            ' Only links to files recorded in listOfCopiedFiles are redirected. Any other link
            ' keeps pointing at its original file.
            If links IsNot Nothing Then
                For i As Integer = 1 To links.Count
                    Dim b As RevisionManager.Document = links(i)
                    Dim n As String = unc.getWatchedPathAndName(b.FullName)
                    If n.Length = 0 Then n = b.FullName ' useful for debugging when SolidEdge files not watched 
                    If listOfCopiedFiles.ContainsKey(n.ToLower) Then
                        b.Replace(listOfCopiedFiles.Item(n.ToLower))
                        Application.DoEvents()
                    End If
                Next
            End If

            ' Same order as in copy: revision, property rewrite, database save, close.
            If seProperties.open(dstFileName, False) Then
                seProperties.write(DLM.FieldIDs.i3_RevBez, Values("Revision"))
                updatingTheNewFile(dstFileName, Values, oldStatus)
                db.SaveDocToDB(dstFileName, revisionManagerDocument, seProperties)
                seProperties.close()
            Else
                RaiseEvent Copying(" Error ", dstFileName)
            End If
        Else
            RaiseEvent Copying(revisionManagerDocument.FullName, " existiert nicht.")
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the file must be skipped and reports the reason through Copying. Property
    ''' checks run only for SE extensions and only when a restriction flag is set. If the properties
    ''' can't be opened, those checks are skipped and the path check still applies.
    ''' </summary>
    Private Function isRestricted(ByVal oldFileName As String) As Boolean
        If FastFinderCommons.Configuration.isSEExtension(Path.GetExtension(oldFileName).ToLower) Then
            If _RestrictToProject Or _RestrictToNotBaselined Then
                If seProperties.open(oldFileName, True) Then
                    If _RestrictToProject Then
                        ' The project property must equal the source project exactly, with case
                        ' counting. A missing property reads as an empty string.
                        If Not seProperties.read(DLM.FieldIDs.i26_Projekt, "").ToString.Equals(_srcProject) Then
                            RaiseEvent Copying(oldFileName, trans.late(1062, " --> gehört nicht zum Projekt"))
                            seProperties.close()
                            Return True
                        End If
                    End If
                    If _RestrictToNotBaselined Then
                        ' A missing status defaults to Available, so files without a status pass
                        ' this check.
                        Dim ds As SolidEdgeConstants.DocumentStatus = seProperties.read(DLM.FieldIDs.i12_Status, SolidEdgeConstants.DocumentStatus.igStatusAvailable)
                        If ds = SolidEdgeConstants.DocumentStatus.igStatusBaselined Then
                            RaiseEvent Copying(oldFileName, trans.late(559, "Festgeschrieben"))
                            seProperties.close()
                            Return True
                        Else
                            ' A value of "4" in the older status field is treated like a baselined
                            ' status.
                            Dim obsolet = seProperties.read(DLM.FieldIDs.i11_Status, "").ToString
                            If obsolet = "4" Then
                                RaiseEvent Copying(oldFileName, trans.late(559, "Festgeschrieben"))
                                seProperties.close()
                                Return True
                            End If
                        End If
                    End If
                    seProperties.close()
                Else
                    RaiseEvent Copying(" Error Open for check of ", oldFileName)
                End If
            End If
        Else
            RaiseEvent Copying(oldFileName, "not SE File")
        End If

        ' Applies to every file type. It is a case-insensitive prefix test against the watched
        ' form of RestrictToPath, so a restriction to "\\srv\p\sub" skips "\\srv\p\other\x.par".
        If _RestrictToPath.Length > 0 Then
            If Not oldFileName.ToLower.StartsWith(_RestrictToPath.ToLower) Then
                RaiseEvent Copying(oldFileName, trans.late(1077, "Kein Unterverzeichnis"))
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Expects seProperties to be open on the new file; the caller closes it afterwards. Exceptions
    ''' are swallowed, so changes made before a failure stay in place.
    ''' </summary>
    Private Sub updatingTheNewFile(ByVal newFileName As String, ByVal Values As Dictionary(Of String, String), ByVal oldStatus As SolidEdgeFramework.DocumentStatus)
        Dim someText As String
        Try
            Select Case _Possibility
                Case Possibilities.copyProject
                    If Not _keepProperties Then
                        setSEPropertiesForCopy()
                    Else
                        ' With keepProperties, the copied properties stay as they are and only the
                        ' status captured before copying is written back.
                        Try
                            seProperties.write(DLM.FieldIDs.i12_Status, oldStatus)
                        Catch ex As Exception
                            ' an den revisionManagerDocument.Status hängt es nicht
                        End Try
                    End If

                Case Possibilities.reviseProject
                    setSEPropertiesForNewRevision()
                    seProperties.write(DLM.FieldIDs.i2_DokVB, Values("DocNum"))
                    seProperties.write(DLM.FieldIDs.i19_Freigabe_am, Now)
                    ' The releaser is the configured editor name, or the login user name when that
                    ' setting is empty.
                    someText = Config.AsString(FastFinderCommons.Configuration.ConfigItem.name_bearbeitername_)
                    If someText.Length = 0 Then someText = GlobalDLM.UserName
                    seProperties.write(DLM.FieldIDs.i20_Freigabe_durch, someText)
                    seProperties.write(DLM.FieldIDs.i21_aktuelleRevisonGrund, _RevisionsText)

                Case Possibilities.newProject
                    setSEPropertiesForCopy()
                    ' An empty _dstProject leaves the copied project property unchanged.
                    If _dstProject.Length > 0 Then seProperties.write(DLM.FieldIDs.i26_Projekt, _dstProject)

            End Select

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Resets the identity and workflow fields so the copy starts as a new, available document. It
    ''' blanks the number and revision, clears dates, status, release and directory fields, and sets
    ''' the current user as editor and drafter.
    ''' </summary>
    Private Sub setSEPropertiesForCopy()
        seProperties.write(DLM.FieldIDs.i2_DokVB, "") ' neue Nummer 
        seProperties.write(DLM.FieldIDs.i3_RevBez, "")

        seProperties.delete(DLM.FieldIDs.i6_Bearbeitung_am)
        seProperties.delete(DLM.FieldIDs.i11_Status)
        Try
            seProperties.write(DLM.FieldIDs.i12_Status, SolidEdgeFramework.DocumentStatus.igStatusAvailable)
        Catch ex As Exception
            ' an den revisionManagerDocument.Status hängt es nicht
        End Try
        seProperties.delete(DLM.FieldIDs.i17_DatumRevision)
        seProperties.delete(DLM.FieldIDs.i18_VerGrund)
        seProperties.delete(DLM.FieldIDs.i22_VerfahrensKomponente)
        seProperties.delete(DLM.FieldIDs.i23_SeriennrDieseGilt)

        seProperties.write(DLM.FieldIDs.i16_Bearbeiter, GlobalDLM.UserName)
        seProperties.write(DLM.FieldIDs.i14_gezeichnet, GlobalDLM.UserName)

        seProperties.delete(DLM.FieldIDs.i19_Freigabe_am)
        seProperties.delete(DLM.FieldIDs.i20_Freigabe_durch)
        seProperties.delete(DLM.FieldIDs.i21_aktuelleRevisonGrund)

        seProperties.delete(DLM.FieldIDs.i78_VBDirectory)
        seProperties.delete(DLM.FieldIDs.i79_VBFilename)
    End Sub
    ''' <summary>
    ''' Keeps DocNum and revision, which the caller writes. It resets status and change fields and
    ''' sets the current user as editor. updatingTheNewFile writes the release fields afterwards.
    ''' </summary>
    Private Sub setSEPropertiesForNewRevision()
        seProperties.delete(DLM.FieldIDs.i11_Status)
        Try
            seProperties.write(DLM.FieldIDs.i12_Status, SolidEdgeFramework.DocumentStatus.igStatusAvailable)
        Catch ex As Exception
            ' an den revisionManagerDocument.Status hängt es nicht
        End Try
        seProperties.delete(DLM.FieldIDs.i17_DatumRevision)
        seProperties.delete(DLM.FieldIDs.i18_VerGrund)
        seProperties.delete(DLM.FieldIDs.i22_VerfahrensKomponente)
        seProperties.delete(DLM.FieldIDs.i23_SeriennrDieseGilt)

        seProperties.delete(DLM.FieldIDs.i6_Bearbeitung_am)
        seProperties.write(DLM.FieldIDs.i16_Bearbeiter, GlobalDLM.UserName)
        seProperties.write(DLM.FieldIDs.i14_gezeichnet, GlobalDLM.UserName)
    End Sub

    ''' <summary>
    ''' Returns the keys DestinationPath, Extension, Revision and DestinationFileName, plus DocNum
    ''' in revise mode only. The extension keeps the source's case and includes the dot.
    ''' </summary>
    Private Function getDestinationValues(ByVal revisionManagerDocument As RevisionManager.Document, ByVal DoksRow As Dictionary(Of DLM.FieldIDs, String)) As Dictionary(Of String, String)
        Dim Values As New Dictionary(Of String, String)
        Dim fullFileName As String
        fullFileName = unc.getWatchedPathAndName(revisionManagerDocument.FullName)
        If fullFileName.Length = 0 Then fullFileName = revisionManagerDocument.FullName ' useful for debugging when SolidEdge files not watched 
        Values.Add("DestinationPath", getDestinationPath(fullFileName))
        Dim Extension As String = Path.GetExtension(fullFileName)
        Values.Add("Extension", Extension)
        Dim Filename As String = Path.GetFileNameWithoutExtension(fullFileName)
        Dim seRevision As String = revisionManagerDocument.Revision
        If seRevision Is Nothing Then seRevision = ""
        Select Case _Possibility
            ' The base name and revision stay unchanged; only the directory can differ.
            Case Possibilities.copyProject
                ' fast copy
                Values.Add("Revision", seRevision)

            Case Possibilities.reviseProject
                Dim origBez As String = "" ' invalid DocNum from SE file
                origBez = Filename
                Dim sDocNum As String = revisionManagerDocument.DocNum
                If sDocNum Is Nothing Then sDocNum = ""
                ' A DocNum shorter than two characters is replaced by the file name. For example,
                ' an empty DocNum on "1234_B.par" becomes "1234_B".
                If sDocNum.Length < 2 Then sDocNum = origBez ' invalid DocNum
                Values.Add("DocNum", sDocNum)
                ' The next revision is one not yet stored in the database for this DocNum and
                ' extension, as found by GenerateRevision.
                Dim sNewRevNr As String = GenerateRevision(seRevision, sDocNum, Extension)
                Values.Add("Revision", sNewRevNr)

                ' The assistant's configuration is reloaded on each call, so configuration changes
                ' take effect without a new instance.
                If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.DateinamenAssi) Then
                    gf.Erweiterung = Extension
                    gf.DoksRow = DoksRow
                    Dim dConf As New FastFinderCommons.Configuration.DateinamenAssiConfigClass
                    dConf.GetFromConfig(Config)
                    gf.DateinamenAssiConfig = dConf
                    Filename = Path.GetFileNameWithoutExtension(gf.Filename)
                Else
                    ' Strips the old revision and the separator before it. With the
                    ' configured separator "_", "1234_B" with new revision "C" gives "1234_C".
                    Dim sTrenn As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.old__ct)
                    If seRevision.Length > 0 Then
                        If Filename.EndsWith(sTrenn & seRevision) Then Filename = Filename.Substring(0, Filename.Length - seRevision.Length - sTrenn.Length)
                    End If
                    Filename = Filename & sTrenn & sNewRevNr
                End If

            Case Possibilities.newProject
                Dim newFileName As String = Nothing
                ' A marked file's newName takes precedence; otherwise the name comes from the
                ' generator.
                If _onlyTheseFiles IsNot Nothing AndAlso _onlyTheseFiles.Count > 0 Then
                    Dim fn As String = unc.getWatchedPathAndName(fullFileName)
                    If fn.Length > 0 Then
                        If _onlyTheseFiles.ContainsKey(fn.ToLower) Then newFileName = _onlyTheseFiles.Item(fn.ToLower).newName
                    End If
                End If
                If newFileName Is Nothing Then
                    gf.Erweiterung = Extension
                    gf.DoksRow = DoksRow
                    Dim dConf As New FastFinderCommons.Configuration.DateinamenAssiConfigClass
                    dConf.GetFromConfig(Config)
                    gf.DateinamenAssiConfig = dConf
                    Filename = Path.GetFileNameWithoutExtension(gf.Filename)
                Else
                    Filename = newFileName
                End If
                ' The revision is passed through unchanged, but setSEPropertiesForCopy later
                ' clears it in the new file.
                Values.Add("Revision", seRevision)
        End Select
        Values.Add("DestinationFileName", Filename)

        Return Values
    End Function

    ''' <summary>
    ''' Four cases. An empty destination with preserved structure keeps the file's own directory. An
    ''' empty destination without it uses the source base. Otherwise the source base prefix is
    ''' swapped for the destination: with base "\\a\src" and destination "\\b\dst", "\\a\src\sub"
    ''' becomes "\\b\dst\sub".
    ''' </summary>
    Private Function getDestinationPath(ByVal fileName As String) As String
        Dim DirectoryName As String = Path.GetDirectoryName(fileName)
        If _dstBasePath.Length = 0 Then
            If _preserveDirectoryStructure Then ' then skip copying
            Else ' copy to original
                DirectoryName = _srcBasePath
            End If
        Else
            If _preserveDirectoryStructure Then
                If unc.isUNC(_dstBasePath) Then
                    DirectoryName = unc.toUNC(DirectoryName)
                Else
                    DirectoryName = unc.toLocal(DirectoryName)
                End If
                ' A case-sensitive prefix test. Directories outside the source base collapse into
                ' the destination root.
                If DirectoryName.StartsWith(_srcBasePath) Then
                    DirectoryName = DirectoryName.Replace(_srcBasePath, _dstBasePath)
                Else
                    DirectoryName = _dstBasePath
                End If
            Else
                DirectoryName = _dstBasePath
            End If
        End If
        Return DirectoryName
    End Function
    ''' <summary>
    ''' Steps the revision until the result is not among the stored revisions. With stored B and C,
    ''' "B" steps to C, which exists, and then to D, which is returned.
    ''' </summary>
    Private Function GenerateRevision(ByVal OrigRevBez As String, ByVal OrigDokuBez As String, ByVal sErweiterung As String) As String
        Dim sDBData As String(,)
        sDBData = getAllRevisionsFromDB(OrigDokuBez, sErweiterung)

        Dim dstExists As Boolean
        Dim newRevision As String
        Dim i As Integer = 1000

        newRevision = OrigRevBez
        While True
            Dim dstRevisionName = GenerateRevisionSimple(newRevision)
            ' Nothing means the revision can't be stepped further, and it is passed on to the
            ' caller.
            If dstRevisionName Is Nothing Then Return dstRevisionName
            dstExists = False

            ' Only row 0, the revision text, is compared, exactly and with case counting.
            For db As Integer = 0 To sDBData.GetUpperBound(1)
                If dstRevisionName = sDBData(0, db) Then
                    newRevision = dstRevisionName
                    dstExists = True
                    Exit For
                End If
            Next

            ' After 1000 steps over existing revisions, the last candidate is returned even though
            ' it exists.
            If Not dstExists Or i = 0 Then Return dstRevisionName
            i -= 1
        End While
    End Function
    ''' <summary>
    ''' Returns a 4 by n array. Row 0 holds the revision, row 1 the release date as text, row 2 the
    ''' releaser and row 3 the reason, with one column per stored revision in revision order.
    ''' </summary>
    Friend Function getAllRevisionsFromDB(ByVal sDokuBez As String, ByVal sErweiterung As String) As String(,)
        ' An empty document number gives an array with no columns, so GenerateRevision's loop does
        ' not run.
        If sDokuBez.Length = 0 Then Return New String(3, -1) {}

        Dim rows As New ArrayList

        Try
            Dim SQLString As String
            ' Placeholders 0 to 5 become field names. Revisions "0", "00", one blank and two
            ' blanks are excluded. Values are bound by name through SQLParam before execution.
            SQLString = "SELECT {0}, {2}, {3}, {4} FROM " & DLM.Tables(0).Name & " WHERE {5} = @{5} AND {1} = @{1} AND {0} NOT LIKE '0' AND {0} NOT LIKE '00' AND {0} NOT LIKE ' ' AND {0} NOT LIKE '  ' ORDER BY {0}"
            SQLString = String.Format(SQLString, DLM.DFN(DLM.FieldIDs.i3_RevBez), DLM.DFN(DLM.FieldIDs.i8_Erweiterung), DLM.DFN(DLM.FieldIDs.i19_Freigabe_am), DLM.DFN(DLM.FieldIDs.i20_Freigabe_durch), DLM.DFN(DLM.FieldIDs.i21_aktuelleRevisonGrund), DLM.DFN(DLM.FieldIDs.i2_DokVB))

            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.i2_DokVB), sDokuBez)
            GlobalDLM.SQLParam(DLM.Tables(0), DLM.DFN(DLM.FieldIDs.i8_Erweiterung), sErweiterung)
            Dim daten As SqlClient.SqlDataReader
            daten = GlobalDLM.SQLExecute(SQLString, 3, "DLM_SE", Nothing)
            Try
                Do While daten.Read
                    Dim newRevision As String = DLM.getString(daten(DLM.DFN(DLM.FieldIDs.i3_RevBez)), "")
                    Dim checkIn As Date = DLM.getDate(daten(DLM.DFN(DLM.FieldIDs.i19_Freigabe_am)), Date.MinValue)
                    Dim checkInS As String = checkIn.ToString
                    Dim releasedBy As String = DLM.getString(daten(DLM.DFN(DLM.FieldIDs.i20_Freigabe_durch)), "")
                    Dim releaseReson As String = DLM.getString(daten(DLM.DFN(DLM.FieldIDs.i21_aktuelleRevisonGrund)), "")
                    rows.Add(New String() {newRevision, checkInS, releasedBy, releaseReson})
                Loop
            Finally
                daten.Close()
                ' Runs after the reader is closed, even when reading fails.
                GlobalDLM.SQLExecute("", 6, "DLM_SE", Nothing)  ' freigeben
            End Try
        Catch ex As Exception
            FastFinderCommons.Utils.ExceptionBox("GetAllRevisionsFromDB", ex)
        End Try

        ' If the query failed, the array holds only the rows read before the failure, possibly
        ' none.
        Dim allVals(3, rows.Count - 1) As String
        For i As Integer = 0 To rows.Count - 1
            For i2 As Integer = 0 To 3
                allVals(i2, i) = CType(rows(i), String())(i2)
            Next
        Next
        Return allVals
    End Function

    ''' <summary>
    ''' An empty revision takes the configured start value. A number keeps its width, so "09" gives
    ''' "10", and "99" gives "100" because the format widens. Letters step with a carry: "AZ" gives
    ''' "BA", "a " gives "aa", "_" gives "A".
    ''' </summary>
    Private Function GenerateRevisionSimple(ByVal OrigRevBez As String) As String
        Dim sNewRevNr As String
        If OrigRevBez.Length = 0 Then
            sNewRevNr = Config.AsString(FastFinderCommons.Configuration.ConfigItem.revNrLeerStart)
        Else
            Dim sequenzNr As Integer
            If Integer.TryParse(OrigRevBez, sequenzNr) Then
                sequenzNr += 1
                Dim wildcard As String = ""
                ' The format uses one zero per original character, which keeps leading zeros.
                For i As Integer = 0 To OrigRevBez.Length - 1
                    wildcard = wildcard & "0"
                Next
                sNewRevNr = Format(sequenzNr, wildcard)
            Else

                Try
                    ' Scans from the last character. Z and z wrap to A and a and carry to the next
                    ' character on the left; any other letter, a space or an underscore ends the
                    ' step.
                    For in1 As Integer = OrigRevBez.Length - 1 To 0 Step -1
                        Dim c1 As Char = OrigRevBez.Chars(in1)
                        If (c1 >= "a"c AndAlso c1 <= "z"c) OrElse (c1 >= "A"c AndAlso c1 <= "Z"c) OrElse c1 = " "c OrElse c1 = "_"c Then
                            If c1 = "Z"c Then
                                OrigRevBez = ReplaceCharAt(OrigRevBez, in1, "A"c)
                            ElseIf c1 = "z"c Then
                                OrigRevBez = ReplaceCharAt(OrigRevBez, in1, "a"c)
                            ElseIf c1 = " "c Then
                                Return ReplaceCharAt(OrigRevBez, in1, "a"c)
                            ElseIf c1 = "_"c Then
                                Return ReplaceCharAt(OrigRevBez, in1, "A"c)
                            Else
                                Return ReplaceCharAt(OrigRevBez, in1, Chr(Asc(c1) + 1))
                            End If
                        Else
                            ' Any other character stops the step, so "A1" gives Nothing.
                            Return Nothing
                        End If
                    Next
                    ' Reached when every character wrapped, as with "Z" or "zz".
                    Return Nothing ' z,z,z bei Revision nicht zulässig
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End If
        Return sNewRevNr
    End Function

    ''' <summary>
    ''' P must lie within S; the character at P is swapped and the rest is kept.
    ''' </summary>
    Private Function ReplaceCharAt(ByVal S As String, ByVal P As Integer, ByVal C As Char) As String
        Return S.Substring(0, P) & C & S.Substring(P + 1)
    End Function

    ''' <summary>
    ''' Searches the group tables in enum order and returns the first matching row. Quotes are
    ''' doubled for the filter expression, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Function FindRowByLinkColumn(ByVal FieldValue As String, ByVal Field As DLM.FieldIDs) As DataRow
        Dim result As DataRow() = Nothing
        Dim DG As FFViewer.DokGruppenTypes
        For Each DG In [Enum].GetValues(GetType(FFViewer.DokGruppenTypes))
            result = _ADO_DB(DG).Select(DLM.DFN(Field) & " = '" & Replace(FieldValue, "'", "''") & "'")
            If result IsNot Nothing AndAlso result.Length > 0 Then Return result(0)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds the drawings that use a model through the model row's parent relations. The group is
    ''' derived from the row's extension.
    ''' </summary>
    Private Function GetDirectMembers(ByVal row As DataRow) As List(Of DataRow)
        Dim result As New List(Of DataRow)
        Dim DG As FFViewer.DokGruppenTypes
        DG = DokGruppeOfRow(row)
        RaiseEvent Copying("Searching drafts for " & row(DLM.DFN(DLM.FieldIDs.i9_PfadNameTyp)).ToString, " in " & DG.ToString)
        Select Case DG
            Case FFViewer.DokGruppenTypes.Assemblies
                AddAll(result, parents(row, DLM.Relation.asmdrw, DG), DLM.FieldIDs.i1_TemplateKey)

            Case FFViewer.DokGruppenTypes.Parts
                AddAll(result, parents(row, DLM.Relation.pardrw, DG), DLM.FieldIDs.i1_TemplateKey)

            Case Else
        End Select
        ' Special groups are searched when the configuration displays them, each through the
        ' pardrw relation.
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Sp1Display) Then AddAll(result, parents(row, DLM.Relation.pardrw, FFViewer.DokGruppenTypes.Special1), DLM.FieldIDs.i1_TemplateKey)
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Sp2Display) Then AddAll(result, parents(row, DLM.Relation.pardrw, FFViewer.DokGruppenTypes.Special2), DLM.FieldIDs.i1_TemplateKey)
        If Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.Sp3Display) Then AddAll(result, parents(row, DLM.Relation.pardrw, FFViewer.DokGruppenTypes.Special3), DLM.FieldIDs.i1_TemplateKey)

        Return result
    End Function
    ''' <summary>
    ''' Extensions must be lower case. Any other extension falls through, and the function returns
    ''' the enum's zero value.
    ''' </summary>
    Private Function DokGruppeOfRow(ByVal row As DataRow) As FFViewer.DokGruppenTypes
        Select Case row(DLM.DFN(DLM.FieldIDs.i8_Erweiterung)).ToString
            Case ".asm", ".pwd"
                Return FFViewer.DokGruppenTypes.Assemblies
            Case ".dft"
                Return FFViewer.DokGruppenTypes.Drafts
            Case ".par", ".psm"
                Return FFViewer.DokGruppenTypes.Parts
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' Each parent row is looked up again by the link column, so the list holds the first matching
    ''' row across the group tables. Rows without a match, and rows already in the list, are
    ''' skipped.
    ''' </summary>
    Private Sub AddAll(ByVal l As List(Of DataRow), ByVal items As IEnumerable(Of DataRow), ByVal LinkColumn As DLM.FieldIDs)
        Dim r1, r2 As DataRow
        Try
            For Each r1 In items
                r2 = FindRowByLinkColumn(r1(DLM.DFN(LinkColumn)).ToString, LinkColumn)
                If Not r2 Is Nothing Then
                    If Not l.Contains(r2) Then l.Add(r2)
                Else
                    ' hier kann man was anderes machen, z.B. aufnehmen
                End If
            Next
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' The relation name is built from the relation's name followed by the group value.
    ''' </summary>
    Private Function parents(ByVal row As DataRow, ByVal relation As DLM.Relation, ByVal DokGruppe As FFViewer.DokGruppenTypes) As DataRow()
        Return row.GetParentRows(DLM.RelationName(relation) & DokGruppe)
    End Function

    ''' <summary>
    ''' File.Delete refuses read-only files, so the read-only flag is cleared first. A missing file
    ''' leaves nothing to do.
    ''' </summary>
    Private Sub DeleteFile(ByVal FileName As String)
        If File.Exists(FileName) Then
            If (File.GetAttributes(FileName) And FileAttributes.ReadOnly) <> 0 Then
                File.SetAttributes(FileName, File.GetAttributes(FileName) And Not FileAttributes.ReadOnly)
            End If
            File.Delete(FileName)
        End If
    End Sub

End Class
