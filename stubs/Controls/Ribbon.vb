' Stand-in for the Ribbon control of namespace System.Windows.Forms: a ribbon that shows its tabs,
' the panels of the active tab and their buttons, drawn in the colours of its theme. A click on a
' tab makes it active, a click on a button raises the button's Click, and a drop-down button (or
' the arrow part of a split button) opens its drop-down items as a menu. Only the members the
' programs call are here; the colour tables are in RibbonColorTable.vb.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms

    Public Enum RibbonOrbStyle
        Office_2007
        Office_2010
        Office_2013
    End Enum

    Public Enum RibbonButtonStyle
        Normal
        DropDown
        SplitDropDown
    End Enum

    ''' <summary>
    ''' What tabs, panels and items share: a text, a visible state and the owner that is repainted
    ''' when either changes.
    ''' </summary>
    Public MustInherit Class RibbonElement
        Friend Owner As Object
        Friend Bounds As Rectangle
        Private _text As String = ""
        Private _visible As Boolean = True

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Repaint(Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Repaint(Me)
            End Set
        End Property

        ''' <summary>
        ''' Walks up the owners to the ribbon, if the element is on one, and repaints it.
        ''' </summary>
        Friend Shared Sub Repaint(o As Object)
            While TypeOf o Is RibbonElement
                o = DirectCast(o, RibbonElement).Owner
            End While
            If TypeOf o Is Ribbon Then DirectCast(o, Ribbon).Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' A list of tabs, panels or items that sets the owner of what is added to it.
    ''' </summary>
    Public Class RibbonElementCollection(Of T As RibbonElement)
        Inherits Collection(Of T)
        Private ReadOnly _owner As Object

        Friend Sub New(owner As Object)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            RibbonElement.Repaint(_owner)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RibbonElement.Repaint(_owner)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RibbonElement.Repaint(_owner)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonElement
        Public ReadOnly Property Panels As New RibbonElementCollection(Of RibbonPanel)(Me)
    End Class

    Public Class RibbonPanel
        Inherits RibbonElement
        Public ReadOnly Property Items As New RibbonElementCollection(Of RibbonItem)(Me)
        ''' <summary>
        ''' The small button in the caption that opens a panel's dialog; drawn when True.
        ''' </summary>
        Public Property ButtonMoreVisible As Boolean = True
    End Class

    Public MustInherit Class RibbonItem
        Inherits RibbonElement
        Private _enabled As Boolean = True

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                Repaint(Me)
            End Set
        End Property
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem
    End Class

    Public Class RibbonButton
        Inherits RibbonItem
        Private _image, _smallImage As Image

        Public Event Click As EventHandler

        Public ReadOnly Property DropDownItems As New RibbonElementCollection(Of RibbonItem)(Me)
        Public Property ToolTip As String
        Public Property Style As RibbonButtonStyle = RibbonButtonStyle.Normal

        ''' <summary>
        ''' The large image, shown above the text.
        ''' </summary>
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Repaint(Me)
            End Set
        End Property

        ''' <summary>
        ''' The small image, shown when there is no large one and in drop-down menus.
        ''' </summary>
        Public Property SmallImage As Image
            Get
                Return _smallImage
            End Get
            Set(value As Image)
                _smallImage = value
                Repaint(Me)
            End Set
        End Property

        Public Sub PerformClick()
            If Enabled Then RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' The look of a ribbon: its style and its colours. ColorTable is shared by every ribbon that
    ''' has not been given a RendererColorTable of its own.
    ''' </summary>
    Public Class Theme
        Public Shared Property ColorTable As New RibbonProfesionalRendererColorTable
        Friend Owner As Control
        Private _style As RibbonOrbStyle = RibbonOrbStyle.Office_2007
        Private _table As RibbonProfesionalRendererColorTable

        Public Property Style As RibbonOrbStyle
            Get
                Return _style
            End Get
            Set(value As RibbonOrbStyle)
                _style = value
                Owner?.Invalidate()
            End Set
        End Property

        Public Property RendererColorTable As RibbonProfesionalRendererColorTable
            Get
                Return If(_table, ColorTable)
            End Get
            Set(value As RibbonProfesionalRendererColorTable)
                _table = value
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    Public Class Ribbon
        Inherits Control

        Private Const ArrowHeight As Integer = 9
        Private ReadOnly _tip As New ToolTip
        Private _activeTab As RibbonTab
        Private _hot, _pressed As RibbonElement
        Private _captionBarVisible As Boolean = True
        Private _orbVisible As Boolean = True
        Private _orbBounds As Rectangle

        Public ReadOnly Property Tabs As New RibbonElementCollection(Of RibbonTab)(Me)
        Public ReadOnly Property Theme As New Theme With {.Owner = Me}
        Public Property RibbonTabFont As Font = New Font(Control.DefaultFont.FontFamily, 9.0!)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Dock = DockStyle.Top
            Height = 113
        End Sub

        ''' <summary>
        ''' A bar above the tabs with the text of the form the ribbon is on.
        ''' </summary>
        Public Property CaptionBarVisible As Boolean
            Get
                Return _captionBarVisible
            End Get
            Set(value As Boolean)
                _captionBarVisible = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The round orb left of the tabs.
        ''' </summary>
        Public Property OrbVisible As Boolean
            Get
                Return _orbVisible
            End Get
            Set(value As Boolean)
                _orbVisible = value
                Invalidate()
            End Set
        End Property

        Public Property OrbStyle As RibbonOrbStyle
            Get
                Return Theme.Style
            End Get
            Set(value As RibbonOrbStyle)
                Theme.Style = value
            End Set
        End Property

        ''' <summary>
        ''' The tab whose panels are shown; the first tab until one is chosen.
        ''' </summary>
        Public Property ActiveTab As RibbonTab
            Get
                If _activeTab Is Nothing AndAlso Tabs.Count > 0 Then Return Tabs(0)
                Return _activeTab
            End Get
            Set(value As RibbonTab)
                _activeTab = value
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property Is2013 As Boolean
            Get
                Return Theme.Style = RibbonOrbStyle.Office_2013
            End Get
        End Property

        Private Function ButtonTextSize(b As RibbonButton) As Size
            Return TextRenderer.MeasureText(b.Text, Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix)
        End Function

        ''' <summary>
        ''' Sets the bounds of the tabs, of the active tab's panels and of their items. The callers
        ''' size the ribbon as 61 pixels plus a tab row and three text rows: the tab row, then on
        ''' each button a 32-pixel image over two text rows, then the panel caption.
        ''' </summary>
        Private Sub LayoutElements(ByRef tabRow As Rectangle, ByRef content As Rectangle)
            Dim top As Integer = If(CaptionBarVisible, RibbonTabFont.Height + 8, 0)
            tabRow = New Rectangle(0, top, Width, RibbonTabFont.Height + 6)
            Dim x As Integer = 4
            _orbBounds = Rectangle.Empty
            If OrbVisible Then
                ' The orb is only painted, always as an ellipse in the 2013 orb colour, and
                ' HitTest never tests _orbBounds, so a click on it does nothing in this stub; in
                ' the library the orb is a button that opens the ribbon's orb drop-down.
                _orbBounds = New Rectangle(x, tabRow.Y + 1, tabRow.Height * 2, tabRow.Height - 2)
                x = _orbBounds.Right + 4
            End If
            For Each t As RibbonTab In Tabs
                If Not t.Visible Then Continue For
                t.Bounds = New Rectangle(x, tabRow.Y + 2, TextRenderer.MeasureText(t.Text, RibbonTabFont).Width + 16, tabRow.Height - 2)
                x = t.Bounds.Right + 2
            Next
            content = New Rectangle(0, tabRow.Bottom, Width - 1, Height - tabRow.Bottom - 1)
            Dim tab As RibbonTab = ActiveTab
            If tab Is Nothing Then Return
            x = 3
            For Each p As RibbonPanel In tab.Panels
                If Not p.Visible Then Continue For
                Dim r As New Rectangle(x, content.Y + 2, 0, content.Height - 4)
                Dim ix As Integer = x + 2
                For Each it As RibbonItem In p.Items
                    If Not it.Visible Then Continue For
                    Dim w As Integer = 7
                    If TypeOf it Is RibbonButton Then w = Math.Max(32, ButtonTextSize(DirectCast(it, RibbonButton)).Width) + 8
                    it.Bounds = New Rectangle(ix, r.Y + 2, w, r.Height - PanelCaptionHeight - 3)
                    ix += w
                Next
                r.Width = Math.Max(ix + 2 - x, TextRenderer.MeasureText(p.Text, Font).Width + If(p.ButtonMoreVisible, 30, 14))
                p.Bounds = r
                x = r.Right + 3
            Next
        End Sub

        Private ReadOnly Property PanelCaptionHeight As Integer
            Get
                Return Font.Height + 3
            End Get
        End Property

        Private Function HitTest(pt As Point) As RibbonElement
            Dim tabRow, content As Rectangle
            LayoutElements(tabRow, content)
            For Each t As RibbonTab In Tabs
                If t.Visible AndAlso t.Bounds.Contains(pt) Then Return t
            Next
            If ActiveTab Is Nothing Then Return Nothing
            For Each p As RibbonPanel In ActiveTab.Panels
                If Not p.Visible Then Continue For
                For Each it As RibbonItem In p.Items
                    If it.Visible AndAlso TypeOf it Is RibbonButton AndAlso it.Bounds.Contains(pt) Then Return it
                Next
                If p.Bounds.Contains(pt) Then Return p
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim ct As RibbonProfesionalRendererColorTable = Theme.RendererColorTable
            Dim g As Graphics = e.Graphics
            Dim tabRow, content As Rectangle
            LayoutElements(tabRow, content)
            Using b As New SolidBrush(If(Is2013, ct.RibbonBackground_2013, ct.RibbonBackground))
                g.FillRectangle(b, ClientRectangle)
            End Using
            If CaptionBarVisible Then
                TextRenderer.DrawText(g, If(FindForm()?.Text, ""), RibbonTabFont, New Rectangle(0, 0, Width, tabRow.Y), ct.Text, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
            If OrbVisible Then
                Using b As New SolidBrush(ct.OrbButton_2013)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.FillEllipse(b, _orbBounds)
                    g.SmoothingMode = SmoothingMode.Default
                End Using
            End If
            ' The content area under the tabs, then the tabs, the active one joined to it.
            If Is2013 Then
                Using b As New SolidBrush(ct.TabCompleteBackground_2013), p As New Pen(ct.TabCompleteBorder_2013)
                    g.FillRectangle(b, content)
                    g.DrawRectangle(p, content)
                End Using
            ElseIf content.Height > 0 Then
                Using b As New LinearGradientBrush(New Rectangle(content.X, content.Y - 1, content.Width + 1, content.Height + 2), ct.TabContentNorth, ct.TabContentSouth, LinearGradientMode.Vertical), p As New Pen(ct.TabBorder)
                    g.FillRectangle(b, content)
                    g.DrawRectangle(p, content)
                End Using
            End If
            For Each t As RibbonTab In Tabs
                If Not t.Visible Then Continue For
                Dim r As Rectangle = t.Bounds
                Dim textColor As Color = If(Is2013, ct.TabText_2013, ct.TabText)
                If t Is ActiveTab Then
                    r.Height += 1
                    If Is2013 Then
                        Using b As New SolidBrush(ct.TabActiveBackbround_2013), p As New Pen(ct.TabActiveBorder_2013)
                            g.FillRectangle(b, r)
                            g.DrawLines(p, {New Point(r.X, r.Bottom), New Point(r.X, r.Y), New Point(r.Right, r.Y), New Point(r.Right, r.Bottom)})
                        End Using
                        textColor = ct.TabTextSelected_2013
                    Else
                        Using b As New LinearGradientBrush(New Rectangle(r.X, r.Y - 1, r.Width, r.Height + 2), ct.TabNorth, ct.TabSouth, LinearGradientMode.Vertical), p As New Pen(ct.TabSelectedBorder)
                            g.FillRectangle(b, r)
                            g.DrawLines(p, {New Point(r.X, r.Bottom), New Point(r.X, r.Y), New Point(r.Right, r.Y), New Point(r.Right, r.Bottom)})
                        End Using
                        textColor = ct.TabActiveText
                    End If
                ElseIf t Is _hot Then
                    Using p As New Pen(If(Is2013, ct.TabBorder_2013, ct.TabBorder))
                        g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height - 1)
                    End Using
                End If
                TextRenderer.DrawText(g, t.Text, RibbonTabFont, t.Bounds, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            Next
            If ActiveTab IsNot Nothing Then
                For Each p As RibbonPanel In ActiveTab.Panels
                    If p.Visible Then PaintPanel(g, ct, p)
                Next
            End If
        End Sub

        Private Sub PaintPanel(g As Graphics, ct As RibbonProfesionalRendererColorTable, p As RibbonPanel)
            Dim r As Rectangle = p.Bounds
            Dim captionH As Integer = PanelCaptionHeight
            Dim caption As New Rectangle(r.X + 1, r.Bottom - captionH, r.Width - 1, captionH)
            If p Is _hot OrElse (TypeOf _hot Is RibbonItem AndAlso DirectCast(_hot, RibbonItem).Owner Is p) Then
                Using b As New SolidBrush(ct.PanelBackgroundSelected)
                    g.FillRectangle(b, r)
                End Using
            End If
            Using b As New SolidBrush(If(Is2013, ct.TabCompleteBackground_2013, ct.PanelTextBackground)), pen As New Pen(If(Is2013, ct.PanelBorder_2013, ct.SeparatorDark))
                g.FillRectangle(b, caption)
                g.DrawRectangle(pen, r)
                ' This caption button is only drawn: a click on it falls on the panel in HitTest,
                ' and OnMouseUp ignores panels, whereas the library's RibbonPanel raises its
                ' ButtonMoreClick event when the button is clicked.
                If p.ButtonMoreVisible Then
                    Dim m As New Rectangle(caption.Right - 14, caption.Y + (captionH - 10) \ 2, 10, 10)
                    g.DrawRectangle(pen, m)
                    g.DrawLine(pen, m.X + 3, m.Y + 3, m.Right - 2, m.Bottom - 2)
                End If
            End Using
            TextRenderer.DrawText(g, p.Text, Font, New Rectangle(caption.X, caption.Y, caption.Width - If(p.ButtonMoreVisible, 16, 0), caption.Height), If(Is2013, ct.PanelText_2013, ct.PanelText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            For Each it As RibbonItem In p.Items
                If Not it.Visible Then Continue For
                If TypeOf it Is RibbonSeparator Then
                    Dim x As Integer = it.Bounds.X + it.Bounds.Width \ 2
                    Using dark As New Pen(ct.SeparatorDark), light As New Pen(ct.SeparatorLight)
                        g.DrawLine(dark, x, it.Bounds.Y + 2, x, it.Bounds.Bottom - 2)
                        g.DrawLine(light, x + 1, it.Bounds.Y + 2, x + 1, it.Bounds.Bottom - 2)
                    End Using
                Else
                    PaintButton(g, ct, DirectCast(it, RibbonButton))
                End If
            Next
        End Sub

        Private Sub PaintButton(g As Graphics, ct As RibbonProfesionalRendererColorTable, b As RibbonButton)
            Dim r As Rectangle = b.Bounds
            If b.Enabled AndAlso (b Is _hot OrElse b Is _pressed) Then
                Dim pressed As Boolean = b Is _pressed AndAlso b Is _hot
                Dim fr As New Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1)
                If Is2013 Then
                    Using br As New SolidBrush(If(pressed, ct.ButtonPressed_2013, ct.ButtonSelected_2013))
                        g.FillRectangle(br, fr)
                    End Using
                Else
                    Using br As New LinearGradientBrush(New Rectangle(fr.X, fr.Y - 1, fr.Width, fr.Height + 2), If(pressed, ct.ButtonPressedBgOut, ct.ButtonSelectedBgOut), If(pressed, ct.ButtonPressedBgCenter, ct.ButtonSelectedBgCenter), LinearGradientMode.Vertical), pen As New Pen(If(pressed, ct.ButtonPressedBorderOut, ct.ButtonSelectedBorderOut))
                        g.FillRectangle(br, fr)
                        g.DrawRectangle(pen, fr)
                    End Using
                End If
                If b.Style = RibbonButtonStyle.SplitDropDown Then
                    Using pen As New Pen(If(Is2013, ct.SeparatorDark, If(pressed, ct.ButtonPressedBorderOut, ct.ButtonSelectedBorderOut)))
                        g.DrawLine(pen, r.X + 1, r.Bottom - ArrowHeight, r.Right - 2, r.Bottom - ArrowHeight)
                    End Using
                End If
            End If
            Dim img As Image = If(b.Image, b.SmallImage)
            Dim y As Integer = r.Y + 2
            If img IsNot Nothing Then
                Dim s As Size = img.Size
                If s.Width > 32 OrElse s.Height > 32 Then s = New Size(32, 32)
                Dim ir As New Rectangle(r.X + (r.Width - s.Width) \ 2, y, s.Width, s.Height)
                If b.Enabled Then g.DrawImage(img, ir) Else ControlPaint.DrawImageDisabled(g, New Bitmap(img, s), ir.X, ir.Y, Color.Transparent)
                y = ir.Bottom + 1
            End If
            Dim textColor As Color = If(Not b.Enabled, SystemColors.GrayText, If(Is2013, ct.RibbonItemText_2013, ct.Text))
            TextRenderer.DrawText(g, b.Text, Font, New Rectangle(r.X, y, r.Width, r.Bottom - y), textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.Top Or TextFormatFlags.NoPrefix)
            If b.Style <> RibbonButtonStyle.Normal Then
                Dim cx As Integer = r.X + r.Width \ 2, cy As Integer = r.Bottom - ArrowHeight \ 2 - 1
                Using br As New SolidBrush(textColor)
                    g.FillPolygon(br, {New Point(cx - 3, cy - 1), New Point(cx + 4, cy - 1), New Point(cx, cy + 3)})
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim hit As RibbonElement = HitTest(e.Location)
            If hit IsNot _hot Then
                _hot = hit
                _tip.SetToolTip(Me, If(TypeOf hit Is RibbonButton, DirectCast(hit, RibbonButton).ToolTip, Nothing))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hot = Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            _pressed = HitTest(e.Location)
            If TypeOf _pressed Is RibbonTab Then ActiveTab = DirectCast(_pressed, RibbonTab)
            Invalidate()
        End Sub

        ''' <summary>
        ''' A button runs when the mouse is released over the button it was pressed on. A drop-down
        ''' button, and the arrow strip at the bottom of a split button, open the drop-down instead.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim b As RibbonButton = TryCast(_pressed, RibbonButton)
            _pressed = Nothing
            Invalidate()
            If b Is Nothing OrElse Not b.Enabled OrElse HitTest(e.Location) IsNot b Then Return
            If b.Style = RibbonButtonStyle.DropDown OrElse (b.Style = RibbonButtonStyle.SplitDropDown AndAlso e.Y >= b.Bounds.Bottom - ArrowHeight) Then
                ShowDropDown(b)
            Else
                b.PerformClick()
            End If
        End Sub

        Private Sub ShowDropDown(b As RibbonButton)
            Dim menu As New ContextMenuStrip
            For Each it As RibbonItem In b.DropDownItems
                If Not it.Visible Then Continue For
                If TypeOf it Is RibbonSeparator Then
                    menu.Items.Add(New ToolStripSeparator)
                Else
                    Dim sub_ As RibbonButton = DirectCast(it, RibbonButton)
                    Dim mi As New ToolStripMenuItem(sub_.Text.Replace(vbCrLf, "  "), sub_.SmallImage, Sub() sub_.PerformClick()) With {.Enabled = sub_.Enabled}
                    menu.Items.Add(mi)
                End If
            Next
            If menu.Items.Count > 0 Then menu.Show(Me, New Point(b.Bounds.X, b.Bounds.Bottom))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
