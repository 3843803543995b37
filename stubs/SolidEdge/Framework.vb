' Stand-in for Solid Edge (not the CAD system): namespace SolidEdgeFramework with the members the parts call.
' Application is created by ProgId "SolidEdge.Application" (CreateObject) or by the stand-in's host window; documents
' are the stand-in's own files (SolidEdgeStandIn.FileData). Open, Add, Save and Close raise the application events the
' way Solid Edge does; a failing event handler is logged and ignored, as a failing COM event sink is.
Imports System.IO
Imports SolidEdgeStandIn

Namespace SolidEdgeFramework

    Public Enum DocumentTypeConstants
        igPartDocument = 1
        igDraftDocument = 2
        igAssemblyDocument = 3
        igSheetMetalDocument = 4
        igUnknownDocument = 5
        igWeldmentDocument = 6
        igWeldmentAssemblyDocument = 7
        igSyncPartDocument = 8
        igSyncSheetMetalDocument = 9
        igSyncAssemblyDocument = 10
    End Enum

    Public Enum DocumentStatus
        igStatusAvailable = 0
        igStatusInWork = 1
        igStatusInReview = 2
        igStatusReleased = 3
        igStatusBaselined = 4
        igStatusObsolete = 5
    End Enum

    Public Enum SeConnectMode
        seConnectAtStartup = 0
        seConnectByUser = 1
        seConnectExternally = 2
    End Enum

    Public Enum SeDisconnectMode
        seDisconnectAtShutdown = 0
    End Enum

    Public Enum SeButtonStyle
        seButtonIconOnly = 1
        seButtonText = 2
        seButtonIconText = 3
    End Enum

    ''' <summary>The global parameters the stand-in answers (GetGlobalParameter); others give Nothing.</summary>
    Public Enum ApplicationGlobalConstants
        seApplicationTemplates = 1
        seApplicationGlobalTemplateRootFolder = 2
        seApplicationGlobalPartTextTemplate = 3
        seApplicationGlobalReleaseCode = 4
        seApplicationGlobalFileLanguage = 5
    End Enum

    ''' <summary>The interface every add-in implements; the host calls it.</summary>
    Public Interface ISolidEdgeAddIn
        Sub OnConnection(Application As Object, ConnectMode As SeConnectMode, AddInInstance As AddIn)
        Sub OnConnectToEnvironment(EnvCatID As String, pEnvironmentDispatch As Object, bFirstTime As Boolean)
        Sub OnDisconnection(DisconnectMode As SeDisconnectMode)
    End Interface

    Public Interface ISEApplicationEvents_Event
        Event AfterActiveDocumentChange(theDocument As Object)
        Event AfterDocumentOpen(theDocument As Object)
        Event BeforeDocumentClose(theDocument As Object)
        Event BeforeDocumentSave(theDocument As Object)
        Event BeforeQuit()
    End Interface

    Public Interface DISEFileUIEvents_Event
        Event OnCreateInPlacePartUI(ByRef Filename As String, ByRef AppendToTitle As String, ByRef Template As String)
    End Interface

    Public Interface ISEAddInEvents_Event
        Event OnCommand(CommandID As Integer)
        Event OnCommandUpdateUI(CommandID As Integer, ByRef CommandFlags As Integer, ByRef MenuItemText As String, ByRef BitmapID As Integer)
    End Interface

    ''' <summary>Raises events handler by handler; a handler that throws is logged and the others still run.</summary>
    Friend Module EventRaiser
        Friend Function Fire(d As [Delegate], args() As Object) As Boolean
            Dim ok = True
            If d Is Nothing Then Return ok
            For Each h In d.GetInvocationList()
                Try
                    h.DynamicInvoke(args)
                Catch ex As Reflection.TargetInvocationException
                    ok = False
                    Trace.WriteLine("[SolidEdge stand-in] event handler failed: " & ex.InnerException.ToString)
                End Try
            Next
            Return ok
        End Function
    End Module

    Public Class ApplicationEvents
        Implements ISEApplicationEvents_Event
        Public Event AfterActiveDocumentChange(theDocument As Object) Implements ISEApplicationEvents_Event.AfterActiveDocumentChange
        Public Event AfterDocumentOpen(theDocument As Object) Implements ISEApplicationEvents_Event.AfterDocumentOpen
        Public Event BeforeDocumentClose(theDocument As Object) Implements ISEApplicationEvents_Event.BeforeDocumentClose
        Public Event BeforeDocumentSave(theDocument As Object) Implements ISEApplicationEvents_Event.BeforeDocumentSave
        Public Event BeforeQuit() Implements ISEApplicationEvents_Event.BeforeQuit
        Friend Sub RaiseActiveChange(d As Object)
            Fire(AfterActiveDocumentChangeEvent, New Object() {d})
        End Sub
        Friend Sub RaiseOpen(d As Object)
            Fire(AfterDocumentOpenEvent, New Object() {d})
        End Sub
        Friend Sub RaiseBeforeClose(d As Object)
            Fire(BeforeDocumentCloseEvent, New Object() {d})
        End Sub
        Friend Sub RaiseBeforeSave(d As Object)
            Fire(BeforeDocumentSaveEvent, New Object() {d})
        End Sub
        Friend Sub RaiseQuit()
            Fire(BeforeQuitEvent, New Object() {})
        End Sub
    End Class

    Public Class FileUIEvents
        Implements DISEFileUIEvents_Event
        Public Event OnCreateInPlacePartUI(ByRef Filename As String, ByRef AppendToTitle As String, ByRef Template As String) Implements DISEFileUIEvents_Event.OnCreateInPlacePartUI
        ''' <summary>Asks the add-ins for the new part's file name and template; False when one of them refused.</summary>
        Friend Function RaiseCreateInPlacePartUI(ByRef Filename As String, ByRef AppendToTitle As String, ByRef Template As String) As Boolean
            Dim args() As Object = {Filename, AppendToTitle, Template}
            Dim ok = Fire(OnCreateInPlacePartUIEvent, args)
            Filename = CStr(args(0)) : AppendToTitle = CStr(args(1)) : Template = CStr(args(2))
            Return ok
        End Function
    End Class

    Public Class AddInEvents
        Implements ISEAddInEvents_Event
        Public Event OnCommand(CommandID As Integer) Implements ISEAddInEvents_Event.OnCommand
        Public Event OnCommandUpdateUI(CommandID As Integer, ByRef CommandFlags As Integer, ByRef MenuItemText As String, ByRef BitmapID As Integer) Implements ISEAddInEvents_Event.OnCommandUpdateUI
        Friend Sub RaiseCommand(id As Integer)
            Fire(OnCommandEvent, New Object() {id})
        End Sub
        ''' <summary>Asks the add-in for a command's state; returns the flags (1 enabled, 2 checked, 4 text changed).</summary>
        Friend Function RaiseUpdateUI(id As Integer, ByRef text As String) As Integer
            If OnCommandUpdateUIEvent Is Nothing Then Return 1
            Dim args() As Object = {id, 1, text, 0}
            Fire(OnCommandUpdateUIEvent, args)
            text = CStr(args(2))
            Return CInt(args(1))
        End Function
    End Class

    ''' <summary>The add-in object the host hands to an add-in: it records the commands and command-bar buttons the
    ''' add-in sets up, and delivers commands through AddInEvents.</summary>
    Public Class AddIn
        Public Property ProgId As String = ""
        Public Property Description As String = ""
        Public Property GuiVersion As Integer
        Public Property Visible As Boolean = True
        Public ReadOnly Property AddInEvents As ISEAddInEvents_Event = New AddInEvents
        ''' <summary>Command infos by environment and command id: key, name, info and header, as SetAddInInfo got them.</summary>
        Public ReadOnly CommandInfos As New Dictionary(Of String, String())
        Public ReadOnly Buttons As New List(Of CommandBarButton)

        Public Sub New()
        End Sub
        Public Sub New(progId As String)
            Me.ProgId = progId
        End Sub

        Public Sub SetAddInInfo(InstanceHandle As Integer, EnvironmentCatID As String, CategoryName As String, IDColorBitmapMedium As Integer, IDColorBitmapLarge As Integer,
                                IDMonochromeBitmapMedium As Integer, IDMonochromeBitmapLarge As Integer, NumberOfCommands As Integer, ByRef CommandNames As Array, ByRef CommandIDs As Array)
            For i = 0 To NumberOfCommands - 1
                CommandInfos(EnvironmentCatID & "|" & CStr(CommandIDs.GetValue(i))) = CStr(CommandNames.GetValue(i)).Split(ControlChars.Lf)
            Next
        End Sub

        ''' <summary>Adds a button for a command set up before with SetAddInInfo; BarName may carry a group after a line feed.</summary>
        Public Function AddCommandBarButton(EnvironmentCatID As String, CommandBarName As String, CommandID As Integer) As CommandBarButton
            Dim info As String() = Nothing
            If Not CommandInfos.TryGetValue(EnvironmentCatID & "|" & CommandID, info) Then Throw New ArgumentException("SetAddInInfo was not called for command " & CommandID)
            Dim b As New CommandBarButton With {.EnvironmentCatID = EnvironmentCatID, .CommandBarName = CommandBarName, .CommandID = CommandID,
                .Caption = If(info.Length > 1, info(1), info(0)), .TooltipText = If(info.Length > 2, info(2), ""), .Parent = Me}
            Buttons.Add(b)
            Return b
        End Function

        ''' <summary>Sends a command to the add-in, as a click on its button does.</summary>
        Public Sub DoCommand(CommandID As Integer)
            CType(AddInEvents, AddInEvents).RaiseCommand(CommandID)
        End Sub

        ''' <summary>Asks the add-in for the state of a command; returns the flags and updates the caption when the add-in changes it.</summary>
        Public Function UpdateCommandUI(b As CommandBarButton) As Integer
            Dim text As String = b.Caption
            Dim flags = CType(AddInEvents, AddInEvents).RaiseUpdateUI(b.CommandID, text)
            If (flags And 4) <> 0 AndAlso text IsNot Nothing Then b.Caption = text
            Return flags
        End Function
    End Class

    Public Class CommandBarButton
        Public Property Style As SeButtonStyle
        Public Property Caption As String = ""
        Public Property TooltipText As String = ""
        Public Property Visible As Boolean = True
        Public Property EnvironmentCatID As String = ""
        Public Property CommandBarName As String = ""
        Public Property CommandID As Integer
        Public Property Parent As AddIn
    End Class

    ''' <summary>The stand-in application: its document list, active document and events.</summary>
    <ProgId("SolidEdge.Application")>
    Public Class Application
        Public Const StandInVersion As String = "120.0.1"
        Private ReadOnly _events As New ApplicationEvents
        Private ReadOnly _fileUIEvents As New FileUIEvents
        Private ReadOnly _documents As Documents
        Private _active As SolidEdgeDocument

        Public Sub New()
            _documents = New Documents(Me)
        End Sub

        Public ReadOnly Property Version As String = StandInVersion
        Public ReadOnly Property Name As String = "Solid Edge"
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public Property WindowState As Integer
        Public Property Caption As String = "Solid Edge"
        ''' <summary>Handle of the host window when a host shows this application, else 0.</summary>
        Public Property hWnd As Integer
        Public ReadOnly Property ApplicationEvents As Object
            Get
                Return _events
            End Get
        End Property
        Public ReadOnly Property FileUIEvents As Object
            Get
                Return _fileUIEvents
            End Get
        End Property
        Public ReadOnly Property Documents As Documents
            Get
                Return _documents
            End Get
        End Property
        ''' <summary>The active document; throws when no document is open, as Solid Edge does.</summary>
        Public ReadOnly Property ActiveDocument As Object
            Get
                If _active Is Nothing Then Throw New COMException("No active document.", &H80004005)
                Return _active
            End Get
        End Property
        Public ReadOnly Property ActiveDocumentType As DocumentTypeConstants
            Get
                Return CType(ActiveDocument, SolidEdgeDocument).Type
            End Get
        End Property
        Public ReadOnly Property ActiveWindow As Object
            Get
                Return CType(ActiveDocument, SolidEdgeDocument).Windows.Item(1)
            End Get
        End Property
        ''' <summary>
        ''' Here this only sets Visible; in Solid Edge, Activate also brings the application's
        ''' window to the front.
        ''' </summary>
        Public Sub Activate()
            Visible = True
        End Sub

        ''' <summary>The stand-in runs no commands.</summary>
        Public Sub StartCommand(CommandID As Object)
        End Sub

        Public Sub GetGlobalParameter(Parameter As ApplicationGlobalConstants, ByRef Value As Object)
            Select Case Parameter
                Case ApplicationGlobalConstants.seApplicationTemplates, ApplicationGlobalConstants.seApplicationGlobalTemplateRootFolder
                    Value = Documents.TemplatePath
                Case ApplicationGlobalConstants.seApplicationGlobalPartTextTemplate
                    Value = ""
                Case ApplicationGlobalConstants.seApplicationGlobalReleaseCode
                    Value = Version
                Case ApplicationGlobalConstants.seApplicationGlobalFileLanguage
                    Value = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
                Case Else
                    Value = Nothing
            End Select
        End Sub

        Public Function GetMaterialTable() As MatTable
            Return New MatTable
        End Function

        ''' <summary>Fires BeforeQuit and closes every document without saving.</summary>
        Public Sub Quit()
            _events.RaiseQuit()
            While _documents.Count > 0
                _documents.Item(_documents.Count).Close(False)
            End While
        End Sub

        Friend ReadOnly Property Events As ApplicationEvents
            Get
                Return _events
            End Get
        End Property

        ''' <summary>Creates a part in place in the active assembly, as the host's command does: the add-ins name the file and
        ''' template (OnCreateInPlacePartUI); the part is written from the template, placed in the assembly and opened.
        ''' Returns the new part, or Nothing when an add-in refused or gave no name.</summary>
        Public Function CreatePartInPlace() As SolidEdgeDocument
            Dim asm = TryCast(_active, SolidEdgeAssembly.AssemblyDocument)
            If asm Is Nothing Then Throw New COMException("The active document is not an assembly.", &H80004005)
            Dim fileName As String = Nothing, appendToTitle As String = Nothing
            Dim template = Path.Combine(Documents.TemplatePath, "Normal.par")
            If Not _fileUIEvents.RaiseCreateInPlacePartUI(fileName, appendToTitle, template) OrElse String.IsNullOrEmpty(fileName) Then Return Nothing
            Dim data = If(template IsNot Nothing AndAlso File.Exists(template), FileData.Load(template), New FileData(DocumentTypeConstants.igPartDocument))
            data.Type = DocumentTypeConstants.igPartDocument
            data.CreatedVersion = Version
            data.SavedVersion = Version
            ' Created and saved now (SummaryInformation 12 and 13), as any saved document.
            Dim si = data.GetSet("SummaryInformation")
            PropStore.SetValue(si, PropStore.ById(si, 12), Now)
            PropStore.SetValue(si, PropStore.ById(si, 13), Now)
            data.Save(fileName)
            asm.Occurrences.AddByFilename(fileName)
            Return CType(Documents.Open(fileName), SolidEdgeDocument)
        End Function

        Friend Sub SetActive(d As SolidEdgeDocument)
            If d Is _active Then Return
            _active = d
            _events.RaiseActiveChange(d)
        End Sub

        Friend ReadOnly Property Active As SolidEdgeDocument
            Get
                Return _active
            End Get
        End Property
    End Class

    Public Class Documents
        Implements IEnumerable
        Private ReadOnly _app As Application
        Private ReadOnly _list As New List(Of SolidEdgeDocument)
        Private _newCount As Integer

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        ''' <summary>1-based index or the document's name or full name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                ' An unknown name makes First throw InvalidOperationException, and a number out of
                ' range throws ArgumentOutOfRangeException, whereas Solid Edge, as a COM server,
                ' reports a bad index as a COMException.
                If TypeOf Index Is String Then
                    Return _list.First(Function(d) String.Equals(d.FullName, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(d.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                End If
                Return _list(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Folder of the stand-in's templates: environment variable SOLIDEDGE_STANDIN_TEMPLATES, else SolidEdgeStandIn\Template in the user's application data.</summary>
        Public ReadOnly Property TemplatePath As String
            Get
                Dim p = Environment.GetEnvironmentVariable("SOLIDEDGE_STANDIN_TEMPLATES")
                If String.IsNullOrEmpty(p) Then p = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SolidEdgeStandIn", "Template")
                Return p
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList.GetEnumerator
        End Function

        ''' <summary>Opens a file (or activates it when open already) and raises AfterDocumentOpen.</summary>
        Public Function Open(Filename As String, Optional DocRelationAutoServerArgs As Object = Nothing) As Object
            Dim full = FileData.FullPath(Filename)
            Dim d = _list.FirstOrDefault(Function(x) String.Equals(x.FullName, full, StringComparison.OrdinalIgnoreCase))
            If d Is Nothing Then
                Dim data = FileData.Load(full)
                d = SolidEdgeDocument.Create(_app, data, full)
                d.ReadOnly = (File.GetAttributes(full) And FileAttributes.ReadOnly) <> 0
                _list.Add(d)
                _app.Events.RaiseOpen(d)
            End If
            _app.SetActive(d)
            Return d
        End Function

        ''' <summary>Creates a new, unsaved document of the given ProgId ("SolidEdge.PartDocument", ...) from a template file if given.</summary>
        Public Function Add(Optional ProgID As Object = Nothing, Optional TemplateDoc As Object = Nothing) As Object
            Dim type As DocumentTypeConstants
            Select Case CStr(If(ProgID, "SolidEdge.PartDocument"))
                Case "SolidEdge.PartDocument" : type = DocumentTypeConstants.igPartDocument
                Case "SolidEdge.DraftDocument" : type = DocumentTypeConstants.igDraftDocument
                Case "SolidEdge.AssemblyDocument" : type = DocumentTypeConstants.igAssemblyDocument
                Case "SolidEdge.SheetMetalDocument" : type = DocumentTypeConstants.igSheetMetalDocument
                Case "SolidEdge.WeldmentDocument" : type = DocumentTypeConstants.igWeldmentDocument
                Case Else : Throw New ArgumentException("Unknown document ProgID " & CStr(ProgID))
            End Select
            Dim data As FileData
            If TemplateDoc IsNot Nothing AndAlso File.Exists(CStr(TemplateDoc)) Then
                data = FileData.Load(CStr(TemplateDoc))
                data.Type = type
            Else
                data = New FileData(type)
            End If
            data.CreatedVersion = _app.Version
            ' Created now, not when its template was (SummaryInformation 12).
            Dim si = data.GetSet("SummaryInformation")
            PropStore.SetValue(si, PropStore.ById(si, 12), Now)
            _newCount += 1
            Dim d = SolidEdgeDocument.Create(_app, data, "")
            d.NewName = SolidEdgeDocument.BaseName(type) & _newCount
            _list.Add(d)
            _app.SetActive(d)
            Return d
        End Function

        ''' <summary>Closes every document without saving.</summary>
        Public Sub Close()
            While _list.Count > 0
                _list(_list.Count - 1).Close(False)
            End While
        End Sub

        ''' <summary>A linked file as a document: the open one, else one read in the background (not in the list, no events).</summary>
        Friend Function OpenLinked(fileName As String) As SolidEdgeDocument
            Dim full = FileData.FullPath(fileName)
            Dim d = _list.FirstOrDefault(Function(x) String.Equals(x.FullName, full, StringComparison.OrdinalIgnoreCase))
            Return If(d, SolidEdgeDocument.Create(_app, FileData.Load(full), full))
        End Function

        Friend Sub Remove(d As SolidEdgeDocument)
            _list.Remove(d)
            If _app.Active Is d Then _app.SetActive(_list.LastOrDefault)
        End Sub
    End Class

    ''' <summary>An open document of the stand-in; the typed documents (DraftDocument, PartDocument, ...) derive from it.</summary>
    Public Class SolidEdgeDocument
        Friend Data As FileData
        Friend App As Application
        Private _fullName As String
        Friend NewName As String = ""
        Private ReadOnly _windows As DocumentWindows

        Friend Sub New(app As Application, data As FileData, fullName As String)
            Me.App = app
            Me.Data = data
            _fullName = fullName
            _windows = New DocumentWindows(Me)
        End Sub

        Friend Shared Function Create(app As Application, data As FileData, fullName As String) As SolidEdgeDocument
            Select Case CType(data.Type, DocumentTypeConstants)
                Case DocumentTypeConstants.igDraftDocument : Return New SolidEdgeDraft.DraftDocument(app, data, fullName)
                Case DocumentTypeConstants.igAssemblyDocument, DocumentTypeConstants.igSyncAssemblyDocument, DocumentTypeConstants.igWeldmentAssemblyDocument
                    Return New SolidEdgeAssembly.AssemblyDocument(app, data, fullName)
                Case DocumentTypeConstants.igSheetMetalDocument, DocumentTypeConstants.igSyncSheetMetalDocument
                    Return New SolidEdgePart.SheetMetalDocument(app, data, fullName)
                Case DocumentTypeConstants.igWeldmentDocument : Return New SolidEdgePart.WeldmentDocument(app, data, fullName)
                Case DocumentTypeConstants.igUnknownDocument : Return New SolidEdgeDocument(app, data, fullName)
                Case Else : Return New SolidEdgePart.PartDocumentClass(app, data, fullName)
            End Select
        End Function

        Friend Shared Function BaseName(type As DocumentTypeConstants) As String
            Select Case type
                Case DocumentTypeConstants.igDraftDocument : Return "Draft"
                Case DocumentTypeConstants.igAssemblyDocument : Return "Asm"
                Case DocumentTypeConstants.igSheetMetalDocument : Return "SheetMetal"
                Case DocumentTypeConstants.igWeldmentDocument : Return "Weldment"
                Case Else : Return "Part"
            End Select
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return App
            End Get
        End Property
        ''' <summary>Path and name of the file; the bare name for a document not saved yet.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return If(_fullName.Length > 0, _fullName, NewName)
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return If(_fullName.Length > 0, IO.Path.GetFileName(_fullName), NewName)
            End Get
        End Property
        Public ReadOnly Property Path As String
            Get
                Return If(_fullName.Length > 0, IO.Path.GetDirectoryName(_fullName), "")
            End Get
        End Property
        Public ReadOnly Property Type As DocumentTypeConstants
            Get
                Return CType(Data.Type, DocumentTypeConstants)
            End Get
        End Property
        Public Property Status As DocumentStatus
            Get
                Return CType(Data.Status, DocumentStatus)
            End Get
            Set(value As DocumentStatus)
                Data.Status = value
                Dirty = True
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
        Public Property Dirty As Boolean
        ''' <summary>True for a document opened from the template folder.</summary>
        Public ReadOnly Property IsTemplate As Boolean
            Get
                Return _fullName.Length > 0 AndAlso _fullName.StartsWith(App.Documents.TemplatePath, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
        Public ReadOnly Property CreatedVersion As String
            Get
                Return Data.CreatedVersion
            End Get
        End Property
        Public ReadOnly Property Properties As PropertySets
            Get
                Return New PropertySets(Me)
            End Get
        End Property
        Public ReadOnly Property Variables As Variables
            Get
                Return New Variables(Me)
            End Get
        End Property
        Public ReadOnly Property Windows As DocumentWindows
            Get
                Return _windows
            End Get
        End Property
        Public ReadOnly Property UnitsOfMeasure As UnitsOfMeasure
            Get
                Return New UnitsOfMeasure
            End Get
        End Property

        Public Sub HasInterpartLinks(ByRef HasLinks As Boolean)
            HasLinks = Data.Links.Any(Function(l) l.Kind = "InterpartLink")
        End Sub
        Public ReadOnly Property InterpartLinks As InterpartLinks
            Get
                Return New InterpartLinks(Me)
            End Get
        End Property

        Public Sub Activate()
            App.SetActive(Me)
        End Sub

        ''' <summary>Raises BeforeDocumentSave and writes the file.</summary>
        Public Sub Save()
            If _fullName.Length = 0 Then Throw New COMException("The document has no file name yet; use SaveAs.", &H80004005)
            WriteTo(_fullName, True)
        End Sub

        ''' <summary>
        ''' ReplaceExistingFile is ignored, so an existing file of that name is always overwritten;
        ''' in Solid Edge this argument decides whether an existing file may be replaced.
        ''' </summary>
        Public Sub SaveAs(NewName As String, Optional ReplaceExistingFile As Object = Nothing)
            Dim full = FileData.FullPath(NewName)
            Dim old = _fullName, wasReadOnly = [ReadOnly]
            ' A read-only document is saved under another name; only its own file is refused (WriteTo).
            If Not String.Equals(full, old, StringComparison.OrdinalIgnoreCase) Then [ReadOnly] = False
            _fullName = full
            Try
                WriteTo(full, True)
            Catch
                _fullName = old : [ReadOnly] = wasReadOnly
                Throw
            End Try
        End Sub

        ''' <summary>Writes a copy under another name; the document keeps its own name.</summary>
        Public Sub SaveCopyAs(NewName As String)
            WriteTo(FileData.FullPath(NewName), False)
        End Sub

        Private Sub WriteTo(file As String, raise As Boolean)
            If raise Then App.Events.RaiseBeforeSave(Me)
            If [ReadOnly] AndAlso String.Equals(file, _fullName, StringComparison.OrdinalIgnoreCase) Then Throw New COMException("The document is read-only.", &H80030005)
            Data.SavedVersion = App.Version
            If Data.CreatedVersion.Length = 0 Then Data.CreatedVersion = App.Version
            ' Creation and save time (SummaryInformation 12 and 13), as Solid Edge sets them on saving.
            Dim si = Data.GetSet("SummaryInformation")
            If PropStore.ById(si, 12).Value Is Nothing Then PropStore.SetValue(si, PropStore.ById(si, 12), Now)
            PropStore.SetValue(si, PropStore.ById(si, 13), Now)
            Data.Save(file)
            If raise Then Dirty = False
        End Sub

        ''' <summary>Raises BeforeDocumentClose, saves when asked to and removes the document.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional FileName As Object = Nothing)
            App.Events.RaiseBeforeClose(Me)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then
                If FileName IsNot Nothing AndAlso CStr(FileName).Length > 0 Then SaveAs(CStr(FileName)) Else Save()
            End If
            App.Documents.Remove(Me)
        End Sub
    End Class

    Public Class DocumentWindows
        Implements IEnumerable
        Private ReadOnly _window As Object
        Friend Sub New(d As SolidEdgeDocument)
            _window = If(TypeOf d Is SolidEdgeDraft.DraftDocument, CObj(New SolidEdgeDraft.SheetWindow(d)), New Window(d))
        End Sub
        ''' <summary>
        ''' Every document has exactly one window here, so Count is fixed at 1 and any other index
        ''' throws; in Solid Edge a document can have several windows, and the count changes as they
        ''' open and close.
        ''' </summary>
        Public ReadOnly Property Count As Integer = 1
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If CInt(Index) <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                Return _window
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return {_window}.GetEnumerator
        End Function
    End Class

    Public Class Window
        Friend Sub New(d As SolidEdgeDocument)
            Document = d
        End Sub
        Public ReadOnly Property Document As SolidEdgeDocument
        Public Property WindowState As Integer
        Public ReadOnly Property View As View = New View
    End Class

    Public Class View
        ''' <summary>The stand-in draws nothing.</summary>
        Public Sub Fit()
        End Sub
    End Class

    Public Class UnitsOfMeasure
        Default Public ReadOnly Property Item(Index As Object) As UnitOfMeasure
            Get
                ' Index is ignored, and each call returns a new object with the same fixed unit
                ' and precision; in Solid Edge the result depends on the unit type asked for and
                ' on the document's unit settings.
                Return New UnitOfMeasure
            End Get
        End Property
    End Class

    ''' <summary>Units of the stand-in: masses in kg (unit 5), three decimals.</summary>
    Public Class UnitOfMeasure
        Public ReadOnly Property Units As Integer = 5
        Public ReadOnly Property Precision As Integer = 3
    End Class

    ''' <summary>Material tables: applying a material writes it into property "Material" of the document's MechanicalModeling set.</summary>
    Public Class MatTable
        Public Sub ApplyMaterial(pDocument As Object, bstrMatName As String)
            Dim d = CType(pDocument, SolidEdgeDocument)
            ' Only the material name is written; in Solid Edge, applying a material also gives the
            ' document that material's other properties from the library.
            d.Properties.Item("MechanicalModeling").PropertyByID(2).Value = bstrMatName
        End Sub
        Public Sub ApplyMaterialToDoc(pDocument As Object, bstrMatLibName As String, bstrMatName As String)
            ' The library name is ignored, and the material is applied as ApplyMaterial does; in
            ' Solid Edge the library name chooses which material library the material comes from.
            ApplyMaterial(pDocument, bstrMatName)
        End Sub
    End Class

    Public Class PropertySets
        Implements IEnumerable
        Private ReadOnly _doc As SolidEdgeDocument
        Friend Sub New(d As SolidEdgeDocument)
            _doc = d
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _doc.Data.Sets.Count
            End Get
        End Property
        ''' <summary>A set by name or by 1-based index.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Properties
            Get
                Dim s As PropSet
                If TypeOf Index Is String Then s = _doc.Data.GetSet(CStr(Index)) Else s = _doc.Data.Sets(CInt(Index) - 1)
                If s Is Nothing Then Throw New COMException("No property set " & CStr(Index), &H80070057)
                Return New Properties(_doc, s)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _doc.Data.Sets.Select(Function(s) New Properties(_doc, s)).ToList.GetEnumerator
        End Function
        ''' <summary>Properties go to the file with the document's Save; this only marks the document changed.</summary>
        Public Sub Save()
            _doc.Dirty = True
        End Sub
    End Class

    Public Class Properties
        Implements IEnumerable
        Private ReadOnly _doc As SolidEdgeDocument
        Friend ReadOnly PSet As PropSet
        Friend Sub New(d As SolidEdgeDocument, s As PropSet)
            _doc = d
            PSet = s
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return PSet.Name
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return PSet.Items.Count
            End Get
        End Property
        ''' <summary>A property by name or by 1-based index; throws when there is none.</summary>
        Default Public ReadOnly Property Item(Index As Object) As [Property]
            Get
                Return New [Property](_doc, PSet, PropStore.ItemOf(PSet, Index, 1))
            End Get
        End Property
        Public Function PropertyByID(ID As Integer) As [Property]
            Return New [Property](_doc, PSet, PropStore.ById(PSet, ID))
        End Function
        Public Function Add(Name As Object, Value As Object) As [Property]
            Dim p = PropStore.Add(PSet, CStr(Name), Value)
            _doc.Dirty = True
            Return New [Property](_doc, PSet, p)
        End Function
        Public Sub Save()
            ' This only marks the document changed, and nothing is written until the document's
            ' Save; in Solid Edge, Properties.Save stores the set's changes itself.
            _doc.Dirty = True
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return PSet.Items.Select(Function(p) New [Property](_doc, PSet, p)).ToList.GetEnumerator
        End Function
    End Class

    Public Class [Property]
        Private ReadOnly _doc As SolidEdgeDocument
        Private ReadOnly _set As PropSet
        Private ReadOnly _item As PropItem
        Friend Sub New(d As SolidEdgeDocument, s As PropSet, p As PropItem)
            _doc = d : _set = s : _item = p
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return _item.Name
            End Get
        End Property
        Public ReadOnly Property ID As Integer
            Get
                Return _item.ID
            End Get
        End Property
        Public Property Value As Object
            Get
                Return _item.Value
            End Get
            Set(v As Object)
                PropStore.SetValue(_set, _item, v)
                _doc.Dirty = True
            End Set
        End Property
        ''' <summary>The value's VARENUM code (3 integer, 5 double, 11 boolean, 31 text, 64 date).</summary>
        Public ReadOnly Property Type As Integer
            Get
                Return FileData.VarType(_item.Value)
            End Get
        End Property
        Public Sub Delete()
            _set.Items.Remove(_item)
            _doc.Dirty = True
        End Sub
    End Class

    Public Class Variables
        Implements IEnumerable
        Private ReadOnly _doc As SolidEdgeDocument
        Friend Sub New(d As SolidEdgeDocument)
            _doc = d
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _doc.Data.Variables.Count
            End Get
        End Property
        ''' <summary>The variable of that name; throws when there is none.</summary>
        Public Function Translate(Name As String) As variable
            Return New variable(Find(Name))
        End Function
        ''' <summary>Names of the variables matching a pattern with * and ?.</summary>
        Public Function Query(pFindCriterium As String, Optional NamedBy As Object = Nothing, Optional VarType As Object = Nothing, Optional CaseInsensitive As Object = Nothing) As VariableList
            ' NamedBy, VarType and CaseInsensitive are ignored, and only the name pattern filters;
            ' in Solid Edge these arguments narrow the query by how variables are named, by their
            ' type and by letter case.
            Return New VariableList(_doc.Data.Variables.Where(Function(v) v.Name Like pFindCriterium).Select(Function(v) New variable(v)))
        End Function
        Public Function GetName(pVariable As Object) As String
            Return CType(pVariable, variable).Name
        End Function
        Public Function GetFormula(Name As String) As String
            Return Find(Name).Formula
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _doc.Data.Variables.Select(Function(v) New variable(v)).ToList.GetEnumerator
        End Function
        Private Function Find(name As String) As VarItem
            Dim v = _doc.Data.Variables.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
            If v Is Nothing Then Throw New COMException("No variable " & name, &H80070057)
            Return v
        End Function
    End Class

    Public Class variable
        Friend ReadOnly Item As VarItem
        Friend Sub New(v As VarItem)
            Item = v
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return Item.Name
            End Get
        End Property
        Public Property Value As Double
            Get
                Return Item.Value
            End Get
            Set(v As Double)
                Item.Value = v
            End Set
        End Property
        Public Sub HasExternalLink(ByRef HasLink As Boolean)
            HasLink = Item.ExternalFile.Length > 0
        End Sub
        Public Sub GetExternalLinkInfo(ByRef LinkFullDocumentName As String, ByRef LinkVariableName As String)
            LinkFullDocumentName = Item.ExternalFile
            LinkVariableName = Item.ExternalName
        End Sub
    End Class

    Public Class VariableList
        Implements IEnumerable
        Private ReadOnly _items As List(Of variable)
        Friend Sub New(items As IEnumerable(Of variable))
            _items = items.ToList
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return _items(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator
        End Function
    End Class

    Public Class InterpartLinks
        Implements IEnumerable
        Private ReadOnly _doc As SolidEdgeDocument
        Friend Sub New(d As SolidEdgeDocument)
            _doc = d
        End Sub
        Private ReadOnly Property Items As List(Of InterpartLink)
            Get
                Return _doc.Data.Links.Where(Function(l) l.Kind = "InterpartLink").Select(Function(l) New InterpartLink(_doc.FullName, l.FileName)).ToList
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As InterpartLink
            Get
                Return Items(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function
    End Class

    Public Class InterpartLink
        Private ReadOnly _parent, _child As String
        Friend Sub New(parent As String, child As String)
            _parent = parent : _child = child
        End Sub
        Public Sub GetInfo(ByRef ParentDocumentPathName As String, ByRef ChildDocumentPathName As String)
            ParentDocumentPathName = _parent
            ChildDocumentPathName = _child
        End Sub
    End Class

End Namespace

Namespace SolidEdgeStandIn
    ''' <summary>Lookup and change of properties shared by the framework and the file-properties stand-ins.</summary>
    Friend Module PropStore
        ''' <summary>Names of the standard properties, by set and ID (OLE summary information and Solid Edge project information).</summary>
        Private ReadOnly StandardNames As New Dictionary(Of String, String) From {
            {"SummaryInformation|2", "Title"}, {"SummaryInformation|3", "Subject"}, {"SummaryInformation|4", "Author"}, {"SummaryInformation|5", "Keywords"},
            {"SummaryInformation|6", "Comments"}, {"SummaryInformation|7", "Template"}, {"SummaryInformation|8", "Last Author"}, {"SummaryInformation|9", "Revision Number"}, {"SummaryInformation|12", "Create Time"}, {"SummaryInformation|13", "Last Save Time"},
            {"SummaryInformation|18", "Application Name"}, {"DocumentSummaryInformation|2", "Category"}, {"DocumentSummaryInformation|14", "Manager"},
            {"DocumentSummaryInformation|15", "Company"}, {"ExtendedSummaryInformation|8", "Status"}, {"MechanicalModeling|2", "Material"}, {"ProjectInformation|2", "Document Number"}, {"ProjectInformation|3", "Revision"}, {"ProjectInformation|4", "Project Name"}}

        ''' <summary>A property by name, or by index counted from firstIndex; throws when there is none.</summary>
        Friend Function ItemOf(s As PropSet, index As Object, firstIndex As Integer) As PropItem
            Dim p As PropItem
            If TypeOf index Is String Then
                p = s.Items.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
            Else
                Dim i = CInt(index) - firstIndex
                p = If(i >= 0 AndAlso i < s.Items.Count, s.Items(i), Nothing)
            End If
            If p Is Nothing Then Throw New COMException("No property " & CStr(index) & " in " & s.Name, &H80070057)
            Return p
        End Function

        ''' <summary>A property by ID. The standard sets hold every standard property, so one not written yet comes back
        ''' empty (and is stored when it gets a value); in the custom set a missing ID throws.</summary>
        Friend Function ById(s As PropSet, id As Integer) As PropItem
            Dim p = s.Items.FirstOrDefault(Function(x) x.ID = id)
            If p IsNot Nothing Then Return p
            If String.Equals(s.Name, "Custom", StringComparison.OrdinalIgnoreCase) Then Throw New COMException("No property with ID " & id, &H80070057)
            Dim n As String = Nothing
            StandardNames.TryGetValue(s.Name & "|" & id, n)
            Return New PropItem With {.ID = id, .Name = If(n, "")}
        End Function

        Friend Function Add(s As PropSet, name As String, value As Object) As PropItem
            If s.Items.Any(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase)) Then Throw New COMException("Property " & name & " exists already.", &H80070057)
            Dim p As New PropItem With {.ID = If(s.Items.Count = 0, 2, s.Items.Max(Function(x) x.ID) + 1), .Name = name, .Value = FileData.Normalize(value)}
            s.Items.Add(p)
            Return p
        End Function

        Friend Sub SetValue(s As PropSet, p As PropItem, value As Object)
            p.Value = FileData.Normalize(value)
            If Not s.Items.Contains(p) Then s.Items.Add(p)
        End Sub
    End Module
End Namespace
