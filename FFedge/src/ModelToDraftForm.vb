Option Compare Text
Imports FastFinderCommons

''' <summary>
''' Dialog of MetadatenForm for a drawing: lists the metadata of the drawing's first model (fields
''' with a value and the user-defined properties) and returns the entries the user ticks. Entries
''' whose value differs from the drawing's come ticked.
''' </summary>
Friend Class ModelToDraftForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kind of entry: NumberProperty for fields in NumberFields, StringProperty for the other
    ''' fields, CustomProperty for the model's user-defined properties.
    ''' </summary>
    Friend Enum SpecKind
        StringProperty
        NumberProperty
        CustomProperty
    End Enum

    ''' <summary>
    ''' One entry: a field by its column name (DLM.DFN) with the model's value as text, or a
    ''' user-defined property of the model.
    ''' </summary>
    Friend Class PropertySpec
        Public Kind As SpecKind
        Public Name As String
        Public Value As String
        ''' <summary>
        ''' Set only for CustomProperty entries; field entries leave it Nothing.
        ''' </summary>
        Public Custom As FFDocument.CustomProperty
    End Class

    ''' <summary>The text fields that MetadatenForm takes over.</summary>
    Private Shared ReadOnly StringFields() As DLM.FieldIDs = {
        DLM.FieldIDs.DokuBez, DLM.FieldIDs.ArtikelNr, DLM.FieldIDs.RevBez, DLM.FieldIDs.RevText, DLM.FieldIDs.Titel, DLM.FieldIDs.Thema,
        DLM.FieldIDs.Manager, DLM.FieldIDs.Firma, DLM.FieldIDs.Kategory, DLM.FieldIDs.Keywords, DLM.FieldIDs.Comments, DLM.FieldIDs.Project,
        DLM.FieldIDs.UserDef1, DLM.FieldIDs.UserDef2, DLM.FieldIDs.UserDef3, DLM.FieldIDs.UserDef4, DLM.FieldIDs.UserDef5,
        DLM.FieldIDs.UserDef6, DLM.FieldIDs.UserDef7, DLM.FieldIDs.UserDef8, DLM.FieldIDs.UserDef9, DLM.FieldIDs.UserDef10,
        DLM.FieldIDs.AliasA, DLM.FieldIDs.AliasB, DLM.FieldIDs.AliasC, DLM.FieldIDs.AliasD, DLM.FieldIDs.AliasE, DLM.FieldIDs.AliasF, DLM.FieldIDs.AliasG}
    ''' <summary>
    ''' Fields listed here get SpecKind.NumberProperty. They are walked after StringFields, so they
    ''' appear below the text fields.
    ''' </summary>
    Private Shared ReadOnly NumberFields() As DLM.FieldIDs = {
        DLM.FieldIDs.HWA, DLM.FieldIDs.HWB, DLM.FieldIDs.HWC, DLM.FieldIDs.HWD, DLM.FieldIDs.HWE, DLM.FieldIDs.HWF, DLM.FieldIDs.HWG}

    ''' <summary>
    ''' Three columns: caption, model value and drawing value. The check boxes decide which entries
    ''' Results returns.
    ''' </summary>
    Private ReadOnly List As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}

    ''' <summary>
    ''' The layout is built in code. AcceptButton and CancelButton map Enter and Esc to the buttons,
    ''' and their DialogResult closes the dialog.
    ''' </summary>
    Public Sub New()
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        Dim ok As New Button With {.Text = DB.trans.Late(193, "OK"), .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = DB.trans.Late(192, "Abbrechen"), .DialogResult = DialogResult.Cancel}
        buttons.Controls.AddRange({cancel, ok})
        List.Columns.Add(DB.trans.Late(217, "Eigenschaften"), 180)
        List.Columns.Add("", 220)
        List.Columns.Add("", 200)
        Controls.Add(List)
        Controls.Add(buttons)
        AcceptButton = ok
        CancelButton = cancel
        Size = New Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        Text = "Von Modell übernehmen"
    End Sub

    ''' <summary>The drawing; the list shows its first model, and is empty without a model.</summary>
    Friend WriteOnly Property Document() As FFDocument
        Set(ByVal draft As FFDocument)
            ' Setting the document again replaces every entry instead of appending.
            List.Items.Clear()
            Dim seModel As SolidEdgeFramework.SolidEdgeDocument = draft.FirstModel
            ' Without a model the list stays empty, and the header texts keep their previous
            ' values.
            If seModel Is Nothing Then Exit Property
            Dim model As New FFDocument(seModel)
            List.Columns(1).Text = System.IO.Path.GetFileName(seModel.FullName)
            List.Columns(2).Text = draft.SEDocument.Name
            ' A field is listed only when the model has a non-empty value. A field set on the
            ' drawing alone is not offered.
            For Each fid As DLM.FieldIDs In StringFields.Concat(NumberFields)
                Dim v As FFDocument.SEPropType = model(fid)
                If v.isSet AndAlso v.asString.Length > 0 Then
                    Dim kind As SpecKind = If(NumberFields.Contains(fid), SpecKind.NumberProperty, SpecKind.StringProperty)
                    ' The caption is the user-friendly name, while Name keeps the column name from
                    ' DLM.DFN.
                    Add(DB.Config.UserFriendlyName(fid), New PropertySpec With {.Kind = kind, .Name = DLM.DFN(fid), .Value = v.asString}, draft(fid).asString)
                End If
            Next
            Dim own As FFDocument.CustomProperty() = draft.BenDef
            For Each cp As FFDocument.CustomProperty In model.BenDef
                ' Matched by name. Under Option Compare Text, = ignores case, so "Mass" finds
                ' "mass", and the first match wins.
                Dim same As FFDocument.CustomProperty = own.FirstOrDefault(Function(x) x.Name = cp.Name)
                ' With no property of that name on the drawing, the drawing value is "". The entry
                ' then comes ticked unless the model value is empty too.
                Add(cp.Name, New PropertySpec With {.Kind = SpecKind.CustomProperty, .Name = cp.Name, .Value = cp.ValueAsString, .Custom = cp},
                    If(same Is Nothing, "", same.ValueAsString))
            Next
        End Set
    End Property

    Private Sub Add(ByVal caption As String, ByVal spec As PropertySpec, ByVal draftValue As String)
        Dim lvi As ListViewItem = List.Items.Add(caption)
        lvi.SubItems.Add(spec.Value)
        lvi.SubItems.Add(draftValue)
        lvi.Tag = spec
        ' Pre-ticked when the values differ. The comparison ignores case here, so "ABC" against
        ' "abc" comes unticked.
        lvi.Checked = spec.Value <> draftValue
    End Sub

    ''' <summary>The ticked entries.</summary>
    Friend ReadOnly Property Results() As List(Of PropertySpec)
        Get
            ' Entries come back in list order, each Tag cast to its PropertySpec. The result
            ' reflects the ticks at the time of reading.
            Return List.CheckedItems.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, PropertySpec)).ToList
        End Get
    End Property

End Class
