' Stand-in for the Solid Edge program (not the CAD system): the host window. It loads one add-in (assembly path and
' ProgId), calls OnConnection, and OnConnectToEnvironment for each environment when it first becomes active (the
' application environment at once), shows the command-bar buttons the add-in adds for the active document's environment and sends their commands to the add-in (AddIn.AddInEvents.OnCommand).
' Its menus create, open, save and close the stand-in's documents, so that the application events fire; closing the
' window fires BeforeQuit and calls OnDisconnection. It draws no geometry: documents are listed by name.
' Start: SolidEdgeHost.exe [AddInAssembly.dll ProgId] [document ...]
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SolidEdgeFramework

Public Module Program
    <STAThread>
    Public Sub Main(args As String())
        System.Windows.Forms.Application.EnableVisualStyles()
        Dim files = args.ToList
        Dim addinPath As String = Nothing, progId As String = Nothing
        ' Solid Edge finds its add-ins through their COM registration; this host instead takes the
        ' add-in assembly and ProgId from the first two arguments, and only when the first one
        ' ends in .dll. Any other first argument, or a lone .dll, is opened as a document.
        If files.Count >= 2 AndAlso files(0).EndsWith(".dll", StringComparison.OrdinalIgnoreCase) Then
            addinPath = files(0) : progId = files(1) : files.RemoveRange(0, 2)
        End If
        Dim f As New HostForm
        AddHandler f.Shown, Sub()
                                If addinPath IsNot Nothing Then f.LoadAddIn(addinPath, progId)
                                For Each file In files
                                    f.Run("Open " & file, Sub() f.App.Documents.Open(file))
                                Next
                            End Sub
        System.Windows.Forms.Application.Run(f)
    End Sub
End Module

Public Class HostForm
    Inherits Form

    ''' <summary>The environments the host activates, with the document types that belong to each.</summary>
    Public Shared ReadOnly Environments As New Dictionary(Of String, DocumentTypeConstants()) From {
        {"{26618394-09D6-11d1-BA07-080036230602}", {}},
        {"{26618396-09D6-11D1-BA07-080036230602}", {DocumentTypeConstants.igPartDocument}},
        {"{26618398-09D6-11D1-BA07-080036230602}", {DocumentTypeConstants.igSheetMetalDocument}},
        {"{26618395-09D6-11D1-BA07-080036230602}", {DocumentTypeConstants.igAssemblyDocument, DocumentTypeConstants.igWeldmentAssemblyDocument}},
        {"{08244193-B78D-11D2-9216-00C04F79BE98}", {DocumentTypeConstants.igDraftDocument}},
        {"{7313526A-276F-11D4-B64E-00C04F79B2BF}", {DocumentTypeConstants.igWeldmentDocument}}}

    Public ReadOnly App As New SolidEdgeFramework.Application
    Public AddIn As AddIn
    Public AddInObject As ISolidEdgeAddIn
    Private WithEvents Events As ApplicationEvents
    Public ReadOnly Bar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Public ReadOnly DocList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public ReadOnly Log As New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Height = 140}
    Private _refreshing As Boolean
    Private ReadOnly _connected As New HashSet(Of String)

    Public Sub New()
        Text = "Solid Edge (stand-in)"
        Size = New Size(820, 560)
        Events = CType(App.ApplicationEvents, ApplicationEvents)
        App.Visible = True
        Dim menu As New MenuStrip With {.Dock = DockStyle.Top}
        Dim datei = New ToolStripMenuItem("&Datei")
        datei.DropDownItems.Add("Neu: Teil", Nothing, Sub() NewDocument("SolidEdge.PartDocument", "Normal.par"))
        datei.DropDownItems.Add("Neu: Blech", Nothing, Sub() NewDocument("SolidEdge.SheetMetalDocument", "Normal.psm"))
        datei.DropDownItems.Add("Neu: Baugruppe", Nothing, Sub() NewDocument("SolidEdge.AssemblyDocument", "Normal.asm"))
        datei.DropDownItems.Add("Neu: Zeichnung", Nothing, Sub() NewDocument("SolidEdge.DraftDocument", "Normal.dft"))
        datei.DropDownItems.Add("Öffnen...", Nothing, Sub() Run("Open", Sub()
                                                                             Dim f = AskFile(True, Nothing)
                                                                             If f IsNot Nothing Then App.Documents.Open(f)
                                                                         End Sub))
        datei.DropDownItems.Add("Speichern", Nothing, Sub() Run("Save", Sub() SaveDocument(ActiveDoc, False)))
        datei.DropDownItems.Add("Speichern unter...", Nothing, Sub() Run("SaveAs", Sub() SaveDocument(ActiveDoc, True)))
        datei.DropDownItems.Add("Schließen", Nothing, Sub() Run("Close", Sub() CloseDocument(ActiveDoc)))
        datei.DropDownItems.Add("Beenden", Nothing, Sub() Close())
        Dim einfuegen = New ToolStripMenuItem("&Einfügen")
        einfuegen.DropDownItems.Add("Teil platzieren... (Baugruppe)", Nothing, Sub() Run("Place", Sub()
                                                                                                      Dim f = AskFile(True, Nothing)
                                                                                                      If f IsNot Nothing Then CType(ActiveDoc, SolidEdgeAssembly.AssemblyDocument).Occurrences.AddByFilename(f)
                                                                                                  End Sub))
        einfuegen.DropDownItems.Add("Modell verknüpfen... (Zeichnung)", Nothing, Sub() Run("ModelLink", Sub()
                                                                                                            Dim f = AskFile(True, Nothing)
                                                                                                            If f IsNot Nothing Then CType(ActiveDoc, SolidEdgeDraft.DraftDocument).ModelLinks.Add(f)
                                                                                                        End Sub))
        einfuegen.DropDownItems.Add("Teil an Ort erstellen (Baugruppe)", Nothing, Sub() Run("CreatePartInPlace", Sub() App.CreatePartInPlace()))
        menu.Items.AddRange({datei, einfuegen})
        AddHandler DocList.SelectedIndexChanged, Sub()
                                                     If Not _refreshing AndAlso DocList.SelectedItem IsNot Nothing Then Run("Activate", Sub() CType(DocList.SelectedItem, DocItem).Doc.Activate())
                                                 End Sub
        Controls.Add(DocList)
        Controls.Add(Log)
        Controls.Add(Bar)
        Controls.Add(menu)
        MainMenuStrip = menu
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        App.hWnd = Handle.ToInt32
    End Sub

    ''' <summary>Loads the add-in class of that ProgId (or full name) from the assembly and connects it.</summary>
    Public Sub LoadAddIn(assemblyPath As String, progId As String)
        Dim obj As ISolidEdgeAddIn = Nothing
        Run("Load add-in " & progId, Sub()
                                         Dim asm = Assembly.LoadFrom(Path.GetFullPath(assemblyPath))
                                         Dim types As Type()
                                         Try
                                             types = asm.GetTypes()
                                         Catch ex As ReflectionTypeLoadException
                                             types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray
                                         End Try
                                         ' Solid Edge creates an add-in through COM by its ProgId;
                                         ' here the class is picked by reflection instead. The
                                         ' first type whose ProgIdAttribute (or its full name when
                                         ' it has none) equals progId, ignoring case, is used.
                                         ' First throws when no type matches; Run then logs the
                                         ' failure, obj stays Nothing and no connection follows.
                                         Dim type = types.First(Function(t) String.Equals(If(t.GetCustomAttribute(Of ProgIdAttribute)()?.Value, t.FullName), progId, StringComparison.OrdinalIgnoreCase))
                                         obj = CType(Activator.CreateInstance(type), ISolidEdgeAddIn)
                                         AddIn = New AddIn(progId)
                                     End Sub)
        If obj Is Nothing Then Return
        ' The connect mode is always seConnectAtStartup in this host, whereas Solid Edge also
        ' passes other modes, such as seConnectByUser when the user turns an add-in on later.
        Run("OnConnection", Sub() obj.OnConnection(App, SeConnectMode.seConnectAtStartup, AddIn))
        AddInObject = obj
        RefreshView()
    End Sub

    ''' <summary>Connects the add-in to an environment the first time it becomes active, as Solid Edge does.</summary>
    Private Sub EnsureEnvironment(env As String)
        If AddInObject Is Nothing OrElse Not _connected.Add(env) Then Return
        Try
            AddInObject.OnConnectToEnvironment(env, App, True)
        Catch ex As Exception
            WriteLog("OnConnectToEnvironment " & env & " failed: " & ex.Message)
            Trace.WriteLine("[SolidEdgeHost] OnConnectToEnvironment: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>Runs a host action; a failure is logged (and shown), as Solid Edge reports a failing call.</summary>
    Public Function Run(what As String, action As Action) As Boolean
        Try
            action()
            Return True
        Catch ex As Exception
            WriteLog(what & " failed: " & ex.Message)
            Trace.WriteLine("[SolidEdgeHost] " & what & ": " & ex.ToString)
            Return False
        Finally
            RefreshView()
        End Try
    End Function

    Public Sub WriteLog(line As String)
        Log.AppendText(line & Environment.NewLine)
    End Sub

    Public Function ActiveDoc() As SolidEdgeDocument
        Try
            Return CType(App.ActiveDocument, SolidEdgeDocument)
        Catch ex As COMException
            Return Nothing
        End Try
    End Function

    ''' <summary>The environment of the active document; the application environment when none is open.</summary>
    Public Function ActiveEnvironment() As String
        Dim d = ActiveDoc()
        If d Is Nothing Then Return Environments.Keys.First
        Return Environments.FirstOrDefault(Function(e) e.Value.Contains(d.Type)).Key
    End Function

    Private Sub NewDocument(progId As String, template As String)
        Run("New " & progId, Sub() App.Documents.Add(progId, Path.Combine(App.Documents.TemplatePath, template)))
    End Sub

    Public Sub SaveDocument(d As SolidEdgeDocument, askName As Boolean)
        If d Is Nothing Then Return
        If askName OrElse d.Path.Length = 0 Then
            Dim f = AskFile(False, d.Name)
            If f IsNot Nothing Then d.SaveAs(f)
        Else
            d.Save()
        End If
    End Sub

    ''' <summary>Closes a document; a changed one is saved first when the user says so.</summary>
    Public Function CloseDocument(d As SolidEdgeDocument) As Boolean
        If d Is Nothing Then Return True
        If d.Dirty Then
            Select Case MessageBox.Show(Me, d.Name & " speichern?", Text, MessageBoxButtons.YesNoCancel)
                Case DialogResult.Cancel : Return False
                Case DialogResult.Yes : SaveDocument(d, False)
            End Select
        End If
        d.Close(False)
        Return True
    End Function

    Private Function AskFile(open As Boolean, name As String) As String
        Using dlg As FileDialog = If(open, CType(New OpenFileDialog, FileDialog), New SaveFileDialog With {.FileName = name})
            dlg.Filter = "Solid Edge (*.par;*.psm;*.asm;*.dft;*.pwd)|*.par;*.psm;*.asm;*.dft;*.pwd|*.*|*.*"
            Return If(dlg.ShowDialog(Me) = DialogResult.OK, dlg.FileName, Nothing)
        End Using
    End Function

    ''' <summary>Lists the open documents and shows the add-in's buttons of the active environment, asking the add-in
    ''' for each button's state (OnCommandUpdateUI).</summary>
    Public Sub RefreshView()
        If _refreshing Then Return
        _refreshing = True
        Try
            DocList.Items.Clear()
            Dim active = ActiveDoc()
            For Each d As SolidEdgeDocument In App.Documents
                Dim i = DocList.Items.Add(New DocItem(d))
                If d Is active Then DocList.SelectedIndex = i
            Next
            ' This is not Solid Edge's ribbon: every visible button of the active environment is
            ' laid out on this one tool strip. Buttons are grouped by CommandBarName under a label
            ' and a separator, and the strip is rebuilt after each host action that goes through
            ' Run.
            Bar.Items.Clear()
            Dim env = ActiveEnvironment()
            If env IsNot Nothing Then EnsureEnvironment(env)
            If AddIn Is Nothing OrElse Not AddIn.Visible Then Return
            Dim group As String = Nothing
            For Each b In AddIn.Buttons.Where(Function(x) x.EnvironmentCatID = env AndAlso x.Visible)
                If b.CommandBarName <> group Then
                    group = b.CommandBarName
                    If Bar.Items.Count > 0 Then Bar.Items.Add(New ToolStripSeparator)
                    Bar.Items.Add(New ToolStripLabel(group.Replace(ControlChars.Lf, ": ")))
                End If
                Dim flags = 1
                Try
                    flags = AddIn.UpdateCommandUI(b)
                Catch ex As Exception
                    Trace.WriteLine("[SolidEdgeHost] OnCommandUpdateUI: " & ex.ToString)
                End Try
                Dim cmd = b.CommandID
                Dim item As New ToolStripButton(b.Caption.TrimStart("\"c)) With {.ToolTipText = b.TooltipText, .Enabled = (flags And 1) <> 0, .Checked = (flags And 2) <> 0, .Tag = b}
                AddHandler item.Click, Sub() Run("Command " & cmd, Sub() AddIn.DoCommand(cmd))
                Bar.Items.Add(item)
            Next
        Finally
            _refreshing = False
        End Try
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        For Each d In App.Documents.Cast(Of SolidEdgeDocument).ToList
            If d.Dirty AndAlso Not CloseDocument(d) Then e.Cancel = True : Return
        Next
        Run("Quit", Sub() App.Quit())
        If AddInObject IsNot Nothing Then Run("OnDisconnection", Sub() AddInObject.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown))
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub Events_AfterDocumentOpen(d As Object) Handles Events.AfterDocumentOpen
        WriteLog("AfterDocumentOpen: " & CType(d, SolidEdgeDocument).FullName)
    End Sub
    Private Sub Events_BeforeDocumentSave(d As Object) Handles Events.BeforeDocumentSave
        WriteLog("BeforeDocumentSave: " & CType(d, SolidEdgeDocument).Name)
    End Sub
    Private Sub Events_BeforeDocumentClose(d As Object) Handles Events.BeforeDocumentClose
        WriteLog("BeforeDocumentClose: " & CType(d, SolidEdgeDocument).FullName)
    End Sub
    Private Sub Events_AfterActiveDocumentChange(d As Object) Handles Events.AfterActiveDocumentChange
        WriteLog("AfterActiveDocumentChange: " & If(d Is Nothing, "-", CType(d, SolidEdgeDocument).Name))
    End Sub
    Private Sub Events_BeforeQuit() Handles Events.BeforeQuit
        WriteLog("BeforeQuit")
    End Sub

    Private Class DocItem
        Public ReadOnly Doc As SolidEdgeDocument
        Public Sub New(d As SolidEdgeDocument)
            Doc = d
        End Sub
        Public Overrides Function ToString() As String
            Return Doc.Name & If(Doc.Dirty, " *", "") & "   (" & Doc.Type.ToString & ")   " & Doc.FullName
        End Function
    End Class
End Class
