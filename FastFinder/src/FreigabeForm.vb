' Shows a dialog whose owner-drawn combo box lets the user pick a document status of 0, 3, 4 or 5.
' The entries are number strings added when the form is shown. The Status property maps between
' list positions and status values, and the draw handler renders each entry as an icon plus a
' configured caption.
Option Strict On
Option Explicit On 

Public Class FreigabeForm
    Inherits System.Windows.Forms.Form
    Public Property Status() As SolidEdgeConstants.DocumentStatus
        Get
            ' Converts the selected entry string, for example "4", to the matching status value.
            Return CType(ComboBox1.Items(ComboBox1.SelectedIndex), SolidEdgeConstants.DocumentStatus)
        End Get
        Set(ByVal value As SolidEdgeConstants.DocumentStatus)
            ' Maps a status to its list position in the order the Shown handler adds entries: -1
            ' and 0 go to 0, 3 to 1, 4 to 2 and 5 to 3. Any other value leaves the selection
            ' unchanged.
            Select Case CInt(value)
                Case -1, 0
                    ComboBox1.SelectedIndex = 0
                Case 3
                    ComboBox1.SelectedIndex = 1
                Case 4
                    ComboBox1.SelectedIndex = 2
                Case 5
                    ComboBox1.SelectedIndex = 3
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The entry string picks a configured caption and the imgStatus icon with the same index;
    ''' anything unrecognised gets icon 7.
    ''' </summary>
    Private Sub StatusValue_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
        Dim Title As String
        Dim StatusImage As Image
        e.DrawBackground()
        If e.Index > -1 Then
            Dim statusNumber As String = CType(CType(sender, ComboBox).Items(e.Index), String)
            Select Case statusNumber
                Case "0"
                    ' For status 0, and for status 2 below, the configured caption is prefixed
                    ' with a fixed German label.
                    Title = "Nicht freigegeben / " & Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_0, Nothing)
                    StatusImage = imgStatus.Images(0)
                Case "1"
                    Title = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_1, Nothing)
                    StatusImage = imgStatus.Images(1)
                Case "2"
                    Title = "Zur weiteren Prüfung /" & Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_2, Nothing)
                    StatusImage = imgStatus.Images(2)
                Case "3"
                    Title = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_3, Nothing)
                    StatusImage = imgStatus.Images(3)
                Case "4"
                    Title = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_4, Nothing)
                    StatusImage = imgStatus.Images(4)
                Case "5"
                    Title = Main.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Status_5, Nothing)
                    StatusImage = imgStatus.Images(5)
                Case Else
                    Title = "Unbekannter Status"
                    StatusImage = imgStatus.Images(7)
            End Select

            ' The icon is drawn at the item's left edge, and the text starts 16 pixels to the
            ' right. Item "3" is drawn as its caption followed by " (3)".
            If Not StatusImage Is Nothing Then e.Graphics.DrawImage(StatusImage, New PointF(e.Bounds.X, e.Bounds.Y))
            Dim drawString As String
            If statusNumber = "" Then
                drawString = ""
            Else
                drawString = Title & " (" & statusNumber & ")"
            End If
            Using textBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(drawString, e.Font, textBrush, New RectangleF(e.Bounds.X + 16, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End Using
        End If
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Preselects position 1, which is status 3. The Status property relies on these four entries
    ''' being present in this order.
    ''' </summary>
    Private Sub FreigabeForm_New(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        With ComboBox1
            .Items.Add("0")
            .Items.Add("3")
            .Items.Add("4")
            .Items.Add("5")
            .SelectedIndex = 1
        End With
    End Sub

End Class
