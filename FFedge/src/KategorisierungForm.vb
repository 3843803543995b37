' A dialog for placing a document in a category tree of up to five levels and for editing two
' main-feature fields. The caller sets KatTable first, which builds the tree from a flat table. It
' then sets Document, which copies the stored category path into five text boxes and selects the
' matching node. Picking a node later rewrites the boxes from that node's path. On OK the boxes
' are written back to the document, with a date and signer only if the selected node differs from
' the one matched at load. Text comparisons here ignore case because of Option Compare Text.
Option Compare Text

Imports FastFinderCommons

Friend Class KategorisierungForm
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent() ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        MetadatenForm.AssignDBComplete(HauptmerkmalA, DLM.dfn(76))
        MetadatenForm.AssignDBComplete(HauptmerkmalB, DLM.dfn(77))
    End Sub

    ''' <summary>
    ''' This replaces the whole tree. Set it before Document, because Document only searches the
    ''' nodes that already exist when it runs.
    ''' </summary>
    Public WriteOnly Property KatTable() As DataTable
        Set(ByVal Value As DataTable)
            trvKat.Nodes.Clear()
            AddKats(Value, trvKat.Nodes)
        End Set
    End Property

    Private _Document As FFDocument
    Public Property Document() As FFDocument
        Get
            Return _Document
        End Get
        Set(ByVal Value As FFDocument)
            TextBoxA.Text = Value(DLM.FieldIDs._Kategorie_Spalte1).asString
            TextBoxB.Text = Value(DLM.FieldIDs._Kategorie_Spalte2).asString
            TextBoxC.Text = Value(DLM.FieldIDs._Kategorie_Spalte3).asString
            TextBoxD.Text = Value(DLM.FieldIDs._Kategorie_Spalte4).asString
            TextBoxE.Text = Value(DLM.FieldIDs._Kategorie_Spalte5).asString
            ' The header names who classified the document and when only if a classification date
            ' is stored; otherwise it prompts for a choice.
            If Value(DLM.FieldIDs._Category_clsfn_Date).isSet Then
                LabelHeader.Text = String.Format(DB.trans.Late(888, "Kategorisierung von {0} am {1}:"), Value(DLM.FieldIDs._Category_clsfn_by).asString, Value(DLM.FieldIDs._Category_clsfn_Date).asString)
            Else
                LabelHeader.Text = DB.trans.Late(887, "Wählen Sie die Kategorie aus:")
            End If
            HauptmerkmalA.Text = Value(DLM.FieldIDs._Hauptmerkmal1).asString
            HauptmerkmalB.Text = Value(DLM.FieldIDs._Hauptmerkmal2).asString

            ' This is reset first, so a path that can't be fully matched leaves it as Nothing.
            OriginalSelection = Nothing

            With trvKat
                Dim ToSel As TreeNode = Nothing
                Dim AllOK As Boolean = False
                ' The search descends one level per non-empty box and stops at the first empty
                ' box. For A="X", B="Y" and C empty, it finds X at the root, then Y under X, and
                ' sets AllOK. If Y is missing, ToSel stays on X but AllOK stays False. Siblings
                ' are not skipped after a match, so a later sibling with the same text overwrites
                ' ToSel.
                If TextBoxA.Text.Length > 0 Then
                    For Each A As TreeNode In .Nodes
                        If A.Text = TextBoxA.Text Then
                            ToSel = A
                            If TextBoxB.Text.Length > 0 Then
                                For Each B As TreeNode In A.Nodes
                                    If B.Text = TextBoxB.Text Then
                                        ToSel = B
                                        If TextBoxC.Text.Length > 0 Then
                                            For Each C As TreeNode In B.Nodes
                                                If C.Text = TextBoxC.Text Then
                                                    ToSel = C
                                                    If TextBoxD.Text.Length > 0 Then
                                                        For Each D As TreeNode In C.Nodes
                                                            If D.Text = TextBoxD.Text Then
                                                                ToSel = D
                                                                If TextBoxE.Text.Length > 0 Then
                                                                    For Each E As TreeNode In D.Nodes
                                                                        If E.Text = TextBoxE.Text Then
                                                                            ToSel = E
                                                                            AllOK = True
                                                                        End If
                                                                    Next
                                                                Else
                                                                    AllOK = True
                                                                End If
                                                            End If
                                                        Next
                                                    Else
                                                        AllOK = True
                                                    End If
                                                End If
                                            Next
                                        Else
                                            AllOK = True
                                        End If
                                    End If
                                Next
                            Else
                                AllOK = True
                            End If
                        End If
                    Next
                End If
                ' Only a complete match is selected. Setting SelectedNode raises AfterSelect with
                ' a non-mouse action, which refills the boxes from the node path using the tree's
                ' spelling and does not expand the node.
                If AllOK Then
                    OriginalSelection = ToSel
                    .SelectedNode = ToSel
                End If

            End With

            ' OnClosing writes through the Document property, so a document must be set before the
            ' form is closed with OK.
            KennungView1.Document = Value
            _Document = Value
        End Set

    End Property

    ''' <summary>
    ''' This is the node matched when Document was set. OnClosing compares it by reference to tell
    ''' whether the user changed the category.
    ''' </summary>
    Private OriginalSelection As TreeNode

    ''' <summary>
    ''' Teile holds the ids of the ancestor levels, so its length is the depth being filled. Each
    ''' call adds the rows that sit exactly at that depth under those ancestors. It then recurses
    ''' with each row's own id appended.
    ''' </summary>
    Private Sub AddKats(ByVal Kats As DataTable, ByVal Nodes As TreeNodeCollection, Optional ByVal Teile() As Integer = Nothing)
        If Teile Is Nothing Then Teile = New Integer() {}

        ' The value -1 marks an unused level in a Kategorie_ column.
        Dim sVarion As String = "-1"
        Dim Prefix As String = "Kategorie_"
        Dim Where As String = ""
        Dim e As String = DLM.KategorieLetter(DLM.Kategorie.a)
        Dim Start As Integer = Asc(e)
        Dim NextLetter As String = DLM.KategorieLetter(DLM.Kategorie.b)
        ' Each ancestor id is fixed in its level's column, and e and NextLetter move to the
        ' current and next level. For Teile = {3}, the filter becomes "[Kategorie_<Start>] = 3 AND
        ' [Kategorie_<Start+2>] = -1 AND [Kategorie_<Start+1>] <> -1", which selects second-level
        ' rows under parent 3.
        For i As Integer = 0 To Teile.Length - 1
            Where &= "[" & Prefix & Chr(Start + i) & "] = " & Teile(i).ToString & " AND "
            e = Chr(Start + i + 1)
            NextLetter = Chr(Start + i + 2)
        Next

        ' Requiring the next level to be -1 keeps only rows that end at this depth. At depth five
        ' no sixth column exists, so this check is left out.
        If NextLetter <> Chr(Start + 5) Then Where &= "[" & Prefix & NextLetter & "] = " & sVarion & " AND "
        Where &= "[" & Prefix & e & "] <> " & sVarion
        ' Neu has one slot more than Teile, for the row's own id. It becomes the parent path of
        ' the recursive call, and the slot is overwritten for each row.
        Dim Neu(Teile.Length) As Integer
        Teile.CopyTo(Neu, 0)

        If Not Kats Is Nothing Then
            For Each Kat As DataRow In Kats.Select(Where)
                Dim TP As TreeNode = Nodes.Add(CStr(Kat("Bezeichnung")))
                ' Recursion stops at the fifth level, so nodes there get no children.
                If e <> Chr(Start + 4) Then
                    Neu(Teile.Length) = Kat(Prefix & e)
                    AddKats(Kats, TP.Nodes, Neu)
                End If

            Next
        End If
    End Sub

    Private Sub trvKat_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvKat.AfterSelect
        Dim Namen As New ArrayList
        Dim TP As TreeNode = trvKat.SelectedNode
        ' Only mouse selections expand the node. This keeps the programmatic selection in the
        ' Document setter from expanding anything.
        If Not TP Is Nothing AndAlso e.Action = TreeViewAction.ByMouse Then TP.Expand()
        While Not TP Is Nothing
            Namen.Add(TP.Text)

            TP = TP.Parent
        End While
        ' Namen runs from the selected node up to the root. Padding at the front aligns the root
        ' with index 4. For Y under X, [Y, X] becomes ["", "", "", Y, X], so A=X, B=Y and C to E
        ' are empty.
        While Namen.Count < 5
            Namen.Insert(0, "")
        End While
        TextBoxA.Text = Namen(4)
        TextBoxB.Text = Namen(3)
        TextBoxC.Text = Namen(2)
        TextBoxD.Text = Namen(1)
        TextBoxE.Text = Namen(0)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        _Document = Nothing
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Only OK writes anything; any other result leaves the document untouched.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Category, date and signer are rewritten only when a different node is selected, so
            ' confirming the same node keeps the earlier classification record.
            If Not trvKat.SelectedNode Is OriginalSelection Then
                Dim USN As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.DigBibCatSignerUserName, Nothing)
                ' If the configured signer name is empty, the current user's name is used.
                If USN.Length = 0 Then USN = DB.GlobalDLM.UserName
                Document(DLM.FieldIDs._Kategorie_Spalte1) = New FFDocument.SEPropType(TextBoxA.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Kategorie_Spalte1))
                Document(DLM.FieldIDs._Kategorie_Spalte2) = New FFDocument.SEPropType(TextBoxB.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Kategorie_Spalte2))
                Document(DLM.FieldIDs._Kategorie_Spalte3) = New FFDocument.SEPropType(TextBoxC.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Kategorie_Spalte3))
                Document(DLM.FieldIDs._Kategorie_Spalte4) = New FFDocument.SEPropType(TextBoxD.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Kategorie_Spalte4))
                Document(DLM.FieldIDs._Kategorie_Spalte5) = New FFDocument.SEPropType(TextBoxE.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Kategorie_Spalte5))
                Document(DLM.FieldIDs._Category_clsfn_Date) = New FFDocument.SEPropType(Now, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Category_clsfn_Date))
                Document(DLM.FieldIDs._Category_clsfn_by) = New FFDocument.SEPropType(USN, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Category_clsfn_by))
            End If

            ' The main features are saved on every OK, whether or not the category changed.
            Document(DLM.FieldIDs._Hauptmerkmal1) = New FFDocument.SEPropType(HauptmerkmalA.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Hauptmerkmal1))
            Document(DLM.FieldIDs._Hauptmerkmal2) = New FFDocument.SEPropType(HauptmerkmalB.Text, DB.Config.DokColumnByFieldID(DLM.FieldIDs._Hauptmerkmal2))
        End If
    End Sub


    Private Sub KategorisierungForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ButtonCancel.Text = DB.trans.Late(192, "Abbrechen")
        ButtonOK.Text = DB.trans.Late(193, "OK")
        ' The labels show the configured display names of the same fields. Label6 shows the second
        ' main feature and Label7 the first.
        Label1.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Kategorie_Spalte1)
        Label2.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Kategorie_Spalte2)
        Label3.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Kategorie_Spalte3)
        Label4.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Kategorie_Spalte4)
        Label5.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Kategorie_Spalte5)
        Label6.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Hauptmerkmal2)
        Label7.Text = DB.Config.UserFriendlyName(DLM.FieldIDs._Hauptmerkmal1)

        Text = DB.trans.Late(690, "Kategorisierung")
    End Sub

End Class
