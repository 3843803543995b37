''' <summary>
''' Collects the file name for a part created in place from a saved Solid Edge document. Setting
''' Daten reads the document's fields into DoksRow and derives a default path beside the document
''' with a ".par" extension. It then fills the text box either from
''' FastFinderCommons.GenerateFileName or from that path with the template's extension. A template
''' can be picked in a file dialog, which writes it back to configuration and refreshes the name.
''' Template must be set before Daten, because the setter reads it.
''' </summary>
Friend Class CreateInPlacePartForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private _Daten As FFDocument
    ''' <summary>
    ''' Filled by Daten and read by GenerateFileName; when a document is given it holds no separate
    ''' extension entry.
    ''' </summary>
    Private DoksRow As Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)

    Public WriteOnly Property Daten() As FFDocument
        Set(ByVal value As FFDocument)
            DialogResult = DialogResult.OK
            _Daten = value
            MyExtension = GetExtensionFromDocumentTypeConstants(value.SEDocument.Type)
            DoksRow = New Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)
            For Each fieldspec As FastFinderCommons.DLM.FieldSpec In FastFinderCommons.DLM.Tables(0).Fields
                If _Daten IsNot Nothing Then

                    Try
                        DoksRow.Add(fieldspec.FieldID, _Daten.Item(fieldspec.FieldID).asString)
                    Catch ex As Exception

                    End Try
                Else
                    ' Reached only when _Daten is Nothing, which leaves the extension as the
                    ' single entry.
                    DoksRow.Add(FastFinderCommons.DLM.FieldIDs.DateiNameErweiterung, MyExtension)
                    Exit For
                End If
            Next
            If value.isSaved Then
                TbFilename.Text = ""
                OriginalFolder = Nothing
                Me.Text = DB.trans.Late(859, "Fastfinder : Vor Ort erstellen")
                ' Example: a RealName ending in "\Baugruppe.asm" gives "\Baugruppe.par"; later
                ' steps replace ".par" with the template's extension.
                MyPathAndName = System.IO.Path.ChangeExtension(value.FileName.RealName, ".par")
            Else
                MsgBox("Warum ist die Assembly nicht gespeichert?")
            End If
            ' A template ending in "*.*" (in any case) is a pattern rather than a file, so the
            ' user must pick a real template first.
            If Template.ToLower.EndsWith("*.*") Then
                VorlagendateiAuswaehlen()
            End If
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.NamensgebungAbschalten, Nothing) Then
                GenerateFileName()
            Else
                ' Example: with MyPathAndName "...\Baugruppe.par" and a template ending in ".psm",
                ' the text box shows "...\Baugruppe.psm".
                TbFilename.Text = System.IO.Path.ChangeExtension(MyPathAndName, System.IO.Path.GetExtension(Template))
            End If
        End Set
    End Property
    Private _Template As String = ""

    Public Property Template() As String
        Get
            Return _Template
        End Get
        Set(ByVal value As String)
            _Template = value
        End Set
    End Property

    Private Sub ButtonAssi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAssi.Click
        ' This local DoksRow hides the field. It holds every readable field of the first table
        ' and no separate extension entry.
        Dim DoksRow As New Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)
        If _Daten IsNot Nothing Then
            For Each fieldspec As FastFinderCommons.DLM.FieldSpec In FastFinderCommons.DLM.Tables(0).Fields

                Try
                    DoksRow.Add(fieldspec.FieldID, _Daten.Item(fieldspec.FieldID).asString)
                Catch ex As Exception

                End Try
            Next
        End If
        Using vorschlag As New FastFinderCommons.DateinamenAssistent(DoksRow, DB.Config, DB.GlobalDLM)
            ' The assistant is given the template's extension, since the created file takes its
            ' type from the template.
            vorschlag.Erweiterung = System.IO.Path.GetExtension(_Template)
            If vorschlag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TbFilename.Text = vorschlag.FileName
            End If
        End Using
    End Sub

    Private Sub BtnVorlage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnVorlage.Click
        VorlagendateiAuswaehlen()
    End Sub

    Private Sub VorlagendateiAuswaehlen()
        ' The dialog opens on the current template's folder and file name.
        OpenFileDialog1.FileName = System.IO.Path.GetFileName(Template)
        OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(Template)
        OpenFileDialog1.Title = "Vorlagendatei auswählen"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Assigned through the field, which bypasses the Template setter; Template returns the
            ' new value at once.
            _Template = OpenFileDialog1.FileName
            MyPathAndName = System.IO.Path.ChangeExtension(MyPathAndName, System.IO.Path.GetExtension(Template))
            ' The chosen template is saved back as the assembly template when the active document
            ' is a synchronous assembly, and as the part template otherwise.
            If seApp.ActiveDocumentType = SolidEdgeFramework.DocumentTypeConstants.igSyncAssemblyDocument Then
                DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.VorlageAssembly, Nothing) = Template
            Else
                DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.VorlagePart, Nothing) = Template
            End If
            If DB.Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.NamensgebungAbschalten, Nothing) Then
                GenerateFileName()
            Else
                TbFilename.Text = System.IO.Path.ChangeExtension(MyPathAndName, System.IO.Path.GetExtension(Template))
            End If
        End If
    End Sub

    Private Sub CreateInPlacePartForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ButtonAssi.Text = DB.trans.Late(856, "Assistent...")
        BtnVorlage.Text = DB.trans.Late(857, "Vorlage auswählen")
    End Sub

    Private Sub GenerateFileName()
        ' A new generator is made on each call, and the error handler is attached to that instance
        ' only.
        Dim _gf As New FastFinderCommons.GenerateFileName(DB.Config, DB.GlobalDLM)
        AddHandler _gf.GenerationError, AddressOf GenerateFileName_GenerationError

        With _gf
            Dim AssiConfigClass = New FastFinderCommons.Configuration.DateinamenAssiConfigClass(DB.Config)
            .DateinamenAssiConfig = AssiConfigClass
            .Erweiterung = System.IO.Path.GetExtension(Template)
            .Properties = DoksRow
            TbFilename.Text = .GenerateAndGetFilename
        End With
    End Sub

    ''' <summary>
    ''' Shows the metadata dialog for the document, then sets the result to Retry instead of OK.
    ''' </summary>
    Private Sub GenerateFileName_GenerationError(ByVal item As FastFinderCommons.DLM.FieldIDs)
        DB.MetaDaten.Document = _Daten
        DB.MetaDaten.Text = DB.trans.Late(684, "Metadaten bearbeiten")
        DB.MetaDaten.ShowDialog()
        MyBase.DialogResult = DialogResult.Retry
    End Sub
End Class
