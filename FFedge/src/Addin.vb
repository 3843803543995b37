Option Compare Text
Imports System.IO
Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.DLM.FieldIDs

''' <summary>
'''   The main add-in class.
''' </summary>
''' <summary>
''' This Guid is the CLSID that RegisterFunction writes and UnregisterFunction removes.
''' </summary>
<System.Runtime.InteropServices.ProgId("FFedge.Addin"), System.Runtime.InteropServices.Guid("CC2D7FD3-B5D1-4C1B-9845-6D4296B695FD")> _
Public Class Addin
       Implements SolidEdgeFramework.ISolidEdgeAddIn
    ''' <summary>
    ''' Codes passed to ThrowExceptionForHR. OnCreateInPlacePartUI reports every failure with
    ''' E_NOTIMPL.
    ''' </summary>
    Private Enum HRESULT
        ''' <summary>Interface not supported.</summary>
        E_NOINTERFACE = &H80004002
        ''' <summary>Method is not implemented.</summary>
        E_NOTIMPL = &H80004001
        ''' <summary>Unspecified error.</summary>
        E_FAIL = &H80004005
        ''' <summary>Invalid argument.</summary>
        E_INVALIDARG = &H80070057
        ''' <summary>Success.</summary>
        S_OK = 0
        ''' <summary>Success/boolean false.</summary>
        S_FALSE = 1
        ''' <summary>Catastrophic failure.</summary>
        E_UNEXPECTED = &H8000FFFF
    End Enum

#Region "Definitions"
    ' This add-in supports all document types and all environments.
    Private Const CATID_SEAddI As String = "{26B1D2D1-2B03-11d2-B589-080036E8B802}"
    ''' <summary>Application environment.</summary>
    Private Const CATID_SEAppl As String = "{26618394-09D6-11d1-BA07-080036230602}"
    ''' <summary>Assembly environment.</summary>
    Private Const CATID_SEAsse As String = "{26618395-09D6-11D1-BA07-080036230602}"
    ''' <summary>Part environment.</summary>
    Private Const CATID_SEPart As String = "{26618396-09D6-11D1-BA07-080036230602}"
    ''' <summary>Sheet metal environment.</summary>
    Private Const CATID_SEShee As String = "{26618398-09D6-11D1-BA07-080036230602}"
    ''' <summary>Draft environment.</summary>
    Private Const CATID_SEDraf As String = "{08244193-B78D-11D2-9216-00C04F79BE98}"
    ''' <summary>Weldment environment.</summary>
    Private Const CATID_SEWeld As String = "{7313526A-276F-11D4-B64E-00C04F79B2BF}"

    ''' <summary>Direct Model Assembly environment.</summary>
    Private Const CATID_DMAsse As String = "{2C3C2A72-3A4A-471D-98B5-E3A8CFA4A2BF}"
    ''' <summary>Direct ModelPart environment.</summary>
    Private Const CATID_DMPart As String = "{D9B0BB85-3A6C-4086-A0BB-88A1AAD57A58}"
    ''' <summary>Direct ModelDraft environment.</summary>
    Private Const CATID_DMShee As String = "{9CBF2809-FF80-4DBC-98F2-B82DABF3530F}"


#End Region

#Region "Variables"

    ''' <summary>
    ''' Addin Eventhandlers
    ''' Initialization code and callbacks for this event class are defined in addInEventsHandler.GenEvents.Support.vb.
    ''' To hook an event, add a handler for the event in the OnConnectToEnvironment method below.
    ''' </summary>
    Dim addinEventsHandler As AddinEventsHandler = Nothing


#Region "Eventhandlerdeklaration"

    ''' <summary>
    ''' Eventhandler für Applicationevents
    ''' </summary>
    Private WithEvents ApplicationEvents As SolidEdgeFramework.ISEApplicationEvents_Event

    ''' <summary>
    ''' Eventhandler für Datei im Explorer
    ''' </summary>
    Private WithEvents FileUIEvents As SolidEdgeFramework.DISEFileUIEvents_Event

#End Region
    ''' <summary>
    ''' Das theAddIn Objekt von Solid Edge
    ''' </summary>
    Dim theAddIn As SolidEdgeFramework.AddIn

    ' Contains the resource handle of the external dll
    Dim ResourceHandle As Integer

    ' Contains the currently active environemnt id
    Dim theEnvCatID As String

    ''' <summary>
    ''' Holt die Bibliothek zum Laden mit Absolutem Pfad. Damit vermeidet man "windows image loader error"
    ''' </summary>
    ''' <param name="lpLibFileName"></param>
    ''' <returns></returns>
    ''' <remarks>siehe http://www.clearsoftware.net/Tutorials/Lesson2.aspx</remarks>
    Private Declare Function api_LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer

    ''' <summary>
    ''' Enthält beim Create in Place bearbeiten von Solid Edge den Namen des zu speichernden Teileds
    ''' </summary>
    Dim OnCreateInPlacePartFilename As String = ""

    ''' <summary>
    ''' Haltet eine Liste der offinen Dokumente, da Solid Edge das Flag hier immer gleich Null hat und erst während die Datei geschlossen wird (Und auch noch zu Spät)
    ''' </summary>
    ''' <remarks></remarks>
    Dim DirtyFlagCache As New List(Of String)
#End Region

#Region "ISolidEdgeAddIn implementation"

#Region "Initialization"
    ''' <summary>
    '''   Called when the add-in is loaded.
    ''' </summary>
    ''' <param name="Application"></param>
    ''' <param name="ConnectMode"></param>
    ''' <param name="AddInInstance"></param>
    ''' <remarks>
    '''   This method is called when the add-in is first loaded or when it is loaded
    '''   manually by the user after being previously been unloaded, and also when it
    '''   is reloaded due to a previous crash.
    '''  
    '''   In the first two cases, ConnectMode will be seConnectAtStartup or seConnectByUser.
    '''   You can perform initialization that does not require a Solid Edge document to be
    '''   open.  Most of your initialization code should go in OnConnectToEnvironment().
    '''  
    '''   In the last case, ConnectMode will be seConnectAfterCrash and a Solid Edge document
    '''   may or may not be open depending on how Solid Edge terminated.  You can perform
    '''   special processing to recover any data saved by your OnDisconnection() which
    '''   gets called when Solid Edge crashes.
    ''' </remarks>
    Private Sub SolidEdgeFramework_ISolidEdgeAddIn_OnConnection(ByVal Application As Object, ByVal ConnectMode As SolidEdgeFramework.SeConnectMode, ByVal AddInInstance As SolidEdgeFramework.AddIn) Implements SolidEdgeFramework.ISolidEdgeAddIn.OnConnection
        ' Stored a reference to the AddIn object so that we can control visibility and ui settings later
        Try
            ' Logging is optional: a failure creating the folder or file is ignored and loading
            ' continues. File.Create truncates the log of the previous session.
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\BraleVo\FastFinder")
            '   Create the TextWriterTraceListener.
            twTraceListenerName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\BraleVo\FastFinder\FFEdgeLog.txt"
            twTraceListener = New TextWriterTraceListener(File.Create(twTraceListenerName))
            Debug.Listeners.Add(twTraceListener)
        Catch ex As Exception

        End Try

        ' seApp is set only in this branch and cleared in OnDisconnection, so a second connection
        ' without a disconnect just logs the mode.
        If (seApp Is Nothing) Then
            Msg("[Addin:OnConnection] Init")
            Try
                ' Check if Database can be openend or not 
                If (IsDataAvailable(False)) Then

                    ' Initialize SE-API
                    seApp = CType(Application, SolidEdgeFramework.Application)

                    SEVersion = CInt(Split(seApp.Version, ".")(0))

                    ' GuiVersion combines the Solid Edge major version with the second part of the
                    ' add-in version. Major 105 gives (105 - 100) * 100 + 7 = 507.
                    AddInInstance.GuiVersion = (SEVersion - 100) * 100 + CInt(Split("8.7.4.269", ".")(1))

                    ' This string becomes visible in Solid Edge 'Manage add-ins...' dialog.
                    AddInInstance.Description = "" & ControlChars.Lf & "FastFinder"
                    ' Keep a reference to the AddIn object.
                    theAddIn = AddInInstance
                    ' Prüfen ob FFCommons.DLL existiert und die richtige Version hat
                    Dim path As String = System.IO.Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName) & "\FastFinderCommons.dll"
                    ' This literal must match the one used for GuiVersion. On a mismatch the
                    ' active document, if any, is saved and closed.
                    If "8.7.4.269" <> FFCVersion() Then
                        ' Update FFCommons failed
                        Err("[Addin:OnConnection]" & trans.Late(724, "Die Datei FastFinderCommons.DLL existiert nicht oder hat eine falsche Version."))

                        MsgBox(trans.Late(724, "Die Datei FastFinderCommons.DLL existiert nicht oder hat eine falsche Version.") & neueZeile & trans.Late(725, "Beenden Sie Solid Edge. Es wird dann ein Update durchgefürt.") & neueZeile & _
                               trans.Late(726, "Starten Sie anschliessend Solid Edge erneut.") & neueZeile & trans.Late(727, "Falls das Problem weiterhin besteht, deaktivieren Sie das Fastfinder ADD-In") & neueZeile & trans.Late(728, "und setzen sich mit dem Support in Verbindung."), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, trans.Late(729, "FFCommons Fehler"))

                        If seApp.Documents.Count > 0 Then
                            Dim Dok As SolidEdgeFramework.SolidEdgeDocument = seApp.ActiveDocument
                            Dok.Close(True)
                        End If
                    End If

                    ' Eventhandler instanzieren
                    addinEventsHandler = New AddinEventsHandler(AddInInstance)
                    ' Assigning the WithEvents fields attaches the Handles methods. No document
                    ' event reaches this class before this point.
                    ApplicationEvents = seApp.ApplicationEvents
                    FileUIEvents = seApp.FileUIEvents

                    ' BeforeDocumentSave and the required-field loop reuse this single form
                    ' instance for every document.
                    MetaDaten = New MetadatenForm

                    ' Required-field tables are read once per extension here. Database changes
                    ' take effect only when the add-in connects again.
                    If Config.AsBoolean(ConfigItem.CheckRequiredProperty) Then
                        For Each extension As String In New String() {".par", ".asm", ".dft", ".pwd", ".psm"}
                            PflichtfelderTabellen(extension) = FuellenEigenschaftsTabelle("Pflichtfeld", extension)
                        Next

                    End If

                Else
                    MsgBox(trans.Late(93, "Keine Verbindung zur Datenbank"), MsgBoxStyle.Critical, "FastFinder")
                    Err("[Addin:OnConnection] Problem with open of SQL - Database")
                End If
            Catch ex As Exception
                Err("[Addin:OnConnection] " & ex.Message)

            End Try
        Else
            ' Should only get here is someone force loads the add-in after being unloaded.

            Dim connectTypeString As String

            Select Case ConnectMode
                Case SolidEdgeFramework.SeConnectMode.seConnectAtStartup
                    connectTypeString = "seConnectAtStartup."
                Case SolidEdgeFramework.SeConnectMode.seConnectByUser
                    connectTypeString = "seConnectByUser."
                Case SolidEdgeFramework.SeConnectMode.seConnectExternally
                    connectTypeString = "seConnectExternally."
                Case Else
                    connectTypeString = "unknown."
            End Select
            Err("[Addin:OnConnection] called again. why? " & connectTypeString)
        End If
    End Sub

    ''' <summary>
    '''   Called when an environment is being activated.
    ''' </summary>
    ''' <param name="EnvCatID">Defines the active environment.</param>
    ''' <param name="pEnvironmentDispatch"></param>
    ''' <param name="bFirstTime">Flag which indicates that this command has not been previously activated.</param>
    ''' <remarks>
    '''   Term "activated" is defined as becoming the active environment.  This method and
    '''   OnDisconnectFromEnvironment will be called if user switches between environments.
    ''' </remarks>
    Public Sub OnConnectToEnvironment(ByVal EnvCatID As String, ByVal pEnvironmentDispatch As Object, ByVal bFirstTime As Boolean) Implements SolidEdgeFramework.ISolidEdgeAddIn.OnConnectToEnvironment
        ' Store the environment's catid so that we can use it later when defining the ui.
        theEnvCatID = EnvCatID

        ' Load icons from resources dll.
        Dim executingAssembly As System.Reflection.Assembly 'the assembly that holds embedded resources (dll).
        executingAssembly = System.Reflection.Assembly.GetExecutingAssembly
        ' Store asemby path.
        Dim AssemblyPath As String
        AssemblyPath = executingAssembly.Location
        ' Remove icon resource from path.
        AssemblyPath = System.IO.Path.GetDirectoryName(AssemblyPath) & "\FFEdgeIcons.dll"

        If File.Exists(AssemblyPath) Then

            ' The icon library is loaded by absolute path. Its handle is overwritten on every
            ' environment activation and passed to SetAddInInfo for the bitmaps.
            ResourceHandle = api_LoadLibrary(AssemblyPath)

            ' Do commands contained in all environments. Entire entHandled array and icon functions can be removed if no commands in all.
            If IsDataAvailable(False) Then
                Try
                    ' Create ControlBar and controls for Addin 
                    Lizenz = New Licence(Config.AsString(ConfigItem.LicenceString, ""), True)
                    ' An invalid licence overwrites the stored licence string with 256 dashes,
                    ' hides the add-in and leaves without adding any command for this environment.
                    If Lizenz.isInValid Then
                        MsgBox(trans.Late(19, "Sie haben keine gültige FastFinder Lizenz für diese Version von Solid Edge."), MsgBoxStyle.OkOnly, trans.Late(20, "Keine Lizenz"))
                        Config.AsString(ConfigItem.LicenceName, "") = trans.Late(20, "Keine Lizenz")
                        Config.AsObject(ConfigItem.LicenceString, "") = "".PadRight(256, "-"c)
                        theAddIn.Visible = False
                        Exit Sub
                    Else
                        Dim LizenzInfo As String = Lizenz.VerifyLicence(SEVersion)
                        ' An empty result means valid with nothing to show, and a leading dash
                        ' means rejected. Any other text is shown as the expiry notice, and
                        ' loading continues.
                        If LizenzInfo.Length > 0 Then
                            If LizenzInfo.StartsWith("-") Then
                                'Ungültige Lizenz Anzeigen und Lizenz unbrauchbar machen
                                Config.AsString(ConfigItem.LicenceName, "") = trans.Late(20, "Keine Lizenz")
                                Config.AsObject(ConfigItem.LicenceString, "") = "".PadRight(256, "-"c)
                                MsgBox(trans.Late(19, "Sie haben keine gültige FastFinder Lizenz für diese Version von Solid Edge.") & vbLf & LizenzInfo, MsgBoxStyle.OkOnly, trans.Late(20, "Keine Lizenz"))
                                theAddIn.Visible = False
                                Exit Sub
                            Else
                                MsgBox(trans.Late(63, "Ende der Gültigkeit am ") & vbLf & LizenzInfo, , trans.Late(60, "Lizenz"))
                            End If
                        End If
                    End If


                    ' Build array of entities (commands) that are handled by this code. This entHandled array will be
                    ' passed to the Addin object below. When Solid Edge encounters a command that is not in this array
                    ' it will pass the command back to the respective environment for processing.
                    Dim entHandled As New List(Of Commands)

                    ' Add commands according env.
                    Select Case theEnvCatID
                        ' Draft gets every command except OpenDraft.
                        Case CATID_SEDraf
                            For Each cmd As Commands In [Enum].GetValues(GetType(Commands))
                                entHandled.Add(cmd)
                            Next
                            ' Open Draft Callback verhindern 
                            entHandled.Remove(Commands.OpenDraft)
                        ' The application environment gets only these five. Sort puts them in enum
                        ' order, so buttons are added in the same relative order as elsewhere.
                        Case CATID_SEAppl
                            entHandled.Add(Commands.ReserveFileName)
                            entHandled.Add(Commands.FitView)
                            entHandled.Add(Commands.FFViewer)
                            entHandled.Add(Commands.debug)
                            entHandled.Add(Commands.about)

                            entHandled.Sort()
                        ' All other registered environments get every command except the three
                        ' removed below.
                        Case Else

                            For Each cmd As Commands In [Enum].GetValues(GetType(Commands))
                                entHandled.Add(cmd)
                            Next

                            entHandled.Remove(Commands.Massstab)
                            entHandled.Remove(Commands.Schriftkopf)
                            entHandled.Remove(Commands.Vorlage)

                    End Select

                    ' Only commands with a Case below get a button, whatever entHandled contains.
                    ' The icon offset picks bitmaps 100 + offset and 200 + offset in the icon
                    ' library, so each offset must match the resource order there.
                    For Each cmd As Integer In entHandled
                        Select Case cmd
                            Case Commands.Metadaten
                                AddCommand(cmd, 0, trans.Late(684, "Metadaten bearbeiten"), trans.Late(686, "Metadaten bearbeiten."), trans.Late(685, "Metadaten bearbeiten!"), trans.Late(217, "Eigenschaften")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.ImportExport
                                AddCommand(cmd, 1, trans.Late(687, "Excel Import / Export"), trans.Late(689, "Import / Export."), trans.Late(688, "Excel Import / Export!"), trans.Late(217, "Eigenschaften")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.Kategorisierung
                                AddCommand(cmd, 2, trans.Late(690, "Kategorisierung"), trans.Late(692, "Kategorisierung des Solid Edge-Dokuments."), trans.Late(691, "Kategorisierung des Solid Edge-Dokuments!"), trans.Late(217, "Eigenschaften")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.Schriftkopf
                                AddCommand(cmd, 3, trans.Late(693, "Schriftkopf ausfüllen"), trans.Late(695, "Schriftkopf ausfüllen."), trans.Late(694, "Schriftkopf ausfüllen!"), trans.Late(696, "Schriftfeld")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.Vorlage
                                AddCommand(cmd, 4, trans.Late(1131, "Hintergrund ersetzen"), trans.Late(1133, "Der Hintergrund wird ersetzt."), trans.Late(1132, "Ersetzt den Hintergrund aus einer Vorlagendatei."), trans.Late(696, "Schriftfeld")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.Massstab
                                AddCommand(cmd, 5, trans.Late(712, "Maßstab"), trans.Late(714, "Maßstab setzen."), trans.Late(713, "Maßstab setzen!"), trans.Late(696, "Schriftfeld")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.SaveAs
                                AddCommand(cmd, 6, trans.Late(761, "Speichern unter..."), trans.Late(706, "Speichert die Datei unter einem neuen Namen und hilft beim Finden eines eindeutigen Dateinamens."), trans.Late(705, "Speichern unter mit Dateinamen-Assistent!"), trans.Late(704, "Speichern")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.AutoUpdate
                                AddCommand(cmd, 7, "<Link austauschen ... Zur Laufzeit>", trans.Late(717, "Verwendete Teile oder Modelle durch neue Revisionen ersetzen."), trans.Late(718, "Verwendete Teile oder Modelle austauschen..."), trans.Late(704, "Speichern")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.SaveCopyAs
                                AddCommand(cmd, 9, trans.Late(760, "Kopie speichern unter..."), trans.Late(706, "Speichert die Datei unter einem neuen Namen und hilft beim Finden eines eindeutigen Dateinamens."), trans.Late(760, "Kopie speichern unter..."), trans.Late(704, "Speichern")).Style = SolidEdgeFramework.SeButtonStyle.seButtonText
                            Case Commands.ReserveFileName
                                AddCommand(cmd, 10, trans.Late(1019, "Dateinamen reservieren"), trans.Late(1020, "Dateinamen reservieren mit Dateinamen-Assistent.") & ".", trans.Late(1020, "Dateinamen reservieren mit Dateinamen-Assistent!") & "!", trans.Late(704, "Speichern")).Style = SolidEdgeFramework.SeButtonStyle.seButtonText
                            Case Commands.Revision
                                AddCommand(cmd, 13, "\" & trans.Late(701, "Revisionierung"), trans.Late(703, "Revision erstellen."), trans.Late(702, "Revisionierung!"), trans.Late(1040, "Lebenszyklus")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.Freigabe
                                AddCommand(cmd, 12, "\" & trans.Late(697, "FastFinder-Freigabe"), trans.Late(699, "Reversible Freigabe des Solid Edge-Dokuments mit FastFinder."), trans.Late(698, "Reversible Freigabe des Solid Edge-Dokuments mit FastFinder!"), trans.Late(1040, "Lebenszyklus")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.Pruefung
                                AddCommand(cmd, 11, "\<Prüfung ... zur Laufzeit>", trans.Late(716, "Gibt ein Dokument zur Prüfung oder gibt es zurück an den Bearbeiter."), trans.Late(715, "Zur Prüfung geben oder Prüfung beenden!"), trans.Late(1040, "Lebenszyklus")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.inDB
                                AddCommand(cmd, 14, trans.Late(708, "in DB eintragen"), trans.Late(710, "in DB eintragen."), trans.Late(709, "in DB eintragen!"), trans.Late(711, "Sonstiges")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.FFViewer
                                AddCommand(cmd, 15, trans.Late(65, "FFViewer"), trans.Late(1210, "Der FFViewer wird gestartet, falls dies notwendig ist.") & ".", trans.Late(1209, "Wechsel in den FFViewer") & "!", trans.Late(65, "FFViewer")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.debug
                                AddCommand(cmd, 16, trans.Late(1016, "Fehlersuchmodus") & " " & trans.Late(1017, "einschalten"), trans.Late(1016, "Fehlersuchmodus") & ".", trans.Late(1016, "Fehlersuchmodus") & "!", trans.Late(711, "Sonstiges")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.about
                                AddCommand(cmd, 17, trans.Late(719, "über"), trans.Late(721, "Versionsinfo."), trans.Late(720, "Version!"), trans.Late(711, "Sonstiges")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.OpenDraft
                                AddCommand(cmd, 8, "\" & trans.Late(1091, "zug. Zeichnung öffnen"), trans.Late(1091, "zug. Zeichnung öffnen") & ".", trans.Late(1091, "zug. Zeichnung öffnen") & "!", trans.Late(704, "Speichern")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconOnly
                            Case Commands.Hilfe
                                AddCommand(cmd, 18, trans.Late(46, "Hilfe"), trans.Late(46, "Hilfe") & ".", trans.Late(46, "Hilfe") & "!", trans.Late(711, "Sonstiges")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText
                            Case Commands.FitView
                                AddCommand(cmd, 19, trans.Late(1110, "Ansicht einpassen"), trans.Late(1110, "Ansicht einpassen") & ".", trans.Late(1110, "Ansicht einpassen") & "!", trans.Late(711, "Sonstiges")).Style = SolidEdgeFramework.SeButtonStyle.seButtonIconText

                            Case Commands.FFViewerFilter
                                AddCommand(cmd, 20, trans.Late(65, "FFViewer"), trans.Late(1205, "Wechsel zum FFViewer und filtere nach aktuellem Dokument") & ".", trans.Late(1207, "Filtere Dokument im FFViewer") & "!", trans.Late(65, "FFViewer")).Style = SolidEdgeFramework.SeButtonStyle.seButtonText
                            Case Commands.FFViewerSearch
                                AddCommand(cmd, 21, trans.Late(65, "FFViewer"), trans.Late(1206, "Wechsel zum FFViewer und suche das aktuelle Dokument") & ".", trans.Late(1208, "Suche Dokument im FFViewer") & "!", trans.Late(65, "FFViewer")).Style = SolidEdgeFramework.SeButtonStyle.seButtonText

                        End Select
                    Next


                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.Critical, trans.Late(723, "Keine Verbindung zur Anwendungsumgebung"))
                End Try
            Else
                MsgBox(trans.Late(93, "Keine Verbindung zur Datenbank"), MsgBoxStyle.Critical, "FastFinder")
            End If

        Else
            MsgBox("No Icons " & AssemblyPath, MsgBoxStyle.Critical, "FastFinder OnConnectToEnvironment")
        End If
    End Sub

    ''' <summary>
    ''' Registers one command with its own SetAddInInfo call and returns its toolbar button. The
    ''' info string joins the command key, name, info and header with line feeds, and the key is
    ''' FastFinder plus the enum name, for example FastFinderFitView. An offset of 19 selects bitmap
    ''' IDs 119 and 219. A non-empty group puts the button in the bar named FastFinder, a line feed,
    ''' then the group.
    ''' </summary>
    Private Function AddCommand(commandId As Commands, IconOffset As Integer, name As String, info As String, header As String, Optional group As String = "") As SolidEdgeFramework.CommandBarButton
        Dim CommandInfo() As String = {"FastFinder" & commandId.ToString & ControlChars.Lf & name & ControlChars.Lf & info & ControlChars.Lf & header} ' array of command information strings, 1 string for each command defined 
        Dim CommandIds() As Integer = {CInt(commandId)} ' array of command ids
        theAddIn.SetAddInInfo(ResourceHandle, theEnvCatID, "FastFinder", 100 + IconOffset, 200 + IconOffset, 200 + IconOffset, 200 + IconOffset, 1, CommandInfo, CommandIds) ' sets up all commands using the two arrays above
        If group.Length = 0 Then
            Return theAddIn.AddCommandBarButton(theEnvCatID, "FastFinder", commandId) ' Must be called after SetAddInInfo above
        Else
            Return theAddIn.AddCommandBarButton(theEnvCatID, "FastFinder" & ControlChars.Lf & group, commandId) ' Must be called after SetAddInInfo above
        End If
    End Function
    ''' <summary>
    '''   Called when the add-in is unloaded.
    ''' </summary>
    ''' <param name="DisconnectMode"></param>
    ''' <remarks>
    '''   This method is called when the add-in is manually unloaded by the user via the
    '''   'Manage add-ins' dialog, and also when Solid Edge is closing.  It will be called
    '''   every time the add-in is unloaded, regardless of how it was initially loaded.
    ''' </remarks>

    Private Sub OnDisconnection(ByVal DisconnectMode As SolidEdgeFramework.SeDisconnectMode) Implements SolidEdgeFramework.ISolidEdgeAddIn.OnDisconnection

        Dbg("Info", "Do OnDisconnection")

        ' No need to call unhook here since ReleaseComObject will get called on the
        ' addinEventsHandler object and take care of that.
        If addinEventsHandler Is Nothing Then
            ' Without an events handler the connection never finished, so nothing is saved or
            ' released.
            Exit Sub
        End If

        Try
            ' The handler is disposed before the application object is released. An exception here
            ' also skips Config.Save and the release.
            ApplicationEvents = Nothing
            FileUIEvents = Nothing
            addinEventsHandler.Dispose()
            Config.Save(GlobalDLM)
            ' Release the SE ApplicationObject
            Dbg("Info", "Do ReleaseComObject(seApp)")
            If seApp IsNot Nothing Then
                ' Clearing seApp lets a later OnConnection run the full initialisation again.
                If System.Runtime.InteropServices.Marshal.IsComObject(seApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(seApp)
                seApp = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, trans.Late(731, "Fehler beim Schliessen der Anwendung"))
            Err(ex.Message & trans.Late(731, "Fehler beim Schliessen der Anwendung"))
        End Try

        Dbg("Info", "Done OnDisconnection")

    End Sub

#End Region
#End Region

#Region "ApplicationEventhandler"
    ''' <summary>
    ''' Tritt ein, bal ein neues Dokument der aktive Dokument wird.b = True
    ''' Als als erstes cachen wir alle Werte der wichtigen benutzerdefinierten Eigenschaften des Dokuments
    ''' </summary>
    ''' <param name="theDocument">Ist Nothing bei Schliessen aller Dokumente</param>
    ''' <remarks>Falls wir die DB verändernwollen oder im Dokument Änderungen vornehmen sollen, sollten wir unbedingt BeforeDocumentClose abfangen
    ''' das Cachen der Eigenschaftswerte sollten wir uns ersparen</remarks>
    Private Sub ApplicationEvents_AfterActiveDocumentChange(ByVal theDocument As Object) Handles ApplicationEvents.AfterActiveDocumentChange
        If theDocument IsNot Nothing Then
            Dim se_Doc As SolidEdgeFramework.SolidEdgeDocument = CType(theDocument, SolidEdgeFramework.SolidEdgeDocument)
            Dbg("Info", "[do applicationEvents_AfterActiveDocumentChange:]" & se_Doc.FullName)
            ' Only views on the active sheet are updated, and only when AutoLoadDraftView is set.
            If se_Doc.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument And Config.AsBoolean(ConfigItem.AutoLoadDraftView) Then
                Dim seDraft As SolidEdgeDraft.DraftDocument = CType(theDocument, SolidEdgeDraft.DraftDocument)
                ' Update Drawing views incase of new Metadata 
                For Each seView As SolidEdgeDraft.DrawingView In seDraft.ActiveSheet.DrawingViews

                    If Not seView.IsUpToDate Then
                        seView.Update()
                    End If
                Next
            End If

            Dbg("Info", "[done applicationEvents_AfterActiveDocumentChange:]" & se_Doc.FullName)

            ' The casts above are reference conversions of this same object, so none of them may
            ' be used after this release.
            If System.Runtime.InteropServices.Marshal.IsComObject(theDocument) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(theDocument)
        End If
    End Sub

    Private Sub ApplicationEvents_AfterDocumentOpen(ByVal theDocument As Object) Handles ApplicationEvents.AfterDocumentOpen

        If theDocument IsNot Nothing Then
            Dim seDoc As SolidEdgeFramework.SolidEdgeDocument = CType(theDocument, SolidEdgeFramework.SolidEdgeDocument)
            Dim FFdoc As New FFDocument(seDoc)
            Dim FullName As MyFileClass = FFdoc.FileName
            Dbg("Info", "[do applicationEvents_AfterDocumentOpen:]" & seDoc.FullName)
            ' Only documents found in seApp.Documents are recorded as opened; see IsMainDocument.
            If IsMainDocument(seDoc) Then
                Try
                    SetFileIsOpened(FullName)
                Catch ex As Exception
                    MsgBox(trans.Late(732, "Fehler bei Eintrag Verwendung in InitOnOpen von ") & neueZeile & FullName.FullName, MsgBoxStyle.Critical, trans.Late(733, "Verwendung"))
                End Try
            End If


            ' Option Compare Text makes this comparison case-insensitive. The name comes from
            ' OnCreateInPlacePartUI, and clearing it here means only the first open of that file
            ' triggers the metadata write.
            If OnCreateInPlacePartFilename = FullName.RealName Then
                Try
                    SaveDocToDB(FFdoc, False)
                Catch ex As Exception
                    MsgBox(trans.Late(734, "Fehler beim Speichern in Datenbank ") & FullName.FileName & neueZeile & ex.Message, MsgBoxStyle.Critical, trans.Late(735, "Speichern in Datenbank"))
                End Try
                OnCreateInPlacePartFilename = ""
            End If

            Dbg("Info", "[done applicationEvents_AfterDocumentOpen:]" & seDoc.FullName)

            If System.Runtime.InteropServices.Marshal.IsComObject(theDocument) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(theDocument)

        End If
    End Sub

    Private Sub ApplicationEvents_BeforeDocumentClose(ByVal theDocument As Object) Handles ApplicationEvents.BeforeDocumentClose
        If theDocument IsNot Nothing Then

            Dim seDoc As SolidEdgeFramework.SolidEdgeDocument = CType(theDocument, SolidEdgeFramework.SolidEdgeDocument)
            Try
                Dim Doc As FFDocument = New FFDocument(seDoc) ' on Close -> Open = ByRef !
                Dim FileInfo As MyFileClass = Doc.FileName


                Dbg("Info", "[do applicationEvents_BeforeDocumentClose:]" & seDoc.FullName)

                ' Verwendung Close eintragen
                Dim isMain As Boolean = IsMainDocument(theDocument)
                If isMain Then
                    Try
                        SetFileIsClosed(FileInfo)
                    Catch ex As Exception

                    End Try
                End If

                ' Only files saved in this session reach this block. The key is FileInfo.FullName
                ' and must match the one added in BeforeDocumentSave. A file that was opened and
                ' closed without a save gets neither write protection nor a metadata write.
                If DirtyFlagCache.Contains(FileInfo.FullName) Then ' DirtyFlag
                    Try
                        Dim RealWindowsFullFileName As String = FileInfo.RealName
                        ' When the status comes from the database, status 3 or higher is enough
                        ' for write protection. Otherwise the file must also have no PartType and
                        ' no Version custom property, and SetChangedPartReadOnly must be on.
                        If Doc.getStatusByDLM Then
                            If Doc.Status >= 3 Then
                                ' DLM-Status = Freigegeben
                                If (IO.File.GetAttributes(RealWindowsFullFileName) And IO.FileAttributes.ReadOnly) = 0 Then
                                    ' Or keeps the other attributes, and the check above skips the
                                    ' call when the flag is already set.
                                    IO.File.SetAttributes(RealWindowsFullFileName, IO.File.GetAttributes(RealWindowsFullFileName) Or IO.FileAttributes.ReadOnly)
                                End If
                            End If
                        Else
                            If Doc.Status >= 3 Then
                                If Doc.getCustomProperty("PartType", Nothing) Is Nothing And _
                               Doc.getCustomProperty("Version", Nothing) Is Nothing Then
                                    If Config.AsBoolean(ConfigItem.SetChangedPartReadOnly) Then
                                        If (IO.File.GetAttributes(RealWindowsFullFileName) And IO.FileAttributes.ReadOnly) = 0 Then
                                            IO.File.SetAttributes(RealWindowsFullFileName, IO.File.GetAttributes(RealWindowsFullFileName) Or IO.FileAttributes.ReadOnly)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    ' Save Metadata
                    Try
                        ' Attribute errors are swallowed above, so this metadata write still runs.
                        Dbg("Info", "[do SaveDocToDB:]" & seDoc.FullName)
                        SaveDocToDB(Doc, False)
                        Dbg("Info", "[done SaveDocToDB:]" & seDoc.FullName)
                    Catch ex As Exception
                        MsgBox(trans.Late(734, "Fehler beim Speichern in Datenbank") & neueZeile & ex.Message, MsgBoxStyle.Critical, trans.Late(735, "Speichern in Datenbank"))
                    End Try
                    ' The entry is removed even when SaveDocToDB failed, so a later close does not
                    ' retry the write.
                    DirtyFlagCache.Remove(FileInfo.FullName)
                End If

            Catch
            End Try
            Dbg("Info", "[done applicationEvents_BeforeDocumentClose:]" & seDoc.FullName)

            If System.Runtime.InteropServices.Marshal.IsComObject(theDocument) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(theDocument)
        End If
    End Sub

    Private Sub ApplicationEvents_BeforeDocumentSave(ByVal theDocument As Object) Handles ApplicationEvents.BeforeDocumentSave
        If theDocument IsNot Nothing Then
            Dim seDoc As SolidEdgeFramework.SolidEdgeDocument = CType(theDocument, SolidEdgeFramework.SolidEdgeDocument)
            Dim Doc As FFDocument = New FFDocument(seDoc)
            Dim FileInfo As MyFileClass = Doc.FileName
            If noSaveAction Then
                ' Problem: Speichern des As -Dialog bekommt den Dateinamen nicht mit -> diesen einmalig in den Dokumenteneigenschaften bereitstellen -> von CommandAddIn gesetzt
                ' falls wir die Drafts abspeichern ohne das Fenster zu aktivieren, dass es das erbst mal passiert -> ApplicationEvents.AftertDocumentOpen
                Dbg("Info", "[do no Save applicationEvents_BeforeDocumentSave:]" & seDoc.FullName)
            Else
                Try
                    ' Was soll vor dem Speichern gemacht werden? -> 
                    Dbg("Info", "[do applicationEvents_BeforeDocumentSave:]" & seDoc.FullName)
                    If Config.AsBoolean(ConfigItem.AutoFitSheet) Then
                        If IsMainDocument(seDoc) Then
                            ' Windows is 1-based. Documents without a window are skipped, and
                            ' unknown types are left as they are.
                            If seDoc.Windows.Count > 0 Then
                                Select Case seDoc.Type
                                    Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                                        Dim win As SolidEdgeDraft.SheetWindow = CType(seDoc.Windows.Item(1), SolidEdgeDraft.SheetWindow)
                                        win.FitEx(SolidEdgeDraft.SheetFitConstants.igBestFit)
                                    Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
                                    Case Else
                                        Dim win As SolidEdgeFramework.Window = seDoc.Windows.Item(1)
                                        win.View.Fit()
                                End Select
                            End If
                        End If
                    End If


                    ' status Arbeit -> Wenn Status=arbeit dann ersteller sonst freigabedatum auf Jetzt
                    If Doc.Status = 1 OrElse Doc.Status = 0 Then
                        Dim theName As String = Config.AsString(ConfigItem.BenutzerName)
                        If theName.Length = 0 Then
                            theName = GlobalDLM.UserName
                        End If
                        Doc(ersteller) = New FFDocument.SEPropType(theName, Config.DokColumnByFieldID(ersteller))
                    End If
                    ' Reviewer and version date are filled only once, at the first save in status
                    ' 1. They take the database user name, not the configured name. A status
                    ' below 1 goes to the ElseIf branch and clears both fields; 2 and above keep
                    ' them.
                    If Doc.Status = 1 Then
                        If Doc(prüfer).isSet = False Then ' nur zum ersten Mal 
                            Doc(prüfer) = New FFDocument.SEPropType(GlobalDLM.UserName, Config.DokColumnByFieldID(prüfer))
                            Doc(versionsdatum) = New FFDocument.SEPropType(Now(), Config.DokColumnByFieldID(versionsdatum))
                        End If
                    ElseIf Doc.Status < 1 Then  ' wird nur benötigt falls status wieder von 1 nach 0 geht und hatte früher mal Freigabedaten
                        If Doc(prüfer).isSet Then
                            Doc(prüfer) = Nothing
                        End If
                        If Doc(versionsdatum).isSet Then
                            Doc(versionsdatum) = Nothing
                        End If
                    End If

                    ' freigabe -> alles -> Wenn status > 1 dann Freigabedatum auf jetzt
                    Dim theReleaseName As String = Config.AsString(ConfigItem.BenutzerName)
                    If theReleaseName.Length = 0 Then
                        theReleaseName = GlobalDLM.UserName
                    End If
                    ' Release data start at status 2, but write protection on close needs status
                    ' 3, so a status 2 document gets a release date and name yet stays writable.
                    ' Date and releaser are written only while freigeber is unset, so later saves
                    ' keep the first release date.
                    If Doc.Status >= 2 Then
                        If Doc(freigeber).isSet = False Then
                            Doc(freigabedatum) = New FFDocument.SEPropType(Now(), Config.DokColumnByFieldID(freigabedatum))
                            Doc(freigeber) = New FFDocument.SEPropType(theReleaseName, Config.DokColumnByFieldID(freigeber))
                        End If
                        ' update document Status also in SE-Field 
                        If Config.AsBoolean(ConfigItem.LinkStatustoSE) Then
                            ' The status number is copied unchanged into the Solid Edge status.
                            Doc.SEDocument.Status = Doc.Status
                        End If
                    Else  ' wird nur benötigt falls status wieder von 3 nach kleiner 3 geht und hatte früher mal Freigabedaten
                        ' Any status below 2 clears the release data, so a document moved back
                        ' from release loses them.
                        If Doc(freigeber).isSet Then
                            Doc(freigeber) = Nothing
                        End If
                        If Doc(freigabedatum).isSet Then
                            Doc(freigabedatum) = Nothing
                        End If
                    End If
                    ' Writer and writing date are filled only when empty and are never cleared, so
                    ' they keep the values of the first save.
                    If Not Doc(verfasser).isSet Then
                        Doc(verfasser) = New FFDocument.SEPropType(theReleaseName, Config.DokColumnByFieldID(verfasser))
                    End If
                    If Not Doc(Verfassungsdatum).isSet Then
                        Doc(Verfassungsdatum) = New FFDocument.SEPropType(Now(), Config.DokColumnByFieldID(Verfassungsdatum))
                    End If
                    ' Before document save set Weight values
                    Doc.setGewicht()
                    ' Set Massstab eigenschaft by Zeichnungen
                    If Doc.SEDocument.Type = SolidEdgeFramework.DocumentTypeConstants.igDraftDocument Then
                        Doc.setMassstab()
                    End If

                    ' Dokumentbezeichnung
                    If Not Doc(Dokumentbezeichnung).isSet Then
                        If Not Doc.SEDocument.IsTemplate Then
                            If Config.AsBoolean(ConfigItem.AutofillAtSaveWithNotSetDocumentDescription) Then
                                If FileInfo.IsWatched Then
                                    MetaDaten.Document = Doc
                                    Doc(Dokumentbezeichnung) = New FFDocument.SEPropType(MetaDaten.GetDokuBezFromFilename(), Config.DokColumnByFieldID(Dokumentbezeichnung))
                                End If
                            End If
                        End If
                    End If

                    ' noch keine Metadaten -> Metadaten anzeigen bis Minimum eingegeben
                    Dim ret As DialogResult = DialogResult.OK
                    If IsDataAvailable(False) Then

                        If Config.AsBoolean(ConfigItem.CheckRequiredProperty) Then
                            Dim EigenschaftsTabelle As DataTable = PflichtfelderTabellen(GetExtensionFromDocumentTypeConstants(Doc.SEDocument.Type))
                            Dim fehlendesPFeld As String = ""

                            Try
                                ' The dialog repeats until every required field is filled or the
                                ' user closes it with anything other than OK. In that case the
                                ' save goes on with fields still missing. A required field with an
                                ' unknown ID always reports missing, so only a non-OK result ends
                                ' the loop.
                                While PflichtfeldMissing(Doc, EigenschaftsTabelle, fehlendesPFeld) And ret = DialogResult.OK
                                    Dbg("Info", "[BeforDocumentSave/Pflichtfelder:]set Doc for Meta" & FileInfo.FullName)
                                    MetaDaten.Document = Doc
                                    MetaDaten.Text = trans.Late(738, "Pflichtfeldeingabe (") & Doc.SEDocument.Name & "): " & fehlendesPFeld
                                    ret = MetaDaten.ShowDialog()
                                End While
                            Catch ex As Exception
                                MsgBox(ex.Message & trans.Late(739, " Fehler Pflichtfelder."))
                            End Try

                        Else
                            ' Without the required-field option, only DemoD licences enforce
                            ' values: first Dokumentbezeichnung, then Haupttitel.
                            If Lizenz.getKind = Licence.eKind.DemoD Then
                                ' Speziell für Deutschland
                                While Not Doc(Dokumentbezeichnung).isSet And ret = DialogResult.OK
                                    Dbg("Info", "[BeforDocumentSave/Pflichtfelder/Demo:]set Doc for Meta" & FileInfo.FullName)
                                    MetaDaten.Document = Doc
                                    MetaDaten.Text = trans.Late(738, "Pflichtfeldeingabe (") & seDoc.Name & "): " & Config.UserFriendlyName(Dokumentbezeichnung)
                                    ret = MetaDaten.ShowDialog()
                                End While
                                While Not Doc(Haupttitel).isSet And ret = DialogResult.OK
                                    MetaDaten.Document = Doc
                                    MetaDaten.Text = trans.Late(738, "Pflichtfeldeingabe (") & seDoc.Name & "): " & Config.UserFriendlyName(Haupttitel)
                                    ret = MetaDaten.ShowDialog()
                                End While
                            End If
                        End If
                    End If

                    ' The file is marked even if the user cancelled the required-field dialogs. An
                    ' exception earlier in the Try skips this, and the close handler then does
                    ' nothing for the file.
                    If Not DirtyFlagCache.Contains(FileInfo.FullName) Then
                        DirtyFlagCache.Add(FileInfo.FullName)
                    End If

                Catch ex As Exception
                    MsgBox(trans.Late(740, "Fehler beim Speichern des Dokuments") & neueZeile & ex.Message, MsgBoxStyle.Critical, trans.Late(741, "Speichern des Dokuments"))
                    Err(trans.Late(740, "Fehler beim Speichern des Dokuments") & neueZeile & ex.Message)
                End Try

                Dbg("Info", "[done applicationEvents_BeforeDocumentSave:]" & seDoc.FullName)

                If System.Runtime.InteropServices.Marshal.IsComObject(theDocument) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(theDocument)
            End If ' No Save Action
        End If

    End Sub

    Private Sub ApplicationEvents_BeforeQuit() Handles ApplicationEvents.BeforeQuit
        Dbg("Info", "[do applicationEvents_BeforeQuit:]")
        ' Errors are ignored so that quitting is never held up by the database.
        On Error Resume Next
        ' Alle der Datenbank bekannten Dateien doch noch als geschlossen eintragen
        SetAllFilesAreClosed()
        Dbg("Info", "[done applicationEvents_BeforeQuit:]")
    End Sub

#End Region

#Region "Helferlein"

    ''' <summary>
    ''' Compares by object identity with each entry of the 1-based Documents collection, so the scan
    ''' grows with the number of open documents.
    ''' </summary>
    Private Function IsMainDocument(ByVal Document As SolidEdgeFramework.SolidEdgeDocument) As Boolean
        For i As Integer = 1 To seApp.Documents.Count
            If seApp.Documents.Item(i) Is Document Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Überprüft ob alle Pflichfelder gefüllt sind
    ''' </summary>
    ''' <param name="Doc"></param>
    ''' <param name="Table"></param>
    ''' <param name="Feldname">Gibt das erste fehlende Feld zurück</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PflichtfeldMissing(ByVal Doc As FFDocument, ByVal Table As DataTable, ByRef Feldname As String) As Boolean
        Dim Wert As String
        Dim mywert As Object
        Dim F_Dokumentbezeichnung As String
        ' Read-only documents and files that are not watched never block a save.
        If Doc.SEDocument.ReadOnly Then Return False

        Dim Datei As MyFileClass = Doc.FileName
        If Datei.IsWatched Then
            For Each row As DataRow In Table.Rows
                ' Rows whose Ja_Nein is false keep this non-empty value and therefore pass the
                ' check below.
                mywert = "egal"
                If CBool(row("Ja_Nein")) Then
                    Dim FFID As String
                    Try
                        FFID = CStr(row("ID_Nr"))
                    Catch ex As Exception
                        FFID = ""
                    End Try
                    F_Dokumentbezeichnung = CStr(row("Bezeichnung"))
                    Feldname = F_Dokumentbezeichnung
                    ' An ID_Nr of custom, in any letter case, reads a custom property named by the
                    ' row's Bezeichnung. Any other ID maps the Bezeichnung to a document column.
                    If FFID.ToLower.Equals("custom") Then
                        mywert = Doc.getCustomProperty(F_Dokumentbezeichnung, "")
                        Feldname = F_Dokumentbezeichnung & trans.Late(742, " (Benutzerdefiniert)")
                    Else
                        Dim cf As FFDocument.SEPropType = Doc(Config.DoKColumnByName(F_Dokumentbezeichnung).DBFieldID)
                        ' An entry that maps to no known field counts as missing, and entering
                        ' data in the dialog cannot satisfy it.
                        If cf.FieldID = FastFinderCommons.DLM.FieldIDs.unknown Then
                            ' Ungültiges Pflichtfeld. FF_ID unbekannt
                            Err("fehlerhafte Definition Pflichtfelder " & Feldname)
                            Return True
                        Else
                            Feldname = Config.UserFriendlyName(cf.FieldID)
                            mywert = cf.asString
                        End If
                    End If
                    'falls mywert = "" ist ist erfüllt
                End If
                ' Whitespace-only values count as missing. Feldname already holds this row's name,
                ' so on True it names the first missing field. On False it holds the name of the
                ' last required row checked.
                If mywert.ToString.Trim.Length = 0 Then
                    Return True
                End If
            Next
        End If
        Return False

    End Function

#End Region
    ''' <summary>
    ''' Supplies the file name and template for a part created in place. A failure or a cancelled
    ''' dialog is reported by throwing an exception with E_NOTIMPL. When the database is
    ''' unavailable, the method returns with Filename set to Nothing and throws nothing.
    ''' </summary>
    Private Sub OnCreateInPlacePartUI(ByRef Filename As String, ByRef AppendToTitle As String, ByRef Template As String) Handles FileUIEvents.OnCreateInPlacePartUI

        Filename = Nothing
        AppendToTitle = Nothing

        Try
            AppendToTitle = ""

            Dim _theObject As Object = Nothing
            seApp.GetGlobalParameter(SolidEdgeFramework.ApplicationGlobalConstants.seApplicationTemplates, _theObject)

            Dim _applicationTemplatesDirectory As String = ""
            If _theObject Is Nothing = False Then
                _applicationTemplatesDirectory = _theObject.ToString()
            End If
            ' Sync assemblies use WeldmentTemplate and all others use NonWeldmentTemplate. If the
            ' setting is empty, a default file is taken from the global templates folder, or from
            ' Documents.TemplatePath when that folder is not set.
            If seApp.ActiveDocumentType = SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument Then
                ' Set Template File in Baugruppe Update Schweißbaugruppen neu laden
                ' Take settings from FF-config if exists
                Template = Config.AsString(ConfigItem.WeldmentTemplate)
                If Template.Length = 0 Then
                    If _applicationTemplatesDirectory.Length = 0 Then
                        Template = seApp.Documents.TemplatePath & "\din part.par"
                    Else
                        Template = _applicationTemplatesDirectory & "\din part.par"
                    End If
                End If
            Else
                ' Take settings from FF-config if exists
                Template = Config.AsString(ConfigItem.NonWeldmentTemplate)
                If Template.Length = 0 Then
                    ' Below major version 21 the default is normal.par; from 21 on it is din
                    ' part.par.
                    If SEVersion < 21 Then
                        If _applicationTemplatesDirectory.Length = 0 Then
                            Template = seApp.Documents.TemplatePath & "\normal.par"
                        Else
                            Template = _applicationTemplatesDirectory & "\normal.par"
                        End If
                    Else ' Neue Dokumentenstrukrur hat normal.par ersetzt -> deshalb default = din part.par
                        If _applicationTemplatesDirectory.Length = 0 Then
                            Template = seApp.Documents.TemplatePath & "\din part.par"
                        Else
                            Template = _applicationTemplatesDirectory & "\din part.par"
                        End If
                    End If
                End If
            End If
            ' Check if Template exists
            If Not IO.File.Exists(Template) Then ' corresponding template does not exist. Use root install path envvar.
                ' A missing template becomes a wildcard pattern in the same templates folder.
                If _applicationTemplatesDirectory.Length = 0 Then
                    Template = seApp.Documents.TemplatePath & "\*.*"
                Else
                    Template = _applicationTemplatesDirectory & "\*.*"
                End If
            End If


            If IsDataAvailable(False) Then
                Dim namenForm As CreateInPlacePartForm = New CreateInPlacePartForm
                Dim aktivesPart As FFDocument = New FFDocument(seApp.ActiveDocument)

                ' Doubled backslashes are collapsed, so a folder ending in a backslash joined with
                ' \din part.par yields a single separator; the first character is kept, so a
                ' network path keeps its leading \\.
                namenForm.Template = Template.Substring(0, 1) & Template.Substring(1).Replace("\\", "\")
                ' The form's DialogResult is read before ShowDialog, so Retry here can only come
                ' from assigning Daten.
                Do
                    namenForm.Daten = aktivesPart
                Loop While namenForm.DialogResult = DialogResult.Retry
                Dim dialogret As DialogResult = namenForm.ShowDialog()
                If dialogret = DialogResult.OK Then

                    Try
                        Filename = namenForm.MyPathAndName
                        ' AfterDocumentOpen compares against this name and writes the new part's
                        ' metadata when it opens.
                        OnCreateInPlacePartFilename = Filename
                        Template = namenForm.Template
                    Catch ex As Exception
                        ' strokeManagerEvents_OnNewStroke und OnCreateInPlacePartUI befinden sich ineinander verschachtelt. 
                        'Solid Edge erwartet ein Long zurückzugeben, Anscheinend wenn vorher --ein Stroke programmiert war--. 
                        'daher. E_FAIL ist ja auch falsch
                        System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(HRESULT.E_NOTIMPL)
                    End Try

                Else
                    ' On any result but OK the chosen name is still remembered and put on the
                    ' clipboard before failure is reported. The exception thrown here is caught
                    ' below and rethrown with the same code.
                    Filename = namenForm.MyPathAndName
                    OnCreateInPlacePartFilename = Filename

                    Clipboard.Clear()
                    Clipboard.SetDataObject(Filename)
                    System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(HRESULT.E_NOTIMPL)

                End If
            End If

        Catch ex As Exception
            System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(HRESULT.E_NOTIMPL)
        End Try

    End Sub


#Region "Addin for Windows-Registry"

    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)
        ' Register this add-in as supporting all document types and all environments.

        Try
            ' The key uses the class Guid attribute, so changing the Guid leaves the old
            ' registration behind. AutoConnect 1 loads the add-in at startup, and 409 is the value
            ' name for the English locale.
            Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("CLSID\{" & t.GUID.ToString & "}")
            Dim st As String = rk.ToString
            If Not rk Is Nothing Then

                rk.SetValue("AutoConnect", 1)
                rk.SetValue("409", "FastFinder")

                ' Register that this add-in supports this environment.
                rk.CreateSubKey("Implemented Categories\" & CATID_SEAddI)

                ' Register the environments that the add-in loads in.
                rk.CreateSubKey("Environment Categories\" & CATID_SEAppl)

                ' Every environment listed here reaches OnConnectToEnvironment. All except draft
                ' and application fall into the Else branch of the Select there.
                rk.CreateSubKey("Environment Categories\" & CATID_SEAsse)
                rk.CreateSubKey("Environment Categories\" & CATID_SEDraf)
                rk.CreateSubKey("Environment Categories\" & CATID_SEPart)
                rk.CreateSubKey("Environment Categories\" & CATID_SEShee)
                rk.CreateSubKey("Environment Categories\" & CATID_SEWeld)

                rk.CreateSubKey("Environment Categories\" & CATID_DMAsse)
                rk.CreateSubKey("Environment Categories\" & CATID_DMPart)
                rk.CreateSubKey("Environment Categories\" & CATID_DMShee)

                rk.CreateSubKey("Summary\").SetValue("409", "Verwaltung von Solid Edge Dokumenten")

                rk.Close()
            End If

        Catch ex As Exception
            ' If you get an exception, then the add-in is not registered properly and Solid Edge will not be able to load this add-in.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Eintrag der Registrierung")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the whole CLSID tree, including the environment subkeys written by RegisterFunction.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            ' Delete the relevant registry key when uninstalling the add-in.
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("CLSID\{" & t.GUID.ToString & "}")
        Catch ex As Exception
            ' If you get an exception, then the registry key will not be deleted and will be orphaned.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Löschen der Registrierung")
        End Try
    End Sub
#End Region
End Class
