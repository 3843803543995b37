' Binds a FilterNumberField to an owner-drawn combo box of status codes 0 to 5 and to the
' comparison button. Each item is drawn as an image plus a translated description and its code.
' Choosing an item writes it to Value as a Double and raises FilterChanged. The operator button
' reuses SearchNumberField's Shared members, so both fields cycle operators in the same order.
Imports FastFinderCommons
Imports FastFinderCommons.FilterTypes

Friend Class SearchStatusField
    Inherits SearchField

    Friend Sub New(ByVal Filter As FilterNumberField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)
        Call InitializeComponent()

        '### Struktur initialisieren
        Me.StatusValue.Items.Clear()
        Dim StartIndex As Integer = -1

        ' StartIndex records the code equal to Value; errors from that comparison are ignored.
        For i As Integer = 0 To 5
            Try
                If i = Filter.Value Then StartIndex = i
            Catch ex As Exception
            End Try

            Me.StatusValue.Items.Add(i)
        Next
        ' A Value outside 0 to 5, such as 9, is appended at index 6 and selected, so it still
        ' shows and is drawn as unknown.
        If StartIndex < 0 Then StartIndex = Me.StatusValue.Items.Add(Filter.Value)

        ' Setting SelectedIndex runs StatusValue_SelectedIndexChanged, which writes the item back
        ' to Value and raises FilterChanged.
        Me.StatusValue.SelectedIndex = StartIndex

        Call UpdateButton()

        Me.EingabeFeld = Me.StatusValue
    End Sub
    Private Sub StatusValue_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles StatusValue.DrawItem
        e.DrawBackground()

        ' The background is painted first, so index -1, which means no item, ends with only the
        ' background.
        If Not e.Index > -1 Then Exit Sub

        Dim Text As String = CType(sender, ComboBox).Items(e.Index).ToString

        Dim Beschreibung As String
        Dim bild As Image
        ' Items are matched by their text, so an appended 9 falls to Case Else and uses image 7.
        Select Case Text
            Case "0" : Beschreibung = Main.trans.late(555, "Verfügbar") : bild = Main.imgs.imgsSEStatus.Images(0)
            Case "1" : Beschreibung = Main.trans.late(556, "In Arbeit") : bild = Main.imgs.imgsSEStatus.Images(1)
            Case "2" : Beschreibung = Main.trans.late(557, "Wird geprüft") : bild = Main.imgs.imgsSEStatus.Images(2)
            Case "3" : Beschreibung = Main.trans.late(558, "Freigegeben") : bild = Main.imgs.imgsSEStatus.Images(3)
            Case "4" : Beschreibung = Main.trans.late(559, "Festgeschrieben") : bild = Main.imgs.imgsSEStatus.Images(4)
            Case "5" : Beschreibung = Main.trans.late(560, "Ungültig") : bild = Main.imgs.imgsSEStatus.Images(5)
            Case Else : Beschreibung = Main.trans.late(561, "Unbekannt") : bild = Main.imgs.imgsSEStatus.Images(7)
        End Select

        If bild IsNot Nothing Then e.Graphics.DrawImage(bild, New PointF(e.Bounds.X, e.Bounds.Y))

        Dim Tex As String
        If Text.Length = 0 Then
            Tex = ""
        Else
            Tex = Beschreibung + " (" + Text + ")"
        End If

        Using TextBrush As New SolidBrush(e.ForeColor)
            ' The text starts 16 pixels right of the item's left edge, which leaves room for the
            ' image.
            e.Graphics.DrawString(Tex, e.Font, TextBrush, New RectangleF(e.Bounds.X + 16, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End Using
        e.DrawFocusRectangle()
    End Sub
    Private Sub StatusValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusValue.SelectedIndexChanged
        ' An empty selection writes -1, the reset value.
        If CType(sender, ComboBox).SelectedIndex < 0 Then
            CType(Me.Filter, FilterNumberField).Value = -1
        Else
            CType(Me.Filter, FilterNumberField).Value = CType(CType(sender, ComboBox).SelectedItem, Double)
        End If
        Call Me.RaiseFilterChanged()
    End Sub
    Friend Overrides Function CompileFilter() As FastFinderCommons.FilterTypes.Filter
        ' This never returns Nothing: after Clear, the change handler sets Value to -1, and that
        ' value is compiled.
        Return Me.Filter.Copy
    End Function
    Friend Overrides Sub Clear()
        Me.StatusValue.SelectedIndex = -1
    End Sub
    Private Sub UpdateButton()
        SearchNumberField.UpdateNumberCompareButton(Me.Button1, CType(Me.Filter, FilterNumberField).Compare)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SearchNumberField.NextNumberCompare(CType(Me.Filter, FilterNumberField))

        Call UpdateButton()
        Call Me.RaiseFilterChanged()
    End Sub
End Class
