' The parts of the stand-in docking themes (see Themes.vb): the tab strip of a pane, the caption of a
' tool window, the auto-hide strip, the window splitter and dock window, the outline and the
' indicators shown while a window is dragged. Colours come from the theme's DockPanelSkin.
Imports System.Drawing.Drawing2D

Namespace WeifenLuo.WinFormsUI.Docking

    Friend Module PartPainting
        Friend Sub Fill(g As Graphics, r As Rectangle, grad As DockPanelGradient)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using b As New LinearGradientBrush(r, grad.StartColor, grad.EndColor, grad.LinearGradientMode)
                g.FillRectangle(b, r)
            End Using
        End Sub

        Friend Function TextColor(grad As DockPanelGradient) As Color
            Return If(TypeOf grad Is TabGradient, DirectCast(grad, TabGradient).TextColor, SystemColors.ControlText)
        End Function

        ''' <summary>
        ''' A small cross, the close button of tabs and captions.
        ''' </summary>
        Friend Sub DrawClose(g As Graphics, r As Rectangle, c As Color)
            Using p As New Pen(c, 2)
                g.DrawLine(p, r.X + 3, r.Y + 3, r.Right - 4, r.Bottom - 4)
                g.DrawLine(p, r.Right - 4, r.Y + 3, r.X + 3, r.Bottom - 4)
            End Using
        End Sub

        ''' <summary>
        ''' A triangle in r pointing to the side d; a square for Fill.
        ''' </summary>
        Friend Sub DrawArrow(g As Graphics, r As Rectangle, d As DockStyle, b As Brush)
            Dim cx As Integer = r.X + r.Width \ 2, cy As Integer = r.Y + r.Height \ 2, s As Integer = r.Width \ 4
            Select Case d
                Case DockStyle.Top : g.FillPolygon(b, {New Point(cx - s, cy + s \ 2), New Point(cx + s, cy + s \ 2), New Point(cx, cy - s \ 2)})
                Case DockStyle.Bottom : g.FillPolygon(b, {New Point(cx - s, cy - s \ 2), New Point(cx + s, cy - s \ 2), New Point(cx, cy + s \ 2)})
                Case DockStyle.Left : g.FillPolygon(b, {New Point(cx + s \ 2, cy - s), New Point(cx + s \ 2, cy + s), New Point(cx - s \ 2, cy)})
                Case DockStyle.Right : g.FillPolygon(b, {New Point(cx - s \ 2, cy - s), New Point(cx - s \ 2, cy + s), New Point(cx + s \ 2, cy)})
                Case Else : g.FillRectangle(b, cx - s, cy - s, 2 * s, 2 * s)
            End Select
        End Sub
    End Module

    ''' <summary>
    ''' The tabs of a pane: on top for documents, with a close button at the right end; at the
    ''' bottom for tool windows, and only when the pane holds more than one. Flat tabs are the
    ''' 2003 look, gradient tabs the 2005 one.
    ''' </summary>
    Friend Class ThemePaneStrip
        Inherits DockPaneStripBase

        Private ReadOnly _flat As Boolean
        Private _closeRect As Rectangle

        Public Sub New(pane As DockPane, flat As Boolean)
            MyBase.New(pane)
            _flat = flat
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Private ReadOnly Property Skin As DockPaneStripSkin
            Get
                Return DockPane.DockPanel.Theme.Skin.DockPaneStripSkin
            End Get
        End Property

        Private ReadOnly Property TextFont As Font
            Get
                Return If(Skin.TextFont, Font)
            End Get
        End Property

        Private ReadOnly Property IsDocument As Boolean
            Get
                Return Appearance = DockPane.AppearanceStyle.Document
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            If Not IsDocument AndAlso Tabs.Count <= 1 Then Return 0
            Return TextFont.Height + 8
        End Function

        ''' <summary>
        ''' The tab rectangles in order, narrowed evenly when they do not fit.
        ''' </summary>
        Private Function TabRects() As List(Of Rectangle)
            ' Tabs that do not fit are squeezed to at least 8 pixels each and never scrolled,
            ' unlike the VS2005 strip of DockPanelSuite, which scrolls its tabs and offers a
            ' window-list button for the ones it cannot show.
            Dim widths As New List(Of Integer)
            For i As Integer = 0 To Tabs.Count - 1
                widths.Add(TextRenderer.MeasureText(Tabs(i).Content.DockHandler.TabText, TextFont).Width + 16)
            Next
            Dim avail As Integer = Width - 4 - If(IsDocument, 20, 0)
            Dim total As Integer = widths.Sum()
            Dim rects As New List(Of Rectangle), x As Integer = 2
            For Each w As Integer In widths
                If total > avail AndAlso total > 0 Then w = Math.Max(8, w * avail \ total)
                rects.Add(If(IsDocument, New Rectangle(x, 2, w, Height - 2), New Rectangle(x, 0, w, Height - 2)))
                x += w
            Next
            Return rects
        End Function

        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            For i As Integer = 0 To Tabs.Count - 1
                If Tabs(i) Is tab Then Return TabRects()(i)
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Function HitTest(pt As Point) As Integer
            Dim rects As List(Of Rectangle) = TabRects()
            For i As Integer = 0 To rects.Count - 1
                If rects(i).Contains(pt) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' This stub only repaints, since every tab is always laid out in the strip; the library's
        ''' strip scrolls its tabs so that the given content's tab comes into view.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(content As IDockContent)
            Invalidate()
        End Sub

        Public Overrides Function GetOutline(index As Integer) As GraphicsPath
            Dim path As New GraphicsPath
            Dim rects As List(Of Rectangle) = TabRects()
            If index >= 0 AndAlso index < rects.Count Then path.AddRectangle(RectangleToScreen(rects(index)))
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle))
            Return path
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim grad As DockPaneStripGradient = If(IsDocument, Skin.DocumentGradient, Skin.ToolWindowGradient)
            Fill(g, ClientRectangle, grad.DockStripGradient)
            Dim rects As List(Of Rectangle) = TabRects()
            ' Only the tab text is drawn, with no content icon, whereas the library's VS2005 tool
            ' window tabs can show the icon of each content.
            For i As Integer = 0 To rects.Count - 1
                Dim content As IDockContent = Tabs(i).Content
                Dim active As Boolean = content Is DockPane.ActiveContent
                Dim tg As TabGradient = If(active, grad.ActiveTabGradient, grad.InactiveTabGradient)
                Dim r As Rectangle = rects(i)
                If active OrElse Not _flat Then Fill(g, r, tg)
                If active Then
                    Dim pts() As Point = If(IsDocument,
                        {New Point(r.X, r.Bottom), New Point(r.X, r.Y), New Point(r.Right - 1, r.Y), New Point(r.Right - 1, r.Bottom)},
                        {New Point(r.X, r.Y), New Point(r.X, r.Bottom - 1), New Point(r.Right - 1, r.Bottom - 1), New Point(r.Right - 1, r.Y)})
                    g.DrawLines(SystemPens.ControlDark, pts)
                ElseIf _flat Then
                    g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Y + 3, r.Right - 1, r.Bottom - 3)
                Else
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                End If
                TextRenderer.DrawText(g, content.DockHandler.TabText, TextFont, r, TextColor(tg), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            Next
            _closeRect = Rectangle.Empty
            If IsDocument AndAlso DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButtonVisible Then
                ' The stub draws only a close button at the right end of a document strip; the
                ' library's document strip also has a window-list button beside it.
                _closeRect = New Rectangle(Width - 18, (Height - 14) \ 2 + 1, 14, 14)
                DrawClose(g, _closeRect, If(DockPane.ActiveContent.DockHandler.CloseButton, SystemColors.ControlText, SystemColors.GrayText))
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left AndAlso _closeRect.Contains(e.Location) AndAlso DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButton Then
                DockPane.CloseActiveContent()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The caption of a tool window pane: its text on the active or inactive caption gradient, a
    ''' close button, and a pin button that moves the pane into or out of an auto-hide strip.
    ''' </summary>
    Friend Class ThemeCaption
        Inherits DockPaneCaptionBase

        Private _closeRect, _pinRect As Rectangle

        Public Sub New(pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Private ReadOnly Property TextFont As Font
            Get
                Return If(DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.TextFont, Font)
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            Return TextFont.Height + 6
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Private ReadOnly Property PinTarget As DockState
            Get
                Return DockHelper.ToggleAutoHideState(DockPane.DockState)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim tw As DockPaneStripToolWindowGradient = DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient
            Dim grad As TabGradient = If(DockPane.IsActivated, tw.ActiveCaptionGradient, tw.InactiveCaptionGradient)
            Fill(g, ClientRectangle, grad)
            ' The stub lays out only the close and pin buttons from the right edge; the library's
            ' VS2005 caption also has an options button, shown when the content has a tab page
            ' context menu.
            Dim x As Integer = Width - 2
            _closeRect = Rectangle.Empty : _pinRect = Rectangle.Empty
            Dim content As IDockContent = DockPane.ActiveContent
            If content IsNot Nothing AndAlso content.DockHandler.CloseButtonVisible Then
                x -= 16
                _closeRect = New Rectangle(x, (Height - 14) \ 2, 14, 14)
                DrawClose(g, _closeRect, If(content.DockHandler.CloseButton, grad.TextColor, SystemColors.GrayText))
            End If
            If Not DockPane.IsFloat AndAlso PinTarget <> DockPane.DockState AndAlso DockPane.IsDockStateValid(PinTarget) Then
                x -= 16
                _pinRect = New Rectangle(x, (Height - 14) \ 2, 14, 14)
                Using p As New Pen(grad.TextColor)
                    If DockPane.IsAutoHide Then
                        g.DrawRectangle(p, _pinRect.X + 2, _pinRect.Y + 4, 8, 5)
                        g.DrawLine(p, _pinRect.X + 10, _pinRect.Y + 6, _pinRect.Right - 1, _pinRect.Y + 6)
                    Else
                        g.DrawRectangle(p, _pinRect.X + 4, _pinRect.Y + 1, 5, 8)
                        g.DrawLine(p, _pinRect.X + 6, _pinRect.Y + 9, _pinRect.X + 6, _pinRect.Bottom - 1)
                    End If
                End Using
            End If
            TextRenderer.DrawText(g, DockPane.CaptionText, TextFont, New Rectangle(4, 0, x - 6, Height), grad.TextColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' A press on a button must not start dragging the pane.
            If _closeRect.Contains(e.Location) OrElse _pinRect.Contains(e.Location) Then Return
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Left Then Return
            If _closeRect.Contains(e.Location) AndAlso DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButton Then
                DockPane.CloseActiveContent()
            ElseIf _pinRect.Contains(e.Location) Then
                DockPane.SetDockState(PinTarget)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The strips along the edges of the panel that hold the tabs of auto-hidden windows; the
    ''' tabs on the left and right run downwards.
    ''' </summary>
    Friend Class ThemeAutoHideStrip
        Inherits AutoHideStripBase

        Private Shared ReadOnly States() As DockState = {DockState.DockTopAutoHide, DockState.DockBottomAutoHide, DockState.DockLeftAutoHide, DockState.DockRightAutoHide}
        Private _host As Control

        Public Sub New(panel As DockPanel)
            MyBase.New(panel)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Private ReadOnly Property Skin As AutoHideStripSkin
            Get
                Return DockPanel.Theme.Skin.AutoHideStripSkin
            End Get
        End Property

        Private ReadOnly Property TextFont As Font
            Get
                Return If(Skin.TextFont, Font)
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            Return TextFont.Height + 8
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        ''' <summary>
        ''' The strip covers the whole panel and shows only its edges through its Region. Where a
        ''' Region does not clip sibling windows (Mono), the strip kept behind every other window
        ''' of the panel still shows only its edges, which no other window covers.
        ''' </summary>
        Private Sub KeepBehind()
            If Not IsDisposed AndAlso Parent IsNot Nothing AndAlso Parent.Controls.GetChildIndex(Me) <> Parent.Controls.Count - 1 Then SendToBack()
        End Sub

        Private Sub Host_ControlAdded(sender As Object, e As ControlEventArgs)
            KeepBehind()
        End Sub

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If _host IsNot Nothing Then RemoveHandler _host.ControlAdded, AddressOf Host_ControlAdded
            _host = Parent
            If _host IsNot Nothing Then AddHandler _host.ControlAdded, AddressOf Host_ControlAdded
            KeepBehind()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _host IsNot Nothing Then RemoveHandler _host.ControlAdded, AddressOf Host_ControlAdded
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Every tab with its rectangle and whether its strip is vertical.
        ''' </summary>
        Private Function TabRects() As List(Of Tuple(Of Tab, Rectangle, Boolean))
            Dim list As New List(Of Tuple(Of Tab, Rectangle, Boolean))
            For Each state As DockState In States
                Dim strip As Rectangle = GetTabStripRectangle(state)
                Dim vertical As Boolean = state = DockState.DockLeftAutoHide OrElse state = DockState.DockRightAutoHide
                Dim pos As Integer = 0
                For Each p As Pane In GetPanes(state)
                    For i As Integer = 0 To p.AutoHideTabs.Count - 1
                        Dim t As Tab = p.AutoHideTabs(i)
                        ' Auto-hide tabs here hold only their text, sized by its width plus 16
                        ' pixels; the library's VS2005 auto-hide strip also draws the content's
                        ' icon in each tab.
                        Dim len As Integer = TextRenderer.MeasureText(t.Content.DockHandler.TabText, TextFont).Width + 16
                        list.Add(Tuple.Create(t, If(vertical, New Rectangle(strip.X, strip.Y + pos, strip.Width, len), New Rectangle(strip.X + pos, strip.Y, len, strip.Height)), vertical))
                        pos += len
                    Next
                    pos += 8
                Next
            Next
            Return list
        End Function

        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            For Each t As Tuple(Of Tab, Rectangle, Boolean) In TabRects()
                If t.Item1 Is tab Then Return t.Item2
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Function HitTest(pt As Point) As IDockContent
            For Each t As Tuple(Of Tab, Rectangle, Boolean) In TabRects()
                If t.Item2.Contains(pt) Then Return t.Item1.Content
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Fill(g, ClientRectangle, Skin.DockStripGradient)
            Using b As New SolidBrush(TextColor(Skin.TabGradient)), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                For Each t As Tuple(Of Tab, Rectangle, Boolean) In TabRects()
                    Dim r As Rectangle = t.Item2
                    Fill(g, r, Skin.TabGradient)
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                    If t.Item3 Then
                        Dim state As GraphicsState = g.Save()
                        g.TranslateTransform(r.Right, r.Y)
                        g.RotateTransform(90)
                        g.DrawString(t.Item1.Content.DockHandler.TabText, TextFont, b, New RectangleF(0, 0, r.Height, r.Width), sf)
                        g.Restore(state)
                    Else
                        TextRenderer.DrawText(g, t.Item1.Content.DockHandler.TabText, TextFont, r, TextColor(Skin.TabGradient), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
                    End If
                Next
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The splitter at the inner edge of a dock window or an auto-hide window; dragging it resizes
    ''' the window. Its width is the theme's SplitterSize (AutoHideSplitterSize for auto-hide).
    ''' </summary>
    Friend Class ThemeWindowSplitter
        Inherits SplitterBase

        Private ReadOnly _host As ISplitterHost

        Public Sub New(host As ISplitterHost)
            _host = host
        End Sub

        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                Dim m As Measures = _host.DockPanel.Theme.Measures
                Return If(_host.IsDockWindow, m.SplitterSize, m.AutoHideSplitterSize)
            End Get
        End Property

        Protected Overrides Sub StartDrag()
            Dim source As ISplitterDragSource = TryCast(_host, ISplitterDragSource)
            If source IsNot Nothing AndAlso Parent IsNot Nothing Then _host.DockPanel.BeginDrag(source, Parent.RectangleToScreen(Bounds))
        End Sub
    End Class

    ''' <summary>
    ''' The window an auto-hidden pane slides out in: the pane fills it, the splitter sits on the
    ''' side that faces the middle of the panel.
    ''' </summary>
    Friend Class ThemeAutoHideWindow
        Inherits DockPanel.AutoHideWindowControl

        Public Sub New(panel As DockPanel)
            MyBase.New(panel)
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Select Case DockState
                Case DockState.DockLeftAutoHide : m_splitter.Dock = DockStyle.Right
                Case DockState.DockRightAutoHide : m_splitter.Dock = DockStyle.Left
                Case DockState.DockTopAutoHide : m_splitter.Dock = DockStyle.Bottom
                Case DockState.DockBottomAutoHide : m_splitter.Dock = DockStyle.Top
            End Select
            MyBase.OnLayout(e)
            If ActivePane IsNot Nothing Then ActivePane.Bounds = DisplayingRectangle
        End Sub
    End Class

    Friend Class ThemeDockWindow
        Inherits DockWindow

        Public Sub New(panel As DockPanel, state As DockState)
            MyBase.New(panel, state)
        End Sub
    End Class

    ''' <summary>
    ''' While a window is dragged: a frame where it would land, on a pane, the panel or floating.
    ''' </summary>
    Friend Class ThemeOutline
        Inherits DockOutlineBase

        ''' <summary>
        ''' The outline is a 3-pixel highlight frame, shaped by the Region set in OnShow, with its
        ''' inside left open; the library's VS2005 outline shows a half-transparent form filling the
        ''' whole target area.
        ''' </summary>
        Private ReadOnly _frame As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .TopMost = True, .BackColor = SystemColors.Highlight}

        Private Shared Function Part(r As Rectangle, d As DockStyle, share As Double) As Rectangle
            Select Case d
                Case DockStyle.Left : Return New Rectangle(r.X, r.Y, CInt(r.Width * share), r.Height)
                Case DockStyle.Right : Return New Rectangle(r.Right - CInt(r.Width * share), r.Y, CInt(r.Width * share), r.Height)
                Case DockStyle.Top : Return New Rectangle(r.X, r.Y, r.Width, CInt(r.Height * share))
                Case DockStyle.Bottom : Return New Rectangle(r.X, r.Bottom - CInt(r.Height * share), r.Width, CInt(r.Height * share))
                Case Else : Return r
            End Select
        End Function

        Protected Overrides Sub OnShow()
            If _frame.IsDisposed Then Return
            Dim r As Rectangle
            If TypeOf DockTo Is DockPane Then
                Dim p As DockPane = DirectCast(DockTo, DockPane)
                r = Part(p.RectangleToScreen(p.ClientRectangle), Dock, 0.5)
            ElseIf TypeOf DockTo Is DockPanel Then
                Dim p As DockPanel = DirectCast(DockTo, DockPanel)
                ' Docking to the panel always outlines a fixed quarter of it, whatever the panel's
                ' dock portion settings are, which the library uses to size this outline.
                r = Part(p.RectangleToScreen(p.ClientRectangle), Dock, 0.25)
            Else
                r = FloatWindowBounds
            End If
            If r.Width < 8 OrElse r.Height < 8 Then
                _frame.Hide()
                Return
            End If
            _frame.Bounds = r
            Dim reg As New Region(New Rectangle(0, 0, r.Width, r.Height))
            reg.Exclude(New Rectangle(3, 3, r.Width - 6, r.Height - 6))
            _frame.Region = reg
            If Not _frame.Visible Then _frame.Show()
        End Sub

        Protected Overrides Sub OnClose()
            _frame.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' The cross over the pane under the mouse: five squares for docking to its top, left, middle,
    ''' right or bottom.
    ''' </summary>
    Friend Class ThemePaneIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator

        Private Const S As Integer = 24
        Private Shared ReadOnly Sides() As DockStyle = {DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right, DockStyle.Fill}
        Private _status As DockStyle = DockStyle.None
        Private ReadOnly _path As New GraphicsPath

        Public Sub New()
            Size = New Size(3 * S, 3 * S)
            For Each d As DockStyle In Sides
                _path.AddRectangle(Cell(d))
            Next
            _path.FillMode = FillMode.Winding
            Region = New Region(_path)
        End Sub

        Private Shared Function Cell(d As DockStyle) As Rectangle
            Select Case d
                Case DockStyle.Top : Return New Rectangle(S, 0, S, S)
                Case DockStyle.Bottom : Return New Rectangle(S, 2 * S, S, S)
                Case DockStyle.Left : Return New Rectangle(0, S, S, S)
                Case DockStyle.Right : Return New Rectangle(2 * S, S, S, S)
                Case Else : Return New Rectangle(S, S, S, S)
            End Select
        End Function

        Public Function HitTest(pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            If Not Visible Then Return DockStyle.None
            Dim c As Point = PointToClient(pt)
            For Each d As DockStyle In Sides
                If Cell(d).Contains(c) Then Return d
            Next
            Return DockStyle.None
        End Function

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(value As DockStyle)
                _status = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The squares and arrows are drawn with system colours; the library's VS2005 pane
        ''' indicator shows bitmaps, with a highlighted image for the side under the mouse.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            For Each d As DockStyle In Sides
                Dim r As Rectangle = Cell(d)
                e.Graphics.FillRectangle(If(d = _status, SystemBrushes.Highlight, SystemBrushes.Window), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                DrawArrow(e.Graphics, r, d, If(d = _status, SystemBrushes.HighlightText, SystemBrushes.Highlight))
            Next
        End Sub

        Private Property IndicatorLocation As Point Implements DockPanel.IPaneIndicator.Location
            Get
                Return Location
            End Get
            Set(value As Point)
                Location = value
            End Set
        End Property

        Private Property IndicatorVisible As Boolean Implements DockPanel.IPaneIndicator.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property IndicatorLeft As Integer Implements DockPanel.IPaneIndicator.Left
            Get
                Return Left
            End Get
        End Property

        Private ReadOnly Property IndicatorTop As Integer Implements DockPanel.IPaneIndicator.Top
            Get
                Return Top
            End Get
        End Property

        Private ReadOnly Property IndicatorRight As Integer Implements DockPanel.IPaneIndicator.Right
            Get
                Return Right
            End Get
        End Property

        Private ReadOnly Property IndicatorBottom As Integer Implements DockPanel.IPaneIndicator.Bottom
            Get
                Return Bottom
            End Get
        End Property

        Private ReadOnly Property IndicatorClientRectangle As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
            Get
                Return ClientRectangle
            End Get
        End Property

        Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPaneIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPaneIndicator.Height
            Get
                Return Height
            End Get
        End Property

        Private ReadOnly Property DisplayingGraphicsPath As GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
            Get
                Return _path
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One square at an edge of the panel for docking to that edge of the whole panel.
    ''' </summary>
    Friend Class ThemePanelIndicator
        Inherits Control
        Implements DockPanel.IPanelIndicator

        Private ReadOnly _side As DockStyle
        Private _status As DockStyle = DockStyle.None

        Public Sub New(side As DockStyle)
            _side = side
            Size = New Size(24, 24)
        End Sub

        Public Function HitTest(pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            Return If(Visible AndAlso ClientRectangle.Contains(PointToClient(pt)), _side, DockStyle.None)
        End Function

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(value As DockStyle)
                _status = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim on_ As Boolean = _status = _side
            e.Graphics.FillRectangle(If(on_, SystemBrushes.Highlight, SystemBrushes.Window), ClientRectangle)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            DrawArrow(e.Graphics, ClientRectangle, _side, If(on_, SystemBrushes.HighlightText, SystemBrushes.Highlight))
        End Sub

        Private Property IndicatorLocation As Point Implements DockPanel.IPanelIndicator.Location
            Get
                Return Location
            End Get
            Set(value As Point)
                Location = value
            End Set
        End Property

        Private Property IndicatorVisible As Boolean Implements DockPanel.IPanelIndicator.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property IndicatorBounds As Rectangle Implements DockPanel.IPanelIndicator.Bounds
            Get
                Return Bounds
            End Get
        End Property

        Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPanelIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPanelIndicator.Height
            Get
                Return Height
            End Get
        End Property
    End Class

End Namespace
