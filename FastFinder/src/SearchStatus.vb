' Provides a search field that filters on a document status number and a comparison mode. The
' constructor fills an owner-drawn combo box from the bound number filter. Each change of
' selection writes the chosen number back into that filter and raises the change event. The button
' cycles the filter's compare mode through the shared number-field helpers. CompileFilter returns
' the filter's Copy rather than the filter itself.
Option Explicit On 

Imports FastFinderCommons
Imports FastFinderCommons.FilterTypes
Imports FastFinderCommons.Configuration
Imports FastFinder.Main

Public Class SearchStatus
    Inherits SearchField

    Public Sub New(ByVal Filter As FilterNumberField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        StatusValue.Items.Clear()
        ' When Filter is initalized without a statusnumber the .Value is null (can't convert null to integer) so:
        Dim iVal As Integer = -1
        ' The integers 0 to 5 are added in order, so each list position equals its status number.
        ' The comparison sits in Try because an unset value cannot be compared, and in that case
        ' iVal stays -1. For example, Value 4 preselects entry 4.
        For i As Integer = 0 To 5
            Try
                If Filter.Value = i Then iVal = i
            Catch ex As Exception
            End Try
            StatusValue.Items.Add(i)
        Next
        ' A value outside 0 to 5 is appended as a seventh entry. Add returns its position, 6, and
        ' that position is selected; the list then draws it as the unknown status.
        If iVal < 0 Then
            iVal = StatusValue.Items.Add(Filter.Value) ' add -1 als reset
        End If
        ' Setting the selection fires SelectedIndexChanged, which writes the value back to the
        ' filter and raises the change event.
        StatusValue.SelectedIndex = iVal

        UpdateButton()
    End Sub

    ''' <summary>
    ''' Entries are Integers and are converted to strings here. Entry 3 is drawn as its configured
    ''' caption followed by " (3)".
    ''' </summary>
    Private Sub StatusValue_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles StatusValue.DrawItem
        Dim Title As String
        Dim StatusImage As Image
        e.DrawBackground()
        If e.Index > -1 Then

            Dim statusNumber As String = CType(CType(sender, ComboBox).Items(e.Index), String)

            Select Case statusNumber
                Case "0"
                    Title = Main.Config.AsString(ConfigItem.Status_0, Nothing)
                    StatusImage = imgStatus.Images(0)
                Case "1"
                    Title = Main.Config.AsString(ConfigItem.Status_1, Nothing)
                    StatusImage = imgStatus.Images(1)
                Case "2"
                    Title = Main.Config.AsString(ConfigItem.Status_2, Nothing)
                    StatusImage = imgStatus.Images(2)
                Case "3"
                    Title = Main.Config.AsString(ConfigItem.Status_3, Nothing)
                    StatusImage = imgStatus.Images(3)
                Case "4"
                    Title = Main.Config.AsString(ConfigItem.Status_4, Nothing)
                    StatusImage = imgStatus.Images(4)
                Case "5"
                    Title = Main.Config.AsString(ConfigItem.Status_5, Nothing)
                    StatusImage = imgStatus.Images(5)
                Case Else
                    Title = "Unbekannter Status"
                    StatusImage = imgStatus.Images(7)
            End Select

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

    Private Sub StatusValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusValue.SelectedIndexChanged
        ' Writes the chosen entry back into the filter; entries are numbers, so they convert to
        ' Decimal.
        ' An empty selection writes -1, the reset value.
        If CType(sender, ComboBox).SelectedIndex < 0 Then
            CType(Filter, FilterNumberField).Value = -1
        Else
            CType(Filter, FilterNumberField).Value = CType(CType(sender, ComboBox).SelectedItem, Decimal)
        End If
        ' Raised in both branches, so clearing the field also notifies listeners.
        RaiseFilterChanged()
    End Sub

    Friend Overrides Function CompileFilter() As FilterTypes.Filter
        Return Filter.Copy
    End Function

    ''' <summary>
    ''' Moving to no selection fires SelectedIndexChanged, which sets the filter to -1. If nothing
    ''' was selected already, no event fires.
    ''' </summary>
    Friend Overrides Sub Clear()
        StatusValue.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Makes Button1 show the filter's current compare mode.
    ''' </summary>
    Private Sub UpdateButton()
        Dim myFilter As FilterNumberField = CType(Filter, FilterNumberField)
        SearchNumberField.UpdateNumberCompareButton(Button1, myFilter.Compare)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myFilter As FilterNumberField = CType(Filter, FilterNumberField)
        ' Changes the compare mode on the live filter, then refreshes the button before notifying
        ' listeners.
        SearchNumberField.NextNumberCompare(myFilter)
        UpdateButton()
        RaiseFilterChanged()
    End Sub
End Class
