' Drives a running Solid Edge instance from rows of the document list: it inserts a model into an
' open assembly, derives a drawing from a model, copies a part into an open part, and opens
' documents either through Configuration.Start or by typed keystrokes. PutAssemb, PlaceDrawing and
' placePart follow one pattern. Each checks the file on disk, gets the application from
' Configuration.StartSE and loops until a document of the needed type is active, creating one if
' none is open. Each then restores a minimized window and brings Solid Edge to the foreground with
' Activate and SetForegroundWindow. That foreground step must come before any clipboard paste or
' SendKeys input, because keystrokes go to whichever window has focus. Errors end in ExceptionBox
' or, for keystroke failures, only in debug output.
Imports System.Data
Imports FastFinderCommons
Imports System.IO
Imports System.Text.RegularExpressions

Module SolidEdge

    Friend Declare Function ShellAbout Lib "shell32.dll" Alias "ShellAboutA" (ByVal hwnd As IntPtr, ByVal szApp As String, ByVal szOtherStuff As String, ByVal hIcon As IntPtr) As Integer

    ''' <summary>
    ''' Used with the integer hWnd read from the Solid Edge application, wrapped in an IntPtr, so
    ''' that keystrokes sent afterwards land in Solid Edge and not in this program.
    ''' </summary>
    Friend Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' Verbaut das übergebene Bauteil in eine offene Baugruppe
    ''' </summary>
    Friend Sub PutAssemb(ByVal Row As DataRow)
        Dim app As Object
        ' The DocumentName column holds the full path that is checked on disk and later placed on
        ' the clipboard.
        Dim strFilename As String = Row(DLM.DFN(DLM.Documents.DocumentName)).ToString
        Dim hWND As Integer
        Dim doctype As SolidEdgeConstants.DocumentTypeConstants
        Dim state As Integer
        Dim Msg As String

        Try
            If Not File.Exists(strFilename) Then
                Msg = trans.late(126, "Die Datei ") & Configuration.neueZeile & Configuration.neueZeile & strFilename & Configuration.neueZeile & Configuration.neueZeile & trans.late(127, "ist im Verzeichnis nicht vorhanden!")
                ' Retry shows the same box again without checking the file a second time. The loop
                ' ends only on Abort, which leaves the sub, or on Ignore, which carries on with a
                ' file that is not on disk.
                Do
                    Select Case MsgBox(Msg, MsgBoxStyle.AbortRetryIgnore, trans.late(128, "Kein Eintrag im Verzeichnis"))
                        Case MsgBoxResult.Abort
                            Return
                        Case MsgBoxResult.Ignore
                            Exit Do
                    End Select
                Loop
            End If

            If Path.GetExtension(strFilename).ToLower = ".dft" Then 'bei  DRAFT Ende sub etc...
                MsgBox(trans.late(129, "Es können nur Modelle eingefügt werden!"), MsgBoxStyle.Critical, trans.late(130, "Einfügen in Baugruppe"))
                Exit Sub
            End If

            ' A status value of 5, which the prompt calls invalid, needs an explicit OK before the
            ' model is inserted.
            If CInt(Row(DLM.DFN(DLM.Documents.Document_Status))) = 5 Then
                If MsgBox(trans.late(131, "Das Modell hat den Status 'ungültig'! Soll es trotzdem verbaut werden?"), vbOKCancel, trans.late(130, "Einfügen in Baugruppe")) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            ' The application is held as Object, so every member used below is resolved at run
            ' time; a member missing on the actual object throws into one of the surrounding Catch
            ' blocks.
            app = Configuration.StartSE
            'WIE FRAGE ICH AB OB EINE BAUGRUPPE OFFEN IST 
            While True
                Try
                    Try
                        ' Reading ActiveDocumentType throws when no document is open. In that case
                        ' a new assembly document is added and its type is read again; if that
                        ' also fails, the outer Catch offers a retry.
                        doctype = app.ActiveDocumentType
                    Catch ex As Exception
                        ' Open new assembly document
                        app.Documents.Add("SolidEdge.AssemblyDocument")
                        doctype = app.ActiveDocumentType
                    End Try

                    ' Plain, synchronous and weldment assemblies are all accepted; any other
                    ' active type, such as a part or draft, leads to the retry prompt rather than
                    ' a new assembly.
                    If Not (doctype = SolidEdgeConstants.DocumentTypeConstants.igAssemblyDocument Or _
                            doctype = SolidEdgeConstants.DocumentTypeConstants.igSyncAssemblyDocument Or _
                            doctype = SolidEdgeConstants.DocumentTypeConstants.igWeldmentAssemblyDocument) Then _
                        Throw New Exception(trans.late(133, "Es ist keine Baugruppe geöffnet."))

                    Exit While
                Catch ex As Exception
                    ' OK runs the loop again so the user can open an assembly in Solid Edge first;
                    ' Cancel leaves without inserting.
                    If MsgBox(trans.late(134, "Solid Edge ist nicht gestartet, oder es ist keine Baugruppe geöffnet. Erneut versuchen?"), MsgBoxStyle.OkCancel, trans.late(130, "Einfügen in Baugruppe")) = MsgBoxResult.Cancel Then Exit Sub
                End Try
            End While

            ' Both the application and its active window are checked, since either may be in state
            ' 1. Each is set to 0, the value OpenWithSendKeys writes as FormWindowState.Normal.
            state = app.WindowState
            If state = 1 Then
                app.WindowState = 0
            End If

            state = app.ActiveWindow.WindowState
            If state = 1 Then
                app.ActiveWindow.WindowState = 0
            End If

            app.Activate()

            ' The window handle is read only after Activate, so SetForegroundWindow acts on the
            ' restored window.
            hWND = app.hWnd
            SetForegroundWindow(New IntPtr(hWND))

            ' The path is on the clipboard before the configured key sequences are sent, so a
            ' sequence can paste it into the insert dialog.
            Clipboard.SetDataObject(strFilename)

            Try
                SendKeyEinbauen()
            Catch ex As Exception
                ' A failure while sending keys is written to debug output only, and the user sees
                ' no message.
                Debug.WriteLine(Now & ": " & ex.Message)
            End Try

        Catch ex As Exception
            ExceptionBox(trans.late(136, "Fehler beim Verbauen eines Teils."), ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Holt die Sendkeystrings aus der Config
    ''' </summary>
    Private Sub SendKeyEinbauen()
        Dim strgs As String()
        Try
            ' If the SeInsPart entry is not a string array, the cast or the For Each throws, the
            ' Catch below logs it, and no keys are sent.
            strgs = CType(Config.AsObject(Configuration.ConfigItem.SeInsPart), String())
            For Each s As String In strgs
                ' SendWait blocks until each string has been processed, so the entries reach Solid
                ' Edge strictly in configured order.
                SendKeys.SendWait(s)
            Next
        Catch ex As Exception
            Debug.WriteLine(Now & ": Fehlerhafte Konfiguration in SE_PutCommandKeys. Meldung: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Leitet in Solid Edge aus dem Assembly eine neue Zeichnung ab
    ''' </summary>
    Friend Sub PlaceDrawing(ByVal StrFilename As String, ByVal shift As Boolean)
        Dim app As SolidEdgeFramework.Application
        Dim hWND As Integer
        Dim state As Int32
        Dim doctype As Integer
        Dim msg As String
        Dim template As String
        Dim objOutfolder As Object
        Dim outfolder As String = ""

        Try
            If Not File.Exists(StrFilename) Then
                msg = trans.late(126, "Die Datei ") & Configuration.neueZeile & Configuration.neueZeile & StrFilename & Configuration.neueZeile & Configuration.neueZeile & trans.late(127, "ist im Verzeichnis nicht vorhanden!")
                Do
                    Select Case MsgBox(msg, MsgBoxStyle.AbortRetryIgnore, trans.late(128, "Kein Eintrag im Verzeichnis"))
                        Case MsgBoxResult.Abort
                            Return
                        Case MsgBoxResult.Ignore
                            Exit Do
                    End Select
                Loop
            End If

            If Path.GetExtension(StrFilename).ToLower = ".dft" Then
                MsgBox(trans.late(137, "Es können nur Modelle platziert werden!"), MsgBoxStyle.Critical, trans.late(138, "Zeichnung ableiten"))
                Exit Sub
            End If

            app = Configuration.StartSE
            While True
                Try
                    Try
                        ' When no document is open the read throws and doctype is set to 5; any
                        ' value other than 2 leads to creating a new draft below.
                        doctype = app.ActiveDocumentType
                    Catch ex As Exception
                        'No Document of specified Type: SolidEdge.DraftDocument(2)
                        doctype = 5
                    End Try

                    ' A draft that is already active is used as it is, and the template prompt is
                    ' skipped.
                    If doctype <> 2 Then
                        ' The template path is resolved in this order: the stored DraftTemplate,
                        ' then the Solid Edge template root folder, then Documents.TemplatePath.
                        ' For example, an empty setting and a root folder of X:\Templates give
                        ' X:\Templates\din draft.dft as the default the user sees.
                        template = Config.AsString(Configuration.ConfigItem.DraftTemplate)
                        If template.Length = 0 Then
                            objOutfolder = Nothing
                            app.GetGlobalParameter(SolidEdgeFramework.ApplicationGlobalConstants.seApplicationGlobalTemplateRootFolder, objOutfolder)
                            outfolder = ""
                            If Not objOutfolder Is Nothing Then
                                outfolder = objOutfolder.ToString
                            End If
                            If outfolder.Length = 0 Then
                                template = app.Documents.TemplatePath & "\din draft.dft"
                            Else
                                template = outfolder & "\din draft.dft"
                            End If
                        End If
                        ' The user confirms or changes the template. A choice that differs from
                        ' the stored one (ignoring case) is written back, so it becomes the
                        ' default next time.
                        template = InputBox.InputFileName(trans, trans.late(857, "Vorlage auswählen"), False, trans.late(364, "Vorlage"), template)
                        If Not template.ToLower.Equals(Config.AsString(Configuration.ConfigItem.DraftTemplate).ToLower) Then
                            Config.AsString(Configuration.ConfigItem.DraftTemplate) = template
                        End If
                        ' If adding the draft fails, for example with a bad template path, control
                        ' goes to the Catch and the user is asked whether to retry.
                        app.Documents.Add("SolidEdge.DraftDocument", template)
                        doctype = app.ActiveDocumentType
                    End If
                    Exit While
                Catch ex As Exception
                    msg = trans.late(140, "Solid Edge ist nicht gestartet, oder es ist keine Zeichnung geöffnet.{0}Bitte im Sold Edge eine Zeichnung aktivieren.{0}Erneut versuchen?").Replace("{0}", Configuration.neueZeile)
                    If MsgBox(msg, MsgBoxStyle.OkCancel, trans.late(138, "Zeichnung ableiten")) = MsgBoxResult.Cancel Then Exit Sub
                End Try
            End While

            state = app.WindowState
            If state = 1 Then
                app.WindowState = 0
            End If

            state = app.ActiveWindow.WindowState
            If state = 1 Then
                app.ActiveWindow.WindowState = 0
            End If


            app.Activate()
            hWND = app.hWnd
            SetForegroundWindow(New IntPtr(hWND))


            If shift Then
                ' The loop bound is read once, and deleting Item(1) on each pass removes every
                ' existing model link. With shift set, the new drawing therefore refers only to
                ' the chosen model.
                For anz As Integer = 1 To app.ActiveDocument.ModelLinks.Count 'Modell Links löschen
                    app.ActiveDocument.ModelLinks.Item(1).Delete()
                Next
            End If
            ' After the link is added, the new drawing view command is started so the user can
            ' place the view interactively in Solid Edge.
            app.ActiveDocument.ModelLinks.Add(Filename:=StrFilename)
            app.StartCommand(SolidEdgeFramework.SolidEdgeCommandConstants.seDimensionNewDrawingView)
            If app.ActiveDocument.ModelLinks.Count = 1 Then
            End If
        Catch ex As Exception
            ExceptionBox(trans.late(142, "Fehler beim Ableiten der Zeichnung."), ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fügt in Solid Edge das Referenzbauteil ein
    ''' </summary>
    Friend Sub placePart(ByVal StrFilename As String, ByVal shift As Boolean)
        Dim app As Object
        Dim hWnd As Integer
        Dim state As Integer
        Dim doctype As Integer
        Dim msg As String

        Try

            If Not File.Exists(StrFilename) Then
                msg = trans.late(126, "Die Datei ") & Configuration.neueZeile & Configuration.neueZeile & StrFilename & Configuration.neueZeile & Configuration.neueZeile & trans.late(127, "ist im Verzeichnis nicht vorhanden!")
                Do
                    Select Case MsgBox(msg, MsgBoxStyle.AbortRetryIgnore, trans.late(128, "Kein Eintrag im Verzeichnis"))
                        Case MsgBoxResult.Abort
                            Return
                        Case MsgBoxResult.Ignore
                            Exit Do
                    End Select
                Loop
            End If

            app = Configuration.StartSE
            'WIE FRAGE ICH AB OB EINE BAUTEIL OFFEN IST 
            While True
                Try
                    Try
                        ' As in PutAssemb, a failed read adds a new part document before the type
                        ' is checked again.
                        doctype = app.ActiveDocumentType
                    Catch ex As Exception
                        ' Open new part document
                        app.Documents.Add("SolidEdge.PartDocument")
                        doctype = app.ActiveDocumentType
                    End Try

                    ' Only type 1 is accepted; the message raised here says that no part is open.
                    If Not doctype = 1 Then Throw New Exception(trans.late(1026, "Es ist kein Bauteil geöffnet"))
                    Exit While
                Catch ex As Exception
                    If MsgBox(trans.late(1027, "Solid Edge ist nicht gestartet, oder es ist kein Bauteil geöffnet. Erneut versuchen?"), MsgBoxStyle.OkCancel, trans.late(1025, "Bauteil Kopie einfügen")) = MsgBoxResult.Cancel Then Exit Sub
                End Try
            End While

            state = app.WindowState
            If state = 1 Then
                app.WindowState = 0
            End If

            state = app.ActiveWindow.WindowState
            If state = 1 Then
                app.ActiveWindow.WindowState = 0
            End If

            ' Start Solid Edge
            app.Activate()
            hWnd = app.hWnd
            SetForegroundWindow(New IntPtr(hWnd))

            If shift Then
                ' With shift set, the copy goes through the Solid Edge user interface: command
                ' 40254 is started, the path is pasted with Ctrl+V and "~" sends Enter. This
                ' relies on the window having focus from the steps above.
                Clipboard.SetDataObject(StrFilename)
                Try
                    app.StartCommand(40254)
                    SendKeys.SendWait("^v")
                    SendKeys.SendWait("~")
                Catch ex As Exception
                    Debug.WriteLine(Now & ": " & ex.Message)
                End Try
            Else
                Dim PartDocument As SolidEdgePart.PartDocument
                Dim Model As SolidEdgePart.Model

                ' Without shift, the part is copied into the active part document directly through
                ' the API, and no keystrokes are used.
                PartDocument = app.ActiveDocument
                Model = PartDocument.Models.AddCopiedPart(StrFilename) 'fügt in solid edge das modell hinzu
            End If

        Catch ex As Exception
            ExceptionBox(trans.late(1028, "Fehler beim Erzeugen des Bauteils."), ex)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Öffnet ein Dokument
    ''' </summary>
    Friend Sub Open(ByVal Row As DataRow)
        Dim StrFilename As String = Row(DLM.DFN(DLM.Documents.DocumentName)).ToString

        ' Existence is checked on the name returned by DLM.RemoveMemberName, while
        ' Configuration.Start further down receives the unchanged name.
        If Not File.Exists(DLM.RemoveMemberName(StrFilename)) Then
            MsgBox(trans.late(143, "Datei existiert nicht im Verzeichnis."), MsgBoxStyle.Critical, trans.late(144, "Datei existiert nicht"))
            Exit Sub
        End If

        ' The status checks have their own Try, so an exception in them is reported but the
        ' document is still opened by the block after it; only the explicit Exit Sub branches
        ' prevent opening.
        Try
            Dim ok As Boolean = True
            Dim StatusNr As Integer = CInt(Row(DLM.DFN(DLM.Documents.Document_Status)))
            Dim StatusBez As String = Row(DLM.DFN(DLM.Documents.Document_Status_Bez)).ToString
            Dim strWho As String = ""
            Try
                strWho = Row(DLM.DFN(DLM.Documents.Checkout_User)).ToString
                If strWho.Length > 0 Then
                    ' The suffix is 14 characters and the space before it makes 15. For example,
                    ' "abc (Wird geprüft)" has length 18 and is cut to the first 3 characters,
                    ' "abc".
                    If strWho.EndsWith("(Wird geprüft)") Then
                        Dim l As Integer = strWho.Length
                        l -= 15
                        strWho = strWho.Substring(0, l) ' Alles bis auf "(Wird geprüft)" einschließlich dem vorhergehenden Space
                    End If
                End If
            Catch ex As Exception
                ' If the Checkout_User column cannot be read, the empty name skips the review
                ' check below.
                strWho = ""
            End Try

            If StatusNr = SolidEdgeConstants.DocumentStatus.igStatusInWork Then
                If StatusBez.Length > 0 Then
                    ' ErlaubeMehrfachEditieren values 2 and 3 allow opening whoever holds the
                    ' document; any other value blocks it unless the stored name equals
                    ' GlobalDLM.UserName.
                    Select Case Config.AsInteger(Configuration.ConfigItem.ErlaubeMehrfachEditieren)
                        Case 2, 3

                        Case Else
                            If Not StatusBez = GlobalDLM.UserName Then
                                Dim Msg As String
                                Msg = String.Format(trans.late(145, "Dieses Dokument ist von dem Benutzer '{0}' als {1} (Status 1) markiert. Das Dokument kann daher mit FFViewer nicht geöffnet werden."), StatusBez, trans.late(556, "In Arbeit"))
                                MsgBox(Msg, MsgBoxStyle.Critical, trans.late(146, "Dokument in Arbeit"))
                                Exit Sub
                            End If
                    End Select
                End If
            ElseIf StatusNr = SolidEdgeConstants.DocumentStatus.igStatusInReview Then
                If strWho.Length > 0 Then
                    Select Case Config.AsInteger(Configuration.ConfigItem.ErlaubeMehrfachEditieren)
                        Case 2, 3

                        Case Else
                            If Not strWho = GlobalDLM.UserName Then
                                Dim Msg As String
                                Msg = String.Format(trans.late(147, "Dieses Dokument wird zur Zeit geprüft ( '{0}' (2) '{1}' ) . Das Dokument kann daher mit FFViewer nicht geöffnet werden."), strWho, trans.late(557, "Wird geprüft"))
                                MsgBox(Msg, MsgBoxStyle.Critical, trans.late(148, "Dokument wird geprüft"))
                                Exit Sub
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            ExceptionBox(trans.late(149, "Start Solid Edge"), ex)
        End Try

        Try
            Configuration.Start(StrFilename)
        Catch ex As Exception
            ExceptionBox(String.Format(trans.late(150, "Dokument {0} konnte nicht geöffnet werden."), StrFilename), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Öffnet Dokument mit Sendkeys
    ''' </summary>
    Friend Sub OpenWithSendKeys(ByVal Row As DataRow)
        ' StartSE is called outside the Try, so an exception from it goes to the caller instead of
        ' to the error box below.
        Dim app As Object = Configuration.StartSE()
        Dim StrFilename As String = Row(DLM.DFN(DLM.Documents.DocumentName)).ToString
        Dim state As Integer
        Dim Msg As String

        Try
            state = app.WindowState
            If state = 1 Then
                ' Only the application window is restored here. Unlike the other subs, the active
                ' document window's state is not touched.
                app.WindowState = System.Windows.Forms.FormWindowState.Normal
            End If

            ' Activate precedes the keystrokes so they reach Solid Edge. Any error in this sub is
            ' reported in an error box.
            app.Activate()

            Msg = "^o"
            Msg = "%(d)f"
            ' In SendKeys, "%(d)" holds Alt while d is pressed, then f is typed.
            SendKeys.SendWait(Msg)

            ' Characters that SendKeys treats as commands are wrapped in braces so they are typed
            ' literally; for example, "a+b(1).par" is sent as "a{+}b{(}1{)}.par".
            SendKeys.SendWait(Regex.Replace(StrFilename, "[+^%~(){}\[\]]", "{$0}"))

            ' "+{TAB}" sends Shift+Tab after the file name has been typed.
            Msg = "+{TAB}"
            SendKeys.SendWait(Msg)

        Catch ex As Exception
            ExceptionBox(String.Format(trans.late(150, "Dokument {0} konnte nicht geöffnet werden."), StrFilename), ex)
        End Try
    End Sub

End Module
