' Prepares the target file name and folder used when a Solid Edge document is saved as a copy.
' Setting Daten reads the document's fields into DoksRow. It then either builds a name through
' FastFinderCommons.GenerateFileName or reuses or defaults one, and picks a folder from
' configuration by file extension. Extension repeats the name and folder step for a given
' extension. Daten must be set before Extension or the assistant button, because both pass DoksRow
' on. Setting useSaveOptions turns the OK button into a menu of three save choices, and the pick
' is read back through selectedOption.
Option Compare Text
Imports SolidEdgeFramework
Friend Class CopyFilenameForm
    ''' <summary>
    ''' Name from the generator or the fallback rule; it is joined to a folder to form
    ''' MyPathAndName.
    ''' </summary>
    Private GeneratedFileName As String = ""
    Private _gf As FastFinderCommons.GenerateFileName
    ''' <summary>
    ''' Built by the useSaveOptions setter whatever value is set, but ButtonOK_Click shows it only
    ''' when that flag is true.
    ''' </summary>
    Private SaveOptions As ContextMenuStrip

    Sub New()
        InitializeComponent()
        ' Handlers are attached here instead of with Handles, so they are wired once for each
        ' instance at construction.
        AddHandler ButtonAssi.Click, AddressOf ButtonAssi_Click
        AddHandler Me.Load, AddressOf CopyFilenameForm_Load
    End Sub

    Private _Daten As FFDocument
    ''' <summary>
    ''' Field values keyed by field ID, handed to the name generator and to the assistant dialog;
    ''' the extension entry is always added first.
    ''' </summary>
    Private DoksRow As Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)

    Friend Overridable WriteOnly Property Daten() As FFDocument
        Set(ByVal value As FFDocument)
            ' The result starts as OK; GenerateFileName_GenerationError may change it to Retry
            ' while this setter runs.
            MyBase.DialogResult = Windows.Forms.DialogResult.OK
            _Daten = value
            MyExtension = GetExtensionFromDocumentTypeConstants(value.SEDocument.Type)

            DoksRow = New Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)
            DoksRow.Add(FastFinderCommons.DLM.FieldIDs.DateiNameErweiterung, MyExtension)
            For Each fieldspec As FastFinderCommons.DLM.FieldSpec In FastFinderCommons.DLM.Tables(0).Fields
                If Not TypeOf fieldspec Is FastFinderCommons.DLM.AdditionalField Then
                    ' Skipped because the computed extension is already stored under this key, and
                    ' a second Add with the same key would throw.
                    If fieldspec.FieldID = FastFinderCommons.DLM.FieldIDs.DateiNameErweiterung Then Continue For
                    If _Daten IsNot Nothing Then
                        Try
                            ' A field whose value cannot be read, or whose ID is already present,
                            ' is left out silently, so DoksRow may hold fewer entries than the
                            ' table has fields.
                            DoksRow.Add(fieldspec.FieldID, _Daten.Item(fieldspec.FieldID).asString)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next

            If value.isSaved Then
                Dim MyFileClass = value.FileName
                ' When this flag is true the name comes from the generator; otherwise the saved
                ' file keeps its current file name.
                If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.NamensgebungAbschalten, Nothing) Then
                    _gf = New FastFinderCommons.GenerateFileName(DB.Config, DB.GlobalDLM)
                    AddHandler _gf.GenerationError, AddressOf GenerateFileName_GenerationError
                    With _gf
                        Dim AssiConfigClass = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(DB.Config)
                        .DateinamenAssiConfig = AssiConfigClass
                        .Erweiterung = MyExtension
                        .Properties = DoksRow
                        GeneratedFileName = .GenerateAndGetFilename
                    End With
                Else
                    GeneratedFileName = MyFileClass.FileName
                End If

                ' The saved document's folder is kept, so the copy defaults to the same folder
                ' under the new name.
                OriginalFolder = MyFileClass.Path
                MyPathAndName = MyFileClass.Path + "\" + GeneratedFileName
            Else
                Dim path As String = ""

                TbFilename.Text = ""
                ' An unsaved document has no folder of its own, so OriginalFolder is cleared and a
                ' configured folder is chosen below.
                OriginalFolder = Nothing
                If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.NamensgebungAbschalten, Nothing) Then
                    _gf = New FastFinderCommons.GenerateFileName(DB.Config, DB.GlobalDLM)
                    AddHandler _gf.GenerationError, AddressOf GenerateFileName_GenerationError
                    With _gf
                        Dim assiconfig = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(DB.Config)
                        .DateinamenAssiConfig = assiconfig
                        .Erweiterung = MyExtension
                        .Properties = DoksRow
                        GeneratedFileName = .GenerateAndGetFilename
                    End With
                Else
                    ' Example: with MyExtension ".par" the fallback name is "neu.par", and the
                    ' Case Else branch below makes the path TeilePfad + "\neu.par".
                    GeneratedFileName = "neu" + MyExtension
                End If
                ' If anything in the folder choice throws, path stays empty and MyPathAndName
                ' becomes an empty string.
                Try
                    ' Option Compare Text makes these cases match regardless of letter case, so
                    ' ".DFT" also takes the draft branch.
                    Select Case MyExtension
                        Case ".dft"
                            ' A draft goes to the configured draft folder when DraftPathAvailable
                            ' is set. Otherwise it is placed beside the first model with the
                            ' extension changed to ".dft", and any error there falls back to the
                            ' draft folder.
                            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.DraftPathAvailable, Nothing) Then
                                path = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.DraftPfad, Nothing) + "\" + GeneratedFileName
                            Else
                                Try
                                    Dim doc = New FFDocument(value.FirstModel)
                                    Dim mf = doc.FileName
                                    If doc IsNot Nothing Then
                                        path = System.IO.Path.ChangeExtension(mf.RealName, ".dft")
                                    Else
                                        path = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.DraftPfad, Nothing) + "\" + GeneratedFileName
                                    End If
                                Catch
                                    path = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.DraftPfad, Nothing) + "\" + GeneratedFileName
                                End Try
                            End If
                        Case ".asm", ".pwd"
                            path = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.BaugruppenPfad, Nothing) + "\" + GeneratedFileName
                        Case Else
                            path = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.TeilePfad, Nothing) + "\" + GeneratedFileName
                    End Select
                Catch
                End Try

                MyPathAndName = path
            End If
            ' ButtonAssi_Click reads this tag when the text box is empty.
            ButtonAssi.Tag = System.IO.Path.GetExtension(MyPathAndName)
        End Set
    End Property
    Friend WriteOnly Property Extension() As String
        Set(ByVal value As String)
            ' Normalises the extension, so "dft" and ".dft" both become ".dft".
            If value.StartsWith(".") Then
                MyExtension = value
            Else
                MyExtension = "." + value
            End If
            ' Uses DoksRow as Daten last filled it, so Daten should be set first.
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.NamensgebungAbschalten, Nothing) Then
                _gf = New FastFinderCommons.GenerateFileName(DB.Config, DB.GlobalDLM)
                AddHandler _gf.GenerationError, AddressOf GenerateFileName_GenerationError
                With _gf
                    Dim AssiConfigClass = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(DB.Config)
                    .DateinamenAssiConfig = AssiConfigClass
                    .Erweiterung = MyExtension
                    .Properties = DoksRow
                    GeneratedFileName = .GenerateAndGetFilename
                End With
            Else
                ' Without generation the name is the bare extension; for example ".asm" gives
                ' BaugruppenPfad + "\.asm".
                GeneratedFileName = MyExtension
            End If
            ' Unlike in Daten, a draft here always goes to DraftPfad, without checking
            ' DraftPathAvailable or a model's folder.
            Select Case MyExtension
                Case ".dft"
                    MyPathAndName = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.DraftPfad, Nothing) + "\" + GeneratedFileName
                Case ".asm", ".pwd"
                    MyPathAndName = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.BaugruppenPfad, Nothing) + "\" + GeneratedFileName
                Case Else
                    MyPathAndName = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.TeilePfad, Nothing) + "\" + GeneratedFileName
            End Select
            ButtonAssi.Tag = System.IO.Path.GetExtension(MyPathAndName)
        End Set
    End Property
    Friend WriteOnly Property useSaveOptions As Boolean
        Set(value As Boolean)
            ' The menu is rebuilt on every set; only _useSaveOptions decides whether
            ' ButtonOK_Click shows it.
            _useSaveOptions = value
            SaveOptions = New ContextMenuStrip
            With SaveOptions
                Dim mi = .Items.Add(DB.trans.Late(704, "Speichern"))
                AddHandler mi.Click, AddressOf simpleSave
                mi = .Items.Add(DB.trans.Late(1151, "Öffne Kopie"))
                AddHandler mi.Click, AddressOf simpleSaveandOpen
                mi = .Items.Add(DB.trans.Late(1152, "Öffnen Kopie, schließe Original"))
                AddHandler mi.Click, AddressOf simpleSaveandCloseAndOpen
            End With
        End Set
    End Property


    Private _useSaveOptions As Boolean
    Private _selectedOption As String
    ''' <summary>
    ''' Empty string for a plain save, "OpenCopy" or "CloseAndOpenCopy" for the other entries;
    ''' Nothing if no menu entry was picked.
    ''' </summary>
    Friend ReadOnly Property selectedOption As String
        Get
            Return _selectedOption
        End Get
    End Property
    Private Sub ButtonAssi_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Erweiterung As String
        If TbFilename.Text.Length > 0 Then
            Erweiterung = System.IO.Path.GetExtension(TbFilename.Text)
        Else
            If ButtonAssi.Tag IsNot Nothing Then
                Erweiterung = CType(ButtonAssi.Tag, String)
            Else
                Erweiterung = ""
            End If
        End If
        ' The assistant gets DoksRow, and the text box is replaced only when the assistant closes
        ' with OK.
        Using vorschlag As New FastFinderCommons.DateinamenAssistent(DoksRow, DB.Config, DB.GlobalDLM)
            If vorschlag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TbFilename.Text = vorschlag.FileName
            End If
        End Using
    End Sub

    Private Sub CopyFilenameForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ButtonAssi.Text = DB.trans.Late(856, "Assistent...")
    End Sub
    ''' <summary>
    ''' Lets the user edit the document's metadata, then sets the result to Retry instead of the OK
    ''' set by Daten, so the form no longer reports OK.
    ''' </summary>
    Private Sub GenerateFileName_GenerationError(ByVal item As FastFinderCommons.DLM.FieldIDs)
        DB.MetaDaten.Document = _Daten
        DB.MetaDaten.Text = DB.trans.Late(684, "Metadaten bearbeiten")
        DB.MetaDaten.ShowDialog()
        MyBase.DialogResult = DialogResult.Retry
    End Sub

    ''' <summary>
    ''' With save options on, OK only opens the menu below the button; the save itself runs from the
    ''' chosen menu entry.
    ''' </summary>
    Friend Overrides Sub ButtonOK_Click(sender As Object, e As EventArgs)
        If _useSaveOptions Then
            SaveOptions.Show(ButtonOK, New Point(0, ButtonOK.Height))
        Else
            MyBase.ButtonOK_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Each menu handler runs the base OK logic first and then records its option.
    ''' </summary>
    Private Sub simpleSave(sender As Object, e As EventArgs)
        MyBase.ButtonOK_Click(Nothing, Nothing)
        _selectedOption = ""
    End Sub

    Private Sub simpleSaveandOpen(sender As Object, e As EventArgs)
        MyBase.ButtonOK_Click(Nothing, Nothing)
        _selectedOption = "OpenCopy"
    End Sub

    Private Sub simpleSaveandCloseAndOpen(sender As Object, e As EventArgs)
        MyBase.ButtonOK_Click(Nothing, Nothing)
        _selectedOption = "CloseAndOpenCopy"
    End Sub
End Class
