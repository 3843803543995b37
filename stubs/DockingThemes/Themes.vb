' Stand-in for DockPanelSuite's VS2005Theme and VS2003Theme (their packages are not served): the
' themes give a DockPanel every part DockPanelSuite 3.1.1 asks a theme for. The parts themselves,
' drawn in the colours of the theme's Skin, are in Parts.vb.
Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>
    ''' Gradient tabs and captions in the colours of Skin, which a subclass may replace.
    ''' </summary>
    Public Class VS2005Theme
        Inherits ThemeBase

        Public Sub New()
            Skin = New DockPanelSkin()
            Dim f As New PartFactory
            With Extender
                .DockPaneCaptionFactory = f
                .DockPaneStripFactory = f
                .AutoHideStripFactory = f
                .AutoHideWindowFactory = f
                .DockPaneSplitterControlFactory = f
                .WindowSplitterControlFactory = f
                .DockWindowFactory = f
                .DockIndicatorFactory = f
                .DockOutlineFactory = f
                .PaneIndicatorFactory = f
                .PanelIndicatorFactory = f
            End With
        End Sub
    End Class

    ''' <summary>
    ''' The same theme with the flat tabs of the 2003 look.
    ''' </summary>
    Public Class VS2003Theme
        Inherits VS2005Theme

        Public Sub New()
            ' Only the tab strip differs from the 2005 look here; captions, auto-hide strips and
            ' indicators stay those of VS2005Theme, while the library's VS2003 theme brings its
            ' own caption and auto-hide strip as well.
            Extender.DockPaneStripFactory = New VS2003DockPaneStripFactory()
        End Sub

        Public Class VS2003DockPaneStripFactory
            Implements DockPanelExtender.IDockPaneStripFactory
            Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
                Return New ThemePaneStrip(pane, True)
            End Function
        End Class
    End Class

    Friend Class PartFactory
        Implements DockPanelExtender.IDockPaneCaptionFactory, DockPanelExtender.IDockPaneStripFactory,
            DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IAutoHideWindowFactory,
            DockPanelExtender.IDockPaneSplitterControlFactory, DockPanelExtender.IWindowSplitterControlFactory,
            DockPanelExtender.IDockWindowFactory, DockPanelExtender.IDockIndicatorFactory,
            DockPanelExtender.IDockOutlineFactory, DockPanelExtender.IPaneIndicatorFactory,
            DockPanelExtender.IPanelIndicatorFactory

        Public Function CreateDockPaneCaption(pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New ThemeCaption(pane)
        End Function

        Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New ThemePaneStrip(pane, False)
        End Function

        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New ThemeAutoHideStrip(panel)
        End Function

        Public Function CreateAutoHideWindow(panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New ThemeAutoHideWindow(panel)
        End Function

        Public Function CreatePaneSplitter(pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(pane)
        End Function

        Public Function CreateWindowSplitter(host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New ThemeWindowSplitter(host)
        End Function

        Public Function CreateDockWindow(panel As DockPanel, state As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New ThemeDockWindow(panel, state)
        End Function

        Public Function CreateDockIndicator(handler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(handler)
        End Function

        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New ThemeOutline()
        End Function

        Public Function CreatePaneIndicator(theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New ThemePaneIndicator()
        End Function

        Public Function CreatePanelIndicator(style As DockStyle, theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New ThemePanelIndicator(style)
        End Function
    End Class

End Namespace
