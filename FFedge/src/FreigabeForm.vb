' Shows a dialog for picking a new document status from a combo box of status codes stored as
' strings. The constructor fills the list and adds "0" only when the current user group may undo a
' release. The Status property converts between the selected code and DocumentStatus, and the
' owner-draw handler paints each code with an icon and a translated label. Option Compare Text
' makes the Select Case matches on codes case-insensitive.
Option Compare Text
Imports SolidEdgeFramework
Imports System.Windows.Forms
Imports System.Drawing

Friend Class FreigabeForm


    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem Aufruf von InitializeComponent() hinzu.
        Dim ugrp As FastFinderCommons.Configuration.UserGroup
        ' Only the Anwender and Pruefer groups check a permission object; every other group falls
        ' through to the Else branch and always gets "0".
        ugrp = DB.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.UserGroup, Nothing)
        ' The index selected at the end is 1 only when "0" was inserted, so item "3" is
        ' preselected on every path.
        Dim i As Integer = 0
        If ugrp = FastFinderCommons.Configuration.UserGroup.Anwender Then
            ' Undo Freigabe
            Dim ap As FastFinderCommons.Configuration.AnwenderPermissions
            ap = DB.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.AnwenderPermissions, Nothing)
            If ap.UndoFreigabe Then
                ComboBox1.Items.Add("0")
                i = 1
            End If
        ElseIf ugrp = FastFinderCommons.Configuration.UserGroup.Pruefer Then
            ' Undo Freigabe
            Dim pp As FastFinderCommons.Configuration.PrueferPermissions
            pp = DB.Config.AsObject(FastFinderCommons.Configuration.ConfigItem.PrueferPermissions, Nothing)
            If pp.MayUndoFreigabe Then
                ComboBox1.Items.Add("0")
                i = 1
            End If
        Else
            ComboBox1.Items.Add("0")
            i = 1
        End If
        With ComboBox1
            .Items.Add("3")  ' freigegeben
            .Items.Add("4")  ' festgeschrieben
            .Items.Add("5")  ' Ungültig
            .SelectedIndex = i
        End With

    End Sub

    Property Status() As DocumentStatus
        Get
            ' Parses the selected code string as an integer, so item "4" yields 4 as the
            ' DocumentStatus.
            Return CInt(ComboBox1.Items(ComboBox1.SelectedIndex))
        End Get
        Set(ByVal value As DocumentStatus)
            Dim offset As Integer = 0
            ' When "0" is missing, every item sits one place earlier. For example, Obsolete then
            ' maps to 3 - 1 = 2, which is "5".
            If ComboBox1.Items.IndexOf("0") < 0 Then offset = 1
            Select Case value
                Case DocumentStatus.igStatusAvailable
                    ' Without "0" in the list, index 0 is "3", so Available selects the released
                    ' code instead.
                    ComboBox1.SelectedIndex = 0
                Case DocumentStatus.igStatusReleased
                    ComboBox1.SelectedIndex = 1 - offset
                Case DocumentStatus.igStatusBaselined
                    ComboBox1.SelectedIndex = 2 - offset
                Case DocumentStatus.igStatusObsolete
                    ComboBox1.SelectedIndex = 3 - offset
                ' Any other status, such as in work or in review, has no item here and falls back
                ' to the first entry.
                Case Else
                    ComboBox1.SelectedIndex = 0
            End Select
        End Set
    End Property

    Private Sub StatusValue_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
        e.DrawBackground()

        ' An index of -1 comes with no item, so only the background and focus rectangle are
        ' painted.
        If e.Index > -1 Then

            Dim code As String, Stext As String
            Dim img As Image

            ' Items are stored as strings, so the code is compared as text below.
            code = CType(CType(sender, ComboBox).Items.Item(e.Index), String)
            Select Case code
                Case "0"
                    Stext = DB.trans.Late(555, "Verfügbar")
                    img = DB.imgs.imgsSEStatus.Images.Item(0)
                Case "1"
                    Stext = DB.trans.Late(556, "In Arbeit")
                    img = DB.imgs.imgsSEStatus.Images.Item(1)
                Case "2"
                    Stext = DB.trans.Late(557, "Wird geprüft")
                    img = DB.imgs.imgsSEStatus.Images.Item(2)
                Case "3"
                    Stext = DB.trans.Late(558, "Freigegeben")
                    img = DB.imgs.imgsSEStatus.Images.Item(3)
                Case "4"
                    Stext = DB.trans.Late(559, "Festgeschrieben")
                    img = DB.imgs.imgsSEStatus.Images.Item(4)
                Case "5"
                    Stext = DB.trans.Late(560, "Ungültig")
                    img = DB.imgs.imgsSEStatus.Images.Item(5)
                Case Else
                    ' Unrecognised codes use image 7, skipping image 6.
                    Stext = DB.trans.Late(561, "Unbekannt")
                    img = DB.imgs.imgsSEStatus.Images.Item(7)
            End Select

            If (img IsNot Nothing) Then
                ' Draw item icon
                e.Graphics.DrawImage(img, New PointF(e.Bounds.X, e.Bounds.Y))
            End If

            Dim txt As String
            ' An empty code gives empty text, and the icon for the unknown case is still drawn.
            If code.Length = 0 Then
                txt = ""
            Else
                ' Builds the label with the code appended, for example the translated text
                ' followed by "(3)".
                txt = Stext & " (" & code & ")"
            End If

            ' Draw item text.
            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(txt, _
                e.Font, textBrush, _
                New RectangleF(e.Bounds.X + 16, e.Bounds.Y, _
                e.Bounds.Width, e.Bounds.Height))
            End Using
        End If

        e.DrawFocusRectangle()
    End Sub

    Private Sub FreigabeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each caption comes from DB.trans.Late using a numeric key and a German default text.
        Me.Label1.Text = DB.trans.Late(190, "Hiermit können Sie dieses Dokument innerhalb von FastFinder freigeben.")
        Me.Label2.Text = DB.trans.Late(191, "neuer Status :")
        Me.ButtonOK.Text = DB.trans.Late(193, "OK")
        Me.ButtonCancel.Text = DB.trans.Late(192, "Abbrechen")
    End Sub
End Class
