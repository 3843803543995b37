' Pairs a check box with a combo box of revisions so one link can be kept or switched to another
' revision. Revisions fills the list in RevisionComparer order. aktuelleRevision labels the check
' box. SelectedRevision picks an item and sets the check box from whether it differs from the
' current revision, so aktuelleRevision must be set first. Afterwards, any selection change,
' including a file picked through the dialog, ticks the check box.
Option Explicit On
Option Strict On

Friend Class SelRevisionControl
    Private _aktuelleRevision As DB.Revision
    Public Property aktuelleRevision As DB.Revision
        Get
            Return _aktuelleRevision
        End Get
        Set(value As DB.Revision)
            _aktuelleRevision = value
            ' The check box caption shows the current revision's description, so the user sees
            ' what the link now points to.
            CheckBox1.Text = _aktuelleRevision.Description
        End Set
    End Property
    Public Property InitialDirectory As String
        Get
            Return OpenFileDialog1.InitialDirectory
        End Get
        Set(value As String)
            OpenFileDialog1.InitialDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' True only while Revisions repopulates the list, so the index changes raised by Clear and Add
    ''' do not tick the check box.
    ''' </summary>
    Private DuringSet As Boolean = False
    Public WriteOnly Property Revisions As List(Of DB.Revision)
        Set(value As List(Of DB.Revision))
            DuringSet = True
            ' List.Sort sorts the caller's list in place, so the caller sees the new order too.
            ' Sorted is switched off so the combo box keeps this order instead of sorting the
            ' items' text.
            value.Sort(New RevisionComparer)
            ComboBox1.Sorted = False
            With ComboBox1.Items
                .Clear()
                For Each rev As DB.Revision In value
                    .Add(rev)
                Next
            End With
            DuringSet = False
        End Set
    End Property
  
    Public Property SelectedRevision As DB.Revision
        Get
            If ComboBox1.SelectedIndex >= 0 Then
                Return CType(ComboBox1.Items(ComboBox1.SelectedIndex), DB.Revision)
            Else
                Return Nothing
            End If
        End Get
        Set(value As DB.Revision)
            ' Changing the selection can raise SelectedIndexChanged and tick the box; the lines
            ' below then set Checked explicitly. Example: if current is A, selecting A unchecks it
            ' and selecting B checks it and colours it. No colour reset appears here.
            ComboBox1.SelectedItem = value
            If _aktuelleRevision IsNot Nothing Then
                If _aktuelleRevision.Equals(value) Then
                    Checked = False
                Else
                    Checked = True
                    BackColor = Color.LightSalmon
                End If
            Else
                Checked = False
            End If

        End Set
    End Property

    Public Property Checked As Boolean
        Get
            Return CheckBox1.Checked
        End Get
        Set(value As Boolean)
            CheckBox1.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Outside Revisions, every selection change, whether made by the user or by code, marks the
    ''' link for replacement.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not DuringSet Then
            CheckBox1.Checked = True
        End If
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The pairs are translated texts joined with "|"; each entry but the last ends with a pipe
        ' so the pattern list stays well formed.
        OpenFileDialog1.Filter = DB.trans.Late(974, "Baugruppen - Dateien (*.asm)|*.asm|") &
                DB.trans.Late(975, "Volumenkörper - Dateien (*.par)|*.par|") &
                DB.trans.Late(976, "Blechteil - Dateien (*.psm)|*.psm|") &
                DB.trans.Late(977, "Schweissteil - Dateien (*.pwd)|*.pwd|") &
                DB.trans.Late(978, "Solid Edge - Dateien (*.asm; *.par; *.psm; *.pwd)|*.asm; *.par; *.psm; *.pwd|") &
                DB.trans.Late(891, "Alle Dateien (*.*)|*.*")
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The picked file becomes a revision with only a file name. It is appended after the
            ' sorted entries, because Sorted is off.
            Dim idx As Integer = ComboBox1.Items.Add(New DB.Revision("", "", OpenFileDialog1.FileName, "", ""))
            ComboBox1.SelectedIndex = idx
            Checked = True
        End If
    End Sub
   
    Private Sub SelRevisionControl_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Button1.Text = DB.trans.Late(26, "Datei")
    End Sub

End Class
