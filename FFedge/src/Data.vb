' Writes the properties, custom properties, link relations and preview image of Solid Edge
' documents into FastFinder SQL Server tables, and records which files each machine has open.
' IsDataAvailable builds the shared Connection on first use, loads Config and reads the three
' category tables; the open-file routines call it before they touch the database. SaveDocToDB
' chooses insert, replace or update for the DLM_SldEdgeDoks row and fills parameters whose names
' match the SQL generated from DLM.SldEdgeDoksSpec. It then calls InsertLinksInDB and
' AddSldEdgePreview, which gets its image bytes from CreatePreview. Each routine that checks the
' connection state before opening closes the connection afterwards only if it had found it closed,
' so a caller that passes an open connection keeps it open.
Imports System.IO
Imports FastFinderCommons
Imports SolidEdgeAssembly
Imports SolidEdgePart
Imports SolidEdgeDraft

Module Data
#Region "Konstanten"
    ''' <summary>
    ''' Built once per module load and shared: SaveDocToDB reads its table spec and Hauptwert
    ''' columns, and IsDataAvailable sets its ServerName and LoginName before opening the
    ''' connection.
    ''' </summary>
    Public ReadOnly DLM As New DLM ' Alle einmal zum programmstart erstellten Objekte
    ''' <summary>
    ''' Holds the settings that decide which files may be stored (workspace root), how GetEbenen
    ''' trims paths and whether previews are made; IsDataAvailable reloads it from DLM after login.
    ''' </summary>
    Public ReadOnly Config As New Configuration.ConfigClass
#End Region

#Region "Temporäre Daten"
    ''' <summary>
    ''' The three category tables are filled by IsDataAvailable. Each one is set to Nothing on its
    ''' own if its query fails, so a reader must allow Nothing even after the connection has
    ''' succeeded.
    ''' </summary>
    Public KatAssemb As DataTable
    Public KatPart As DataTable
    Public KatDraft As DataTable
    ''' <summary>
    ''' The running Solid Edge instance; AddSldEdgePreview walks its Documents collection, so it has
    ''' to be set before any preview is stored.
    ''' </summary>
    Public seApp As SolidEdgeFramework.Application
    ''' <summary>
    ''' Die einzige SQLServer-Connection innerhalb der SolidEdge-Applikation
    ''' </summary>
    Public Connection As SqlClient.SqlConnection = Nothing
    Public FirstOnConnectToEnvironment As Boolean = True
#End Region

    ''' <summary>
    ''' Dokumenteneigenschaften und Dokumenteninhalte eines Dokuments auf Server eintragen.
    ''' </summary>
    ''' <param name="Doc">Das betreffende Dokument.</param>
    ''' <remarks>Geht nur, wenn die Datenbank bereits bei FastFinder angemeldet ist und die zentralen Daten bereits abgefragt sind.</remarks>
    Public Function SaveDocToDB(ByVal Conn As SqlClient.SqlConnection, ByVal Doc As FFDocument, Optional ByVal PreserveGuid As Boolean = False) As Guid
        ' Ist nur möglich, wenn das geöffnete Dokument unter dem im FF angemeldeten überwachten Verzeichnis liegt
        If Config.AsString(Configuration.ConfigItem.WorkspaceRootDirectory) = "" Then
            ' Without a workspace root no document can be matched, so the user is told and nothing
            ' is written.
            MsgBox("Das zu überwachende Verzeichnis ist nicht definiert.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, _
                   "Kein überwachtes Verzeichnis")
            Exit Function
        End If
        ' The prefix test ignores case. A file outside the workspace root leaves the function
        ' silently, and the caller receives the default Guid because no return value was assigned.
        If Not Doc.Filename.ToLower.StartsWith(Config.AsString(Configuration.ConfigItem.WorkspaceRootDirectory).ToLower) Then Exit Function

        ' The original state is kept so that the Finally block closes only a connection this call
        ' opened.
        Dim State As ConnectionState = Conn.State
        If State <> ConnectionState.Open Then Conn.Open()

        ' A transaction exists only on the replace path; it stays Nothing for a plain insert and
        ' for an update.
        Dim Tx As SqlClient.SqlTransaction = Nothing
        Try
            Dim MyCmd As SqlClient.SqlCommand
            Dim DokID As Object

            ' DokumentId feststellen
            MyCmd = New SqlClient.SqlCommand("SELECT DokId FROM DLM_SldEdgeDoks WHERE filename = @filename", Conn)
            ' ExecuteScalar returns Nothing when no row has this filename, which is the test the
            ' branch below uses.
            MyCmd.Parameters.Add("@filename", SqlDbType.NVarChar).Value = Doc.Filename
            DokID = MyCmd.ExecuteScalar

            Dim SldEdgeDok As New SqlClient.SqlCommand
            ' There are three outcomes. An unknown file is inserted under a new Guid. A known file
            ' without PreserveGuid has its row deleted and reinserted under a new Guid, inside one
            ' transaction. A known file with PreserveGuid is updated in place by filename and
            ' keeps its stored id.
            If DokID Is Nothing Then
                ' Unbekannte Datei: Namen ohne ID einfügen
                SldEdgeDok.CommandText = CreateInsertCommandText(DLM.SldEdgeDoksSpec)
                DokID = Guid.NewGuid
            ElseIf PreserveGuid = False Then
                ' Vorhandene Datei: Objekt löschen und neu definieren
                Tx = Conn.BeginTransaction()
                ' The delete runs inside Tx, so if building or running the insert fails before the
                ' commit, the Finally rollback restores the old row.
                MyCmd = New SqlClient.SqlCommand("DELETE FROM DLM_SldEdgeDoks WHERE DokId = @DokId", Conn)
                MyCmd.Transaction = Tx
                MyCmd.Parameters.Add("@DokId", SqlDbType.UniqueIdentifier).Value = DokID
                MyCmd.ExecuteNonQuery()

                SldEdgeDok.CommandText = CreateInsertCommandText(DLM.SldEdgeDoksSpec)
                DokID = Guid.NewGuid
            Else
                ' Vorhandene Datei: Objekt aktualisieren
                SldEdgeDok.CommandText = CreateUpdateCommandText(DLM.SldEdgeDoksSpec) & " WHERE filename = @filename"
            End If

            SldEdgeDok.Connection = Conn
            ' Assigning Nothing here is valid for the insert and update paths, which run without a
            ' transaction.
            SldEdgeDok.Transaction = Tx

            ' SolidEdgeDokumentbez anhand des überwachten Verzeichnisses 
            ' der Methode GetEbenen an Doc übergeben und Ebenen zurückerhalten
            Dim Ebenen() As String = GetEbenen(Doc)

            ' The parameter names must match the field names in DLM.SldEdgeDoksSpec, because
            ' CreateInsertCommandText and CreateUpdateCommandText turn each field into an @Field
            ' placeholder. Left truncates each text to a fixed column length, e.g. a 300-character
            ' DokuBez is stored as its first 255 characters.
            With SldEdgeDok.Parameters
                ' On the update path DokID is the object read from the database, and the
                ' conversion turns it back into a Guid.
                .Add("@DokID", SqlDbType.UniqueIdentifier).Value = CType(DokID, Guid)
                .Add("@DokuBez", SqlDbType.NVarChar).Value = Left(Doc.DokuBez, 255)
                .Add("@RevBez", SqlDbType.NVarChar).Value = Left(Doc.RevBez, 10)
                .Add("@ArtikelNr", SqlDbType.NVarChar).Value = Left(Doc.ArtikelNr, 123)
                .Add("@Dateiname", SqlDbType.NVarChar).Value = Left(Path.GetFileName(Doc.Filename), 255)
                ' The type column stores the file extension that Solid Edge's document type maps
                ' to, for example ".par" for a part.
                .Add("@Typ", SqlDbType.NVarChar).Value = GetExtensionFromDocumentTypeConstants(Doc.SEDocument.Type)
                .Add("@filename", SqlDbType.NVarChar).Value = Left(Doc.Filename, 2047)
                .Add("@Status", SqlDbType.Int).Value = Doc.Status
                ' Records whether the status was set by DLM or comes from Solid Edge itself.
                If Doc.StatusByDLM = True Then
                    .Add("@DLM_SE", SqlDbType.NVarChar).Value = "DLM"
                Else
                    .Add("@DLM_SE", SqlDbType.NVarChar).Value = "SE"
                End If

                Dim ErstelltWert As Object
                ' A date text that CDate cannot parse falls back to the current time, so the
                ' DateTime column always receives a value.
                Try
                    ErstelltWert = CDate(Doc.Erstellt)
                Catch
                    ErstelltWert = Now
                End Try
                .Add("@Erstellt", SqlDbType.DateTime).Value = ErstelltWert
                .Add("@Autor", SqlDbType.NVarChar).Value = _
                   Left(Doc.Autor, 123)
                Dim GespeichertWert As Object
                Try
                    GespeichertWert = CDate(Doc.Gespeichert)
                Catch
                    GespeichertWert = Now
                End Try
                .Add("@Gespeichert", SqlDbType.DateTime).Value = GespeichertWert
                .Add("@Bearbeiter", SqlDbType.NVarChar).Value = _
                   Doc.Bearbeiter
                .Add("@InArbeit", SqlDbType.NVarChar).Value = _
                   Left(Doc.InArbeitAm, 63)
                .Add("@InArbeit_von", SqlDbType.NVarChar).Value = _
                   Left(Doc.InArbeitVon, 123)
                .Add("@Revision", SqlDbType.NVarChar).Value = _
                   Left(Doc.RevisionAm, 63)
                .Add("@Revision_von", SqlDbType.NVarChar).Value = _
                   Left(Doc.RevisionVon, 123)
                .Add("@Revision_Text", SqlDbType.NVarChar).Value = _
                   Left(Doc.RevText, 255)
                .Add("@Freigegeben", SqlDbType.NVarChar).Value = _
                   Left(Doc.FreigegebenAm, 63)
                .Add("@Freigegeben_von", SqlDbType.NVarChar).Value = _
                   Left(Doc.FreigegebenVon, 123)
                .Add("@EintragDB", SqlDbType.DateTime).Value = Now
                .Add("@EintragDB_Von", SqlDbType.NVarChar).Value = _
                   Left(Environment.UserName, 123)
                .Add("@Projekt", SqlDbType.NVarChar).Value = _
                   Left(Doc.Projekt, 123)
                .Add("@Material", SqlDbType.NVarChar).Value = _
                   Left(Doc.Material, 123)
                .Add("@Gewicht", SqlDbType.Decimal).Value = _
                   Doc.Gewicht
                .Add("@Titel", SqlDbType.NVarChar).Value = _
                   Left(Doc.Titel, 123)
                .Add("@Thema", SqlDbType.NVarChar).Value = _
                   Left(Doc.Thema, 123)
                .Add("@Manager", SqlDbType.NVarChar).Value = _
                   Left(Doc.Manager, 123)
                .Add("@Firma", SqlDbType.NVarChar).Value = _
                   Left(Doc.Firma, 123)
                .Add("@Kategorie", SqlDbType.NVarChar).Value = _
                   Left(Doc.Kategorie, 123)
                .Add("@Stichwoerter", SqlDbType.NVarChar).Value = _
                   Left(Doc.Stichwörter, 511)
                .Add("@Kommentar", SqlDbType.NVarChar).Value = _
                   Left(Doc.Kommentar, 1200)
                .Add("@Vorlage", SqlDbType.NVarChar).Value = _
                   Left(Doc.Vorlage, 123)

                ' GetEbenen always returns five elements, so indexes 0 to 4 are safe even when the
                ' file sits directly in the workspace root and every level is empty.
                .Add("@EbeneA", SqlDbType.NVarChar).Value = _
                   Left(Ebenen(0), 123)
                .Add("@EbeneB", SqlDbType.NVarChar).Value = _
                   Left(Ebenen(1), 123)
                .Add("@EbeneC", SqlDbType.NVarChar).Value = _
                   Left(Ebenen(2), 123)
                .Add("@EbeneD", SqlDbType.NVarChar).Value = _
                   Left(Ebenen(3), 123)
                .Add("@EbeneE", SqlDbType.NVarChar).Value = _
                   Left(Ebenen(4), 123)
                .Add("@Benennung1", SqlDbType.NVarChar).Value = _
                   Left(Doc.Benennung1, 123)
                .Add("@Benennung2", SqlDbType.NVarChar).Value = _
                   Left(Doc.Benennung2, 123)
                .Add("@Benennung3", SqlDbType.NVarChar).Value = _
                   Left(Doc.Benennung3, 123)
                .Add("@KategorieA", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorieA, 123)
                .Add("@KategorieB", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorieB, 123)
                .Add("@KategorieC", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorieC, 123)
                .Add("@KategorieD", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorieD, 123)
                .Add("@KategorieE", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorieE, 123)
                Dim KategorisiertWert As Object
                Try
                    ' Unlike the created and saved dates, an unparsable categorisation date is
                    ' stored as NULL rather than replaced by the current time.
                    KategorisiertWert = CDate(Doc.KategorisiertAm)
                Catch
                    KategorisiertWert = DBNull.Value
                End Try
                .Add("@Kategorisiert", SqlDbType.DateTime).Value = KategorisiertWert
                .Add("@Kategorisiert_von", SqlDbType.NVarChar).Value = _
                   Left(Doc.KategorisiertVon, 123)

                ' Hauptwerte
                Dim DecimalProvider As IFormatProvider = Configuration.GetDecimalCulture()
                ' One decimal parameter per Hauptwert enum member. An empty value is stored as
                ' NULL. Any other value is parsed with the configured decimal culture and
                ' multiplied by 1000, e.g. "12,5" under a comma culture gives 12500. A value that
                ' does not parse throws before the row is written; in the replace path the deletion
                ' of the old row is then rolled back.
                For Each HW As DLM.Hauptwert In [Enum].GetValues(GetType(DLM.Hauptwert))
                    Dim s As String = Doc.GetHauptwert(HW)
                    If s = "" Then
                        .Add("@" & DLM.HauptwertColumn(HW), SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        .Add("@" & DLM.HauptwertColumn(HW), SqlDbType.Decimal).Value = _
                            Decimal.Parse(s, DecimalProvider) * 1000
                    End If
                Next HW ' Hauptwert

                ' Alternative Hauptwertbezeichnungen
                For Each HW As DLM.Hauptwert In [Enum].GetValues(GetType(DLM.Hauptwert))
                    ' One text parameter per Hauptwert for its alternative label, in the same enum
                    ' order as the value loop above.
                    .Add("@" & DLM.HauptwertDescrColumn(HW), SqlDbType.NVarChar).Value = Doc.GetHauptwertAlias(HW)
                Next HW ' Alternative Hauptwertbezeichnungen

                ' These spec fields receive no document data; they are bound to NULL so that the
                ' generated SQL still finds a value for each of its placeholders.
                .Add("@F_02_leer", DBNull.Value)
                .Add("@F_03_leer", DBNull.Value)
                .Add("@F_04_leer", DBNull.Value)
                .Add("@F_05_leer", DBNull.Value)
                .Add("@F_06_leer", DBNull.Value)

                .Add("@InArbeit_ReadOnly", DBNull.Value)
                .Add("@InArbeit_von_ReadOnly", DBNull.Value)
                .Add("@Freigegeben_ReadOnly", DBNull.Value)
                .Add("@Freigegeben_von_ReadOnly", DBNull.Value)
            End With

            ' Das Objekt in den Server einspeichern
            SldEdgeDok.ExecuteNonQuery()
            ' Commit only exists on the replace path. After the commit Tx.Connection is Nothing,
            ' so the rollback test in Finally is false and the commit stands.
            If Tx IsNot Nothing Then Tx.Commit()

            ' Bei Update: Benutzerdefinierte Eigenschaft aller Objekte löschen
            If PreserveGuid = True Then
                ' The update path keeps the same DokId, so the old custom-property rows are
                ' removed before being written again. This delete runs outside any transaction.
                Dim DelCmd As New SqlClient.SqlCommand("DELETE FROM DLM_SldEdgeDoksBenutzDef WHERE DokId = @DokId", Conn)
                DelCmd.Parameters.Add("@DokId", SqlDbType.UniqueIdentifier).Value = DokID
                DelCmd.ExecuteNonQuery()
            End If

            ' Benutzerdefinierte Eigenschaft einfügen
            Dim Prop As SolidEdgeFramework.Property
            ' Each custom property is inserted on its own. An SqlException is swallowed per
            ' property, so one failing row does not stop the rest or the link and preview steps.
            For Each Prop In Doc.AllOtherCustom
                'Benutzerdefinierte Eigenschaft einfügen
                Dim InsCmd As SqlClient.SqlCommand
                Try
                    InsCmd = New SqlClient.SqlCommand _
                       ("INSERT INTO DLM_SldEdgeDoksBenutzDef (DokID, DokTyp, Name, Wert, Typ) Values(@DokID, @DokTyp, @Name, @Wert, @Typ)", _
                        Conn)
                    With InsCmd.Parameters
                        .Add("@DokID", SqlDbType.UniqueIdentifier).Value = DokID
                        .Add("@DokTyp", SqlDbType.NVarChar).Value = _
                           GetExtensionFromDocumentTypeConstants(Doc.SEDocument.Type)
                        .Add("@Name", SqlDbType.NVarChar).Value = _
                           Left(Prop.Name, 123)
                        ' A property without a value is stored as an empty string rather than
                        ' NULL.
                        If Prop.Value Is Nothing Then
                            .Add("@Wert", SqlDbType.NVarChar).Value = ""
                        Else
                            .Add("@Wert", SqlDbType.NVarChar).Value = _
                                Left(Prop.Value.ToString, 2047)
                        End If
                        ' The property's Type is passed as it is, with no conversion, into an
                        ' NVarChar parameter.
                        .Add("@Typ", SqlDbType.NVarChar).Value = Prop.Type
                    End With
                    InsCmd.ExecuteNonQuery()
                Catch sqlE As SqlClient.SqlException
                    ' Verhindert Fehlermeldung, wenn zwei FileInfo-Einträge parallel geschrieben 
                    ' werden
                End Try
            Next Prop

            ' Tabelle im Server befüllen, wenn Dokument ein Multi-Document ist.
            Dim Ext As String = GetExtensionFromDocumentTypeConstants(Doc.SEDocument.Type)
            ' Link rows are written only for the documents whose extension map gives .asm, .dft or
            ' .pwd, which includes the weldment and sync assembly types.
            If Ext = ".asm" OrElse Ext = ".dft" OrElse Ext = ".pwd" Then
                InsertLinksInDB(Conn, Doc, DokID)
            End If

            ' Das Vorschaubild einfügen, wenn Option eingestellt
            If Config.AsBoolean(Configuration.ConfigItem.NoPreviewsForSolidEdge) = False Then
                Try
                    AddSldEdgePreview(Conn, Doc, DokID)
                Catch E As Exception
                    FastFinderCommons.Utils.ExceptionBox("", E)
                End Try
            End If

            ' Ressource Revision sperren
            DLM.SetRevision(Now)

            ' The returned id is the new Guid on the insert paths and the existing id on the
            ' update path.
            SaveDocToDB = CType(DokID, Guid)
        Finally
            If Tx IsNot Nothing AndAlso Tx.Connection IsNot Nothing Then Tx.Rollback()
            If State = ConnectionState.Closed Then Conn.Close()
        End Try
    End Function

    '''<summary>Die große Vorschau eines SolidEdge-Dokuments in den Server speichern</summary>
    Private Sub AddSldEdgePreview(ByVal Conn As SqlClient.SqlConnection, ByVal Doc As FFDocument, ByVal DokId As Guid)
        ' Sicherstellen, ob dieses Dokument auch das aufgerufene im SolidEdge ist
        Dim KannErzeugen As Boolean = False
        ' The preview is taken from the document's open window, so it is made only if
        ' Doc.SEDocument is, by reference, one of the documents open in seApp.
        Dim oDoc As SolidEdgeFramework.SolidEdgeDocument
        For i As Integer = 1 To seApp.Documents.Count
            oDoc = seApp.Documents.Item(i)
            If oDoc Is Doc.SEDocument Then KannErzeugen = True
        Next
        If Not KannErzeugen Then Exit Sub

        Dim Vorschau() As Byte
        Try
            ' Any failure to render the image, including a missing window or temp-file problem,
            ' just skips the preview.
            Vorschau = CreatePreview(Doc.SEDocument)
        Catch Exc As Exception
            ' Fehler wird unterdrückt; es bleibt ohne Vorschau
            Exit Sub
        End Try

        Dim img As Bitmap
        ' Decoding the bytes into a Bitmap checks that they form a readable image. If they do not,
        ' the constructor throws, and SaveDocToDB shows that exception.
        img = New Bitmap(New MemoryStream(Vorschau, False))
        img.Dispose()

        ' Storage of the bytes is left to the shared library's AddPreview, which is given the
        ' document id, the filename and the caller's connection.
        Call FastFinderCommons.DLM.AddPreview(Vorschau, DokId, Doc.Filename, Conn)
    End Sub

    Public Function CreatePreview(ByVal oDocument As SolidEdgeFramework.SolidEdgeDocument) As Byte()
        ' The temp file name appends .jpg to the full document name, e.g. "housing.par" becomes
        ' "housing.par.jpg" in the user's temp folder, so documents of different types with the
        ' same base name do not collide.
        Dim m_DocName As String = oDocument.FullName
        Dim tmpFilename As String = Path.Combine(Path.GetTempPath, Path.GetFileName(m_DocName) & ".jpg")

        Try
            ' The case is chosen by file extension, not by document type: drafts are rendered from
            ' their first sheet window, and every other extension from the 3D view of window 1.
            Select Case Path.GetExtension(m_DocName).ToLower
                Case ".dft"
                    Dim iQuality As Object
                    Dim FitWhat As Object
                    ' The quality and fit arguments differ by platform as Utils.IsWinXP reports
                    ' it; both branches pass the same fit value, which is then cast to
                    ' SheetFitConstants.
                    If Utils.IsWinXP() Then
                        iQuality = SolidEdgeFramework.SeImageQualityType.seImageQualityHigh
                        FitWhat = 2
                    Else
                        iQuality = 3
                        FitWhat = CType(2, SolidEdgeDraft.SheetFitConstants)
                    End If

                    Dim Sheet As SolidEdgeDraft.SheetWindow
                    Sheet = CType(oDocument.Windows.Item(1), SolidEdgeDraft.SheetWindow)
                    Sheet.FitEx(CType(FitWhat, SolidEdgeDraft.SheetFitConstants))
                    ' The omitted arguments keep the defaults of SaveAsImage; only the file name,
                    ' quality and final flag are given.
                    Sheet.SaveAsImage(tmpFilename, , , , , iQuality, False)

                Case Else
                    ' Only non-assembly models have their reference planes hidden, so they do not
                    ' show up in the saved view.
                    If Path.GetExtension(m_DocName).ToLower <> ".asm" Then
                        ' Referenzebenen der Part-Datei ausblenden
                        Try
                            ' RefPlanes is reached through late binding on Object, because the
                            ' SolidEdgeDocument type used here does not expose it.
                            For i As Integer = 1 To CType(oDocument, Object).RefPlanes.Count
                                CType(oDocument, Object).refplanes.item(Index:=i).visible = False
                            Next
                        Catch exc As Exception
                            ' Das Ausblenden der Referenzebenen ist nicht wichtig genug, dass der 
                            '   Vorgang deshalb abgebrochen werden sollte.
                        End Try
                    End If
                    Dim objView As Object
                    Dim size As SolidEdgeFramework.SeImageQualityType
                    objView = oDocument.Windows.Item(1).View
                    ' Fitting the view before saving frames the whole model in the image.
                    oDocument.Windows.Item(1).View.Fit()
                    size = SolidEdgeFramework.SeImageQualityType.seImageQualityLow
                    objView.SaveAsImage(Filename:=tmpFilename, ImageQuality:=size)
            End Select
            ' Vorschaubild ist jetzt als tmpfile abgelegt

            ' Abgelegtes Vorschaubild in Byte-Array einlesen
            Dim fs1 As New FileStream(tmpFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim br1 As New BinaryReader(fs1)
            Try
                ' ReadBytes is given the stream length, so the whole image file is read in one
                ' call.
                Return br1.ReadBytes(fs1.Length)
            Finally
                br1.Close()
                fs1.Close()
            End Try

        Finally
            ' The temp image is deleted whether or not rendering and reading succeeded. An
            ' exception from SaveAsImage still reaches the caller after the deletion.
            File.Delete(tmpFilename)
        End Try
    End Function

    '''<summary>
    '''Füllen der Link-Tabellen in die FF-DB
    '''</summary>
    '''<param name="docId">
    '''Wir benötigen die ID des ChefObjektes
    '''</param>
    Private Sub InsertLinksInDB(ByVal conn As SqlClient.SqlConnection, ByVal doc As FFDocument, ByVal docId As Guid)
        ' Each link loop below builds its own command with no transaction, so its rows are written
        ' independently of the main document row, which is already committed.
        Dim tempcmd As SqlClient.SqlCommand
        ' References are first resolved against the linking document's own folder: if a file with
        ' the same name exists there, that copy is recorded. For example, with top.asm in
        ' C:\Work\A referencing D:\Old\b.par and C:\Work\A\b.par present, the stored part is
        ' LocalName("C:\Work\A\b.par").
        Dim AssembDir As String = Path.GetDirectoryName(doc.Filename)
        Dim iDocType As Integer = CInt(doc.SEDocument.Type)

        ' The document type is compared as an integer; documents of type value 6 are handled
        ' through their WeldmentModels collection.
        If iDocType = 6 Then  ' Wenn es eine Feinschweißkonstruktion ist
            Dim seWeldment As WeldmentDocument = DirectCast(doc.SEDocument, WeldmentDocument)

            For z As Integer = 1 To seWeldment.WeldmentModels.Count
                Dim PartString2 As String = FFDocument.LocalName(seWeldment.WeldmentModels.Item(z).FileName)
                Dim PartString As String = Path.Combine(AssembDir, Path.GetFileName(PartString2))
                ' wenn der normalisierte Pfad zur Datei passt
                If File.Exists(PartString) = True Then
                    ' When no local copy exists, the referenced name stays as LocalName returned
                    ' it from the weldment model.
                    PartString2 = FFDocument.LocalName(PartString)
                End If
                tempcmd = New SqlClient.SqlCommand
                tempcmd.CommandText = _
                  "INSERT INTO DLM_VerbAssembPart (AssembDokId, AssembDateiname, Assembfilename, PartDateiname, Partfilename) " & _
                  "Values(@AssembDokId, @AssembDateiname, @Assembfilename, @PartDateiname, @Partfilename)"
                With tempcmd.Parameters
                    ' Every row repeats the parent's id, short name and full name together with
                    ' the child's short and full name.
                    .Add("@AssembDokId", SqlDbType.UniqueIdentifier).Value = docId
                    .Add("@AssembDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(doc.Filename)
                    .Add("@Assembfilename", SqlDbType.NVarChar).Value = doc.Filename
                    .Add("@PartDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(PartString2)
                    .Add("@Partfilename", SqlDbType.NVarChar).Value = PartString2
                End With
                tempcmd.Connection = conn
                ' Daten einspeisen
                Try
                    tempcmd.ExecuteNonQuery()
                Catch eDeleted As SqlClient.SqlException
                    'Doppelte Schlüssel in DLM_VerbAssembPart werden ignoriert
                    If eDeleted.Number <> 2627 Then Throw eDeleted
                End Try
            Next
        End If

        ' Baugruppe
        If iDocType = Configuration.DocumentTypeConstants.igAssemblyDocument _
            Or iDocType = Configuration.DocumentTypeConstants.igWeldmentAssemblyDocument _
            Or iDocType = Configuration.DocumentTypeConstants.igSyncAssemblyDocument Then

            Dim seAssem As AssemblyDocument = _
               DirectCast(doc.SEDocument, AssemblyDocument)
            ' Every occurrence is visited, so a part placed several times produces repeated
            ' inserts, and those are absorbed by the error-number check below.
            For z As Integer = 1 To seAssem.Occurrences.Count
                Dim PartString2 As String = FFDocument.LocalName(seAssem.Occurrences.Item(z).OccurrenceFileName)
                Dim PartString As String = Path.Combine(AssembDir, Path.GetFileName(PartString2))
                ' wenn der normalisierte Pfad zur Datei passt
                If File.Exists(PartString) = True Then
                    PartString2 = FFDocument.LocalName(PartString)
                End If
                tempcmd = New SqlClient.SqlCommand
                tempcmd.CommandText = _
                   "INSERT INTO DLM_VerbAssembPart (AssembDokId, AssembDateiname, Assembfilename, PartDateiname, Partfilename) " & _
                   "Values(@AssembDokId, @AssembDateiname, @Assembfilename, @PartDateiname, @Partfilename)"
                With tempcmd.Parameters
                    .Add("@AssembDokId", SqlDbType.UniqueIdentifier).Value = docId
                    .Add("@AssembDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(doc.Filename)
                    .Add("@Assembfilename", SqlDbType.NVarChar).Value = doc.Filename
                    .Add("@PartDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(PartString2)
                    .Add("@Partfilename", SqlDbType.NVarChar).Value = PartString2
                End With
                tempcmd.Connection = conn
                ' Daten einspeisen
                ' Doppelte Schlüssel in DLM_VerbAssembPart werden ignoriert
                Try
                    tempcmd.ExecuteNonQuery()
                Catch eDeleted As SqlClient.SqlException
                    If eDeleted.Number <> 2627 Then Throw eDeleted
                End Try
            Next
        End If

        ' Draft
        If iDocType = Configuration.DocumentTypeConstants.igDraftDocument Then
            Dim seDraft As DraftDocument = _
               DirectCast(doc.SEDocument, DraftDocument)
            For Count As Integer = 1 To seDraft.ModelLinks.Count
                ' For drafts, LocalName is applied again after the local-folder choice, so both
                ' the original and the local path end up in the same normalised form.
                Dim OrgFilename As String = FFDocument.LocalName(seDraft.ModelLinks.Item(Count).FileName)
                Dim NewFilename As String = Path.Combine(AssembDir, Path.GetFileName(OrgFilename))
                ' wenn der normalisierte Pfad zur Datei passt
                If File.Exists(NewFilename) = True Then OrgFilename = NewFilename

                OrgFilename = FFDocument.LocalName(OrgFilename)

                tempcmd = New SqlClient.SqlCommand
                tempcmd.CommandText = _
                   "INSERT INTO DLM_VerbDraftModell (DraftDokId, DraftDateiname, Draftfilename, ModellDateiname, Modellfilename) " & _
                   "Values(@DraftDokId, @DraftDateiname, @Draftfilename, @ModellDateiname, @Modellfilename)"
                With tempcmd.Parameters
                    .Add("@DraftDokID", SqlDbType.UniqueIdentifier).Value = docId
                    .Add("@DraftDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(doc.Filename)
                    .Add("@Draftfilename", SqlDbType.NVarChar).Value = doc.Filename
                    .Add("@ModellDateiname", SqlDbType.NVarChar).Value = Path.GetFileName(OrgFilename)
                    .Add("@Modellfilename", SqlDbType.NVarChar).Value = OrgFilename
                End With
                tempcmd.Connection = conn
                ' Daten einspeisen
                ' Doppelte Schlüssel in DLM_VerbDraftModell werden ignoriert
                Try
                    tempcmd.ExecuteNonQuery()
                Catch eDeleted As SqlClient.SqlException
                    If eDeleted.Number <> 2627 Then Throw eDeleted
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps a Solid Edge document type to a lower-case file extension. Types not listed give "",
    ''' and so does any exception thrown while matching.
    ''' </summary>
    Friend Function GetExtensionFromDocumentTypeConstants(ByVal Type As Configuration.DocumentTypeConstants) As String
        Try
            Select Case Type
                Case Configuration.DocumentTypeConstants.igAssemblyDocument, _
                   Configuration.DocumentTypeConstants.igWeldmentAssemblyDocument, _
                   Configuration.DocumentTypeConstants.igSyncAssemblyDocument
                    Return ".asm"
                Case Configuration.DocumentTypeConstants.igDraftDocument
                    Return ".dft"
                Case Configuration.DocumentTypeConstants.igPartDocument, _
                     Configuration.DocumentTypeConstants.igSyncPartDocument
                    Return ".par"
                Case Configuration.DocumentTypeConstants.igSheetMetalDocument, _
                     Configuration.DocumentTypeConstants.igSyncSheetMetalDocument
                    Return ".psm"
                Case Configuration.DocumentTypeConstants.igWeldmentDocument
                    Return ".pwd"
                Case Else
                    Return ""
            End Select
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Chooses which category table applies to a document type. The weldment type falls under
    ''' Assembly here, although its extension is .pwd; unlisted types give none.
    ''' </summary>
    Friend Function GetKatTypeFromDocumentTypeConstants(ByVal Type As Configuration.DocumentTypeConstants) As Configuration.KatType
        Try
            Select Case Type
                Case Configuration.DocumentTypeConstants.igAssemblyDocument, _
                   Configuration.DocumentTypeConstants.igWeldmentDocument, _
                   Configuration.DocumentTypeConstants.igWeldmentAssemblyDocument, _
                   Configuration.DocumentTypeConstants.igSyncAssemblyDocument
                    Return Configuration.KatType.Assembly
                Case Configuration.DocumentTypeConstants.igPartDocument, _
                   Configuration.DocumentTypeConstants.igSheetMetalDocument, _
                   Configuration.DocumentTypeConstants.igSyncPartDocument, _
                   Configuration.DocumentTypeConstants.igSyncSheetMetalDocument
                    Return Configuration.KatType.Part
                Case Configuration.DocumentTypeConstants.igDraftDocument
                    Return Configuration.KatType.Draft
                Case Else
                    Return Configuration.KatType.none
            End Select
        Catch
            Return Configuration.KatType.none
        End Try
    End Function

    ''' <summary>
    ''' True for part, sheet metal and weldment types in their ordinary and sync forms wherever
    ''' those exist; assemblies and drafts give False.
    ''' </summary>
    Friend Function IsMechanicalModelingTypeFromDocumentTypeConstants(ByVal Type As Configuration.DocumentTypeConstants) As Boolean
        Try
            If Type = Configuration.DocumentTypeConstants.igPartDocument Or _
                     Type = Configuration.DocumentTypeConstants.igWeldmentDocument Or _
                     Type = Configuration.DocumentTypeConstants.igSheetMetalDocument Or _
                     Type = Configuration.DocumentTypeConstants.igSyncPartDocument Or _
                     Type = Configuration.DocumentTypeConstants.igSyncSheetMetalDocument Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits the folder path below the workspace root into up to five level names. For example,
    ''' with root "C:\Work" and file "C:\Work\ProjA\Sub\p.par", the remainder "\ProjA\Sub" loses its
    ''' leading backslash and yields "ProjA", "Sub", "", "", "".
    ''' </summary>
    Private Function GetEbenen(ByVal Doc As FFDocument) As String()

        Dim Ebenen(4) As String
        Dim iZusatz As Integer
        Dim Dateipfad As String
        Dim sKKP As String
        Dim UeberwachtesVerzeichnis As String
        Dim UeberwachtesVerzeichnisKKP As String
        Try
            ' Die Ebenen immer als leer voreinstellen
            Ebenen(0) = ""
            Ebenen(1) = ""
            Ebenen(2) = ""
            Ebenen(3) = ""
            Ebenen(4) = ""
            ' Only the folder part is used, so the file name never becomes a level.
            Dateipfad = Path.GetDirectoryName(Doc.Filename)
            sKKP = Dateipfad.ToLower
            iZusatz = 0
            UeberwachtesVerzeichnis = Config.AsString(Configuration.ConfigItem.WorkspaceRootDirectory)
            UeberwachtesVerzeichnisKKP = UeberwachtesVerzeichnis.ToLower
            ' Ebenen nur füllen, wenn der Dateipfad mit dem überwachten Verzeichnis übereinstimmt
            If sKKP.StartsWith(UeberwachtesVerzeichnisKKP) Then
                iZusatz = UeberwachtesVerzeichnis.Length
                ' A file directly in the root folder has nothing after the prefix, so all levels
                ' stay empty.
                If Dateipfad.Length > iZusatz Then
                    ' Alles ohne überwachten und Zusatzpfad als Ebenen bewerten

                    ' Dateiverzeichnis ist immer Ebene 0.
                    ' Die Verzeichnisnamen werden dabei im Gegensatz zu früher ohne weitere Veränderung übernommen.
                    Ebenen(0) = Dateipfad.Substring(iZusatz)

                    If Ebenen(0).StartsWith("\") Then Ebenen(0) = Ebenen(0).Substring(1)

                    iZusatz = 0
                    ' Es wird nur in der linearen Kette nach passenden Trennern gesucht, nicht in den Ebenen.
                    If Config.AsBoolean(Configuration.ConfigItem.NewDirTrim) Then
                        ' Danach wird gesucht
                        iZusatz = sKKP.IndexOf(Config.AsString(Configuration.ConfigItem.NewDirTrimString).ToLower)
                        ' index > 0, d.h. nicht oder nicht am Anfang getroffen
                        If iZusatz > 0 Then
                            Ebenen(0) = Dateipfad.Substring(iZusatz)
                            If Ebenen(0).StartsWith("\") Then Ebenen(0) = Ebenen(0).Substring(1)
                        End If
                    End If

                    ' Split is the Visual Basic function, so an empty string gives one empty
                    ' element and the loop still runs once.
                    Dim EbenenY() As String = Split(Ebenen(0), "\")
                    Dim N As Integer = EbenenY.Length
                    If N > 0 Then
                        For i As Integer = 0 To N - 1
                            Ebenen(i) = EbenenY(i)

                            ' Only the first five segments are kept; deeper folders are dropped,
                            ' for example "A\B\C\D\E\F" loses "F".
                            If i = 4 Then Exit For
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ' An error is shown but does not stop the save; the caller receives whatever levels
            ' were set before it, with the rest empty.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "GetEbeneFolderName")
        End Try
        Return Ebenen
    End Function

    ''' <summary>
    ''' Create a command that could be used for adding
    ''' a document.
    ''' </summary>
    ''' <param name="Spec">Specifier for a FastFinder table.</param>
    ''' <returns>Command text with parameter placeholders, like "@filename".</returns>
    Private Function CreateInsertCommandText(ByVal Spec As DLM.TableSpec) As String
        ' Builds the column list and the placeholder list in one pass over Spec.Fields, e.g.
        ' fields DokID and Typ in table T give "INSERT INTO T (DokID, Typ) VALUES (@DokID, @Typ)".
        Dim s As String = "INSERT INTO " & Spec.Name & " "

        s &= "("
        Dim FirstOne As Boolean = True
        Dim Vals As String = ""
        For Each Field As DLM.FieldSpec In Spec.Fields
            If FirstOne = False Then
                s &= ", "
                Vals &= ", "
            Else
                FirstOne = False
            End If
            s &= Field.Name
            Vals &= "@" & Field.Name
        Next Field ' Feldbezeichnungen in Klammer
        s &= ") VALUES (" & Vals & ")"
        Return s
    End Function

    ''' <summary>
    ''' Create a command that could be used for updating a document.
    ''' </summary>
    ''' <param name="Spec">Specifier for a FastFinder table.</param>
    ''' <returns>Command text with parameter placeholders, like "@filename".</returns>
    Private Function CreateUpdateCommandText(ByVal Spec As DLM.TableSpec) As String
        ' Produces the SET list only, e.g. "UPDATE T SET DokID = @DokID, Typ = @Typ"; the caller
        ' appends the WHERE clause.
        Dim s As String = "UPDATE " & Spec.Name & " SET "

        Dim FirstOne As Boolean = True
        For Each Field As DLM.FieldSpec In Spec.Fields
            If FirstOne = False Then
                s &= ", "
            Else
                FirstOne = False
            End If
            s &= Field.Name & " = @" & Field.Name
        Next Field

        Return s
    End Function

    ''' <summary>
    ''' Erfasst die aktuell geöffneten Layout (und andere Dateien) von SolidEdge
    ''' in einer SQLServer-Tabelle.
    ''' </summary>
    ''' <param name="Filename">der zu erfassende Dateiname.</param>
    Public Sub SetFileIsOpen(ByVal Filename As String)
        ' The non-interactive check sets up the shared Connection on first use and returns without
        ' a message if no server is configured.
        If IsDataAvailable() = False Then Exit Sub
        Dim State As ConnectionState = Connection.State
        If State <> ConnectionState.Open Then Connection.Open()
        Try
            Dim myCmd As SqlClient.SqlCommand
            myCmd = New SqlClient.SqlCommand _
                 ("INSERT INTO DLM_OpenDoks (Dateiname, Filename, Rechner, Anwender, EintragDB) Values(@Dateiname, @Filename, @Rechner, @Anwender, @EintragDB)", _
                  Connection)
            With myCmd.Parameters
                .Add("@Dateiname", SqlDbType.NVarChar).Value = Path.GetFileName(Filename)
                .Add("@Filename", SqlDbType.NVarChar).Value = Filename
                ' The row also holds the machine and Windows user, so RemoveFileIsOpen and
                ' SetNoFilesAreOpen can clear only this machine's entries.
                .Add("@Rechner", SqlDbType.NVarChar).Value = Environment.MachineName
                .Add("@Anwender", SqlDbType.NVarChar).Value = Environment.UserName
                .Add("@EintragDB", SqlDbType.DateTime).Value = Now
            End With
            ' Daten einspeisen
            Try
                myCmd.ExecuteNonQuery()
            Catch eDeleted As SqlClient.SqlException
                ' Doppelte Schlüssel in DLM_OpenDoks werden ignoriert
                If eDeleted.Number <> 2627 Then Throw eDeleted
            End Try
        Finally
            If State = ConnectionState.Closed Then Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Unregisters one file only for this machine, so the same file opened on another computer
    ''' stays listed. Any database error during the delete is swallowed.
    ''' </summary>
    Public Sub RemoveFileIsOpen(ByVal Filename As String)
        If IsDataAvailable() = False Then Exit Sub
        Dim State As ConnectionState = Connection.State
        If State <> ConnectionState.Open Then Connection.Open()
        Try
            Dim myCmd As SqlClient.SqlCommand = _
               New SqlClient.SqlCommand("DELETE FROM DLM_OpenDoks WHERE Filename = @Filename AND Rechner = @Rechner", _
                                        Connection)
            With myCmd.Parameters
                .Add("@Filename", SqlDbType.NVarChar).Value = Filename
                .Add("@Rechner", SqlDbType.NVarChar).Value = Environment.MachineName
            End With
            ' Die Datei beim Server abmelden.
            Try
                myCmd.ExecuteNonQuery()
            Catch
                ' Wenn das Objekt gerade nicht auf dem Server ist,
                '     stört das keinen (es wird ja gewünscht); Fehlermeldung unterdrücken.
                ' Andere Fehlermeldungen machen auch nichts; deshalb hier auch keine Behandlung von Datenbankfehlern
            End Try
        Finally
            If State = ConnectionState.Closed Then Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Removes every open-file row of this machine at once, whatever user wrote it; database errors
    ''' are swallowed as in RemoveFileIsOpen.
    ''' </summary>
    Friend Sub SetNoFilesAreOpen()
        If IsDataAvailable() = False Then Exit Sub
        Dim State As ConnectionState = Connection.State
        If State <> ConnectionState.Open Then Connection.Open()
        Try
            Dim myCmd As SqlClient.SqlCommand = _
               New SqlClient.SqlCommand("DELETE FROM DLM_OpenDoks WHERE Rechner = @Rechner", _
                                         Connection)
            With myCmd.Parameters
                .Add("@Rechner", SqlDbType.NVarChar).Value = Environment.MachineName
            End With
            ' Die Dateien beim Server abmelden.
            Try
                myCmd.ExecuteNonQuery()
            Catch
                ' Wenn das Objekt gerade nicht auf dem Server ist,
                '     stört das keinen (es wird ja gewünscht); Fehlermeldung unterdrücken.
                ' Andere Fehlermeldungen machen auch nichts; deshalb hier auch keine Behandlung von Datenbankfehlern
            End Try
        Finally
            If State = ConnectionState.Closed Then Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Liest alle Revisionen (RevBez, Revision, Revision_von, Revision_Text) eines Dokuments aus der DB.
    ''' </summary>
    Public Function GetAllRevisionsFromDB(ByVal sDokuBez As String, ByVal sTyp As String) As String(,)
        Dim TempList As New ArrayList
        ' An empty DokuBez returns an array with four fields and zero rows without querying the
        ' database.
        If sDokuBez = "" Then Return New String(3, -1) {}

        Try
            ' Server verbinden
            Dim State As ConnectionState = Connection.State
            If State <> ConnectionState.Open Then Connection.Open()
            Try
                Dim myMessage As String

                myMessage = _
                   "SELECT RevBez, Revision, Revision_von, Revision_Text FROM DLM_SldEdgeDoks WHERE DokuBez = @DokuBez AND Typ = @Typ AND RevBez NOT LIKE '0' ORDER BY RevBez"
                Dim myCmd As New SqlClient.SqlCommand(myMessage, Connection)
                With myCmd.Parameters
                    .Add("@DokuBez", SqlDbType.NVarChar).Value = sDokuBez
                    .Add("@Typ", SqlDbType.NVarChar).Value = sTyp
                End With
                Dim Rd As SqlClient.SqlDataReader
                Rd = myCmd.ExecuteReader
                Try
                    Do Until Rd.Read = False
                        TempList.Add( _
                           New String() { _
                              Rd.Item("RevBez"), Rd.Item("Revision"), _
                              Rd.Item("Revision_von"), Rd.Item("Revision_Text")})
                    Loop
                Finally
                    Rd.Close()
                End Try
            Finally
                ' Server entbinden
                If State = ConnectionState.Closed Then Connection.Close()
            End Try

        Catch ex As Exception
            ' An error is reported, but the function still returns the rows read before it
            ' happened.
            Utils.ExceptionBox("GetAllRevisionsFromDB", ex)
        End Try
        ' ArrayList wird in ein String(,) verwandelt
        Dim neu As Integer
        ' With zero collected rows the upper bound is -1, which gives the same empty shape as the
        ' early return.
        Dim erg(3, TempList.Count - 1) As String
        Dim couchpotato As Integer
        For neu = 0 To TempList.Count - 1
            For couchpotato = 0 To 3
                erg(couchpotato, neu) = CType(TempList(neu), String())(couchpotato)
            Next
        Next
        Return erg
    End Function

    ''' <summary>
    ''' A non-Nothing Connection counts as proof that everything was already loaded, so the login
    ''' and the category queries run only until the first success.
    ''' </summary>
    Public Function IsDataAvailable(Optional ByVal Interactive As Boolean = False) As Boolean
        ' Wenn schon da, ist alles da
        If Not Connection Is Nothing Then Return True

        Dim SqlServername As String = Configuration.ConfigClass.ReadServername
        If SqlServername Is Nothing Then
            If Interactive Then
                MsgBox("Bitte wählen Sie zuerst über den Menüpunkt ""Server..."" den Rechner mit der FastFinder-Datenbank aus.", _
                   MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, _
                   "Kein Server ausgewählt")
            End If
            Return False
        End If

        Try
            DLM.ServerName = SqlServername
            Dim name As String = Nothing
            Try
                ' A Windows-authenticated SQL-DMO login is made only to learn the effective login
                ' name, which is then stored in DLM.LoginName before Config is loaded.
                Dim server As SQLDMO.SQLServer = New SQLDMO.SQLServerClass
                server.LoginSecure = True
                server.Connect(DLM.ServerName)
                name = server.TrueLogin
                server.Close()
            Catch e As Exception
                If Interactive Then
                    MsgBox(String.Format("Ihre Berechtigung zum Zugriff auf den Server konnte nicht festgestellt werden. Meldung: {0}", e.Message), _
                       MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                       "Keine Berechtigung")
                End If
                Return False
            End Try

            DLM.LoginName = name
            Config.Load(DLM)

            ' The shared Connection is assigned before the category queries, so a failure in those
            ' queries does not undo the connection.
            Connection = DLM.OpenConnection

            ' Zentrale Daten vom Server lesen
            Try
                Dim ad As New SqlClient.SqlDataAdapter("SELECT * FROM DLM_Kategorien_Baugruppen", Connection)
                KatAssemb = New DataTable
                ad.Fill(KatAssemb)
            Catch ex As Exception
                KatAssemb = Nothing
            End Try

            Try
                Dim ad As New SqlClient.SqlDataAdapter("SELECT * FROM DLM_Kategorien_Bauteile", Connection)
                KatPart = New DataTable
                ad.Fill(KatPart)
            Catch ex As Exception
                KatPart = Nothing
            End Try

            Try
                Dim ad As New SqlClient.SqlDataAdapter("SELECT * FROM DLM_Kategorien_Draft", Connection)
                KatDraft = New DataTable
                ad.Fill(KatDraft)
            Catch ex As Exception
                KatDraft = Nothing
            End Try

        Catch e As SqlClient.SqlException
            ' spezielle Behandlung, um die SQL-Fehlermeldung anzuzeigen
            Connection = Nothing
            If Interactive Then
                MsgBox(e.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler")
            End If
            Return False
        Catch e As Exception
            If Interactive Then
                Utils.ExceptionBox("Ausnahmefehler beim Laden der Daten vom Server.", e)
            End If
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns True when a count query on the table succeeds and False on any error, so a missing
    ''' table and a failing query look the same. Names that fail IsSafeTableName are rejected before
    ''' any SQL runs.
    ''' </summary>
    Public Function TableExists(ByVal Conn As SqlClient.SqlConnection, ByVal TableName As String) As Boolean
        Dim State As ConnectionState = Conn.State
        If State <> ConnectionState.Open Then Conn.Open()
        Try
            If Not IsSafeTableName(TableName) Then Return False
            Dim myCmd As New SqlClient.SqlCommand("SELECT count(*) FROM " & TableName, Conn)
            Try
                Return Not myCmd.ExecuteScalar Is Nothing
            Catch
                Return False
            End Try
        Finally
            If State = ConnectionState.Closed Then Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Because the name is concatenated into the SQL text, only letters, digits, underscore, dot
    ''' and square brackets are allowed. "dbo.DLM_OpenDoks" passes; a name containing a space or a
    ''' semicolon fails.
    ''' </summary>
    Private Function IsSafeTableName(ByVal TableName As String) As Boolean
        If TableName Is Nothing OrElse TableName.Length = 0 Then Return False
        For Each ch As Char In TableName
            If Not (Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "."c OrElse ch = "["c OrElse ch = "]"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Start times keyed by an id string, written by PerfBegin and read by PerfEnd.
    ''' </summary>
    Private PerfTimings As New Hashtable

    '''<summary>
    '''     Start the performance measurement of a process.
    '''</summary>
    '''<param name="Id">
    '''     Start the performance measurement of a process by giving it some unimportant name 
    '''     like "Deleted".
    '''</param>
    Public Sub PerfBegin(ByVal Id As String)
        ' A second PerfBegin with the same id overwrites the earlier start time.
        PerfTimings(Id) = Now
    End Sub

    Public Sub PerfEnd(ByVal Id As String, ByVal s As String)
        ' The elapsed time is measured from the start stored under the same id. An id that was
        ' never started converts Nothing to the default Date, so the span runs from that default
        ' value.
        Dim timespan As TimeSpan = Now.Subtract(CType(PerfTimings(Id), Date))
    End Sub
End Module
