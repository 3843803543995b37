' Stand-in for UltimateMenus.KunalMenuItem: an owner-drawn MenuItem with an image in a side bar,
' a highlight drawn in the chosen scheme and colours, and "-" drawn as a separator. Only the
' members the programs set are here.
Imports System.Drawing.Drawing2D

Namespace UltimateMenus

    Public Class KunalMenuItem
        Inherits MenuItem

        Public Enum SideBarDrawStyle
            SolidStyle
            UsingVerticalGradiant
        End Enum

        Public Enum HighLightColorDrawStyle
            MS_OfficeColor
            BordersUsingHiliteColor
        End Enum

        Private Const SideBarWidth As Integer = 24

        Public Property SideBarStyle As SideBarDrawStyle = SideBarDrawStyle.SolidStyle
        Public Property HighLightScheme As HighLightColorDrawStyle = HighLightColorDrawStyle.MS_OfficeColor
        Public Property BackColor As Color = SystemColors.Menu
        Public Property ForeColor As Color = SystemColors.MenuText
        Public Property HighLightForeColor As Color = SystemColors.HighlightText
        Public Property HiliteColor As Color = SystemColors.Highlight
        ''' <summary>
        ''' True lets the highlight cover the side bar too; False starts it right of the bar.
        ''' </summary>
        Public Property ShowHiliteOverSideBar As Boolean
        Public Property Image As Image

        Public Sub New()
            OwnerDraw = True
        End Sub

        Private Function ShortcutText() As String
            If Shortcut = Shortcut.None OrElse Not ShowShortcut Then Return ""
            Return New KeysConverter().ConvertToString(CType(Shortcut, Keys))
        End Function

        Protected Overrides Sub OnMeasureItem(e As MeasureItemEventArgs)
            If Text = "-" Then
                e.ItemHeight = 5
                e.ItemWidth = SideBarWidth
                Return
            End If
            Dim f As Font = SystemInformation.MenuFont
            e.ItemHeight = Math.Max(f.Height + 8, 22)
            e.ItemWidth = SideBarWidth + 8 + TextRenderer.MeasureText(Text, f).Width + 40 + TextRenderer.MeasureText(ShortcutText(), f).Width
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            Dim g As Graphics = e.Graphics
            Dim r As Rectangle = e.Bounds
            Dim bar As New Rectangle(r.X, r.Y, SideBarWidth, r.Height)
            Using b As New SolidBrush(BackColor)
                g.FillRectangle(b, r)
            End Using
            If SideBarStyle = SideBarDrawStyle.UsingVerticalGradiant Then
                Using b As New LinearGradientBrush(New Rectangle(bar.X, bar.Y - 1, bar.Width, bar.Height + 2), SystemColors.ControlLightLight, SystemColors.ControlDark, LinearGradientMode.Vertical)
                    g.FillRectangle(b, bar)
                End Using
            Else
                g.FillRectangle(SystemBrushes.Control, bar)
            End If
            If Text = "-" Then
                g.DrawLine(SystemPens.ControlDark, bar.Right + 4, r.Y + r.Height \ 2, r.Right - 2, r.Y + r.Height \ 2)
                Return
            End If
            Dim selected As Boolean = (e.State And DrawItemState.Selected) <> 0 AndAlso Enabled
            If selected Then
                Dim hr As New Rectangle(If(ShowHiliteOverSideBar, r.X, bar.Right), r.Y, 0, r.Height - 1)
                hr.Width = r.Right - hr.X - 1
                Using b As New SolidBrush(HiliteColor), p As New Pen(If(HighLightScheme = HighLightColorDrawStyle.MS_OfficeColor, SystemColors.Highlight, ControlPaint.Dark(HiliteColor)))
                    g.FillRectangle(b, hr)
                    g.DrawRectangle(p, hr)
                End Using
            End If
            If Image IsNot Nothing Then
                Dim s As Integer = Math.Min(16, r.Height - 4)
                Dim ir As New Rectangle(bar.X + (bar.Width - s) \ 2, r.Y + (r.Height - s) \ 2, s, s)
                If Enabled Then g.DrawImage(Image, ir) Else ControlPaint.DrawImageDisabled(g, New Bitmap(Image, ir.Size), ir.X, ir.Y, BackColor)
            End If
            Dim fc As Color = If(Not Enabled, SystemColors.GrayText, If(selected, HighLightForeColor, ForeColor))
            Dim tr As New Rectangle(bar.Right + 8, r.Y, r.Right - bar.Right - 12, r.Height)
            TextRenderer.DrawText(g, Text, SystemInformation.MenuFont, tr, fc, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            TextRenderer.DrawText(g, ShortcutText(), SystemInformation.MenuFont, tr, fc, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
        End Sub
    End Class

End Namespace
