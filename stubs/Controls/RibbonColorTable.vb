' Stand-in for the Ribbon's renderer colour tables (namespace System.Windows.Forms): the colour
' names the programs set, each a plain read/write colour, and the ready-made tables the programs
' pick by name. Ribbon.vb paints with them.
Namespace System.Windows.Forms

    Public Class RibbonProfesionalRendererColorTable
        Public Property RibbonBackground As Color
        Public Property Text As Color
        Public Property OrbButtonText As Color
        Public Property TabBorder As Color
        Public Property TabSelectedBorder As Color
        Public Property TabNorth As Color
        Public Property TabSouth As Color
        Public Property TabGlow As Color
        Public Property TabText As Color
        Public Property TabActiveText As Color
        Public Property TabContentNorth As Color
        Public Property TabContentSouth As Color
        Public Property PanelText As Color
        Public Property PanelTextBackground As Color
        Public Property PanelTextBackgroundSelected As Color
        Public Property PanelBackgroundSelected As Color
        Public Property PanelOverflowBackground As Color
        Public Property PanelOverflowBackgroundPressed As Color
        Public Property PanelOverflowBackgroundSelectedNorth As Color
        Public Property PanelOverflowBackgroundSelectedSouth As Color
        Public Property ButtonSelectedBgOut As Color
        Public Property ButtonSelectedBgCenter As Color
        Public Property ButtonSelectedBorderOut As Color
        Public Property ButtonSelectedBorderIn As Color
        Public Property ButtonSelectedGlossyNorth As Color
        Public Property ButtonSelectedGlossySouth As Color
        Public Property ButtonPressedBgOut As Color
        Public Property ButtonPressedBgCenter As Color
        Public Property ButtonPressedBorderOut As Color
        Public Property ButtonPressedBorderIn As Color
        Public Property ButtonPressedGlossyNorth As Color
        Public Property ButtonPressedGlossySouth As Color
        Public Property ButtonCheckedBgOut As Color
        Public Property ButtonCheckedBgCenter As Color
        Public Property ButtonCheckedBorderOut As Color
        Public Property ButtonCheckedBorderIn As Color
        Public Property ButtonCheckedGlossyNorth As Color
        Public Property ButtonCheckedGlossySouth As Color
        Public Property ButtonCheckedSelectedBgOut As Color
        Public Property ButtonCheckedSelectedBgCenter As Color
        Public Property ButtonCheckedSelectedBorderOut As Color
        Public Property ButtonCheckedSelectedBorderIn As Color
        Public Property ButtonCheckedSelectedGlossyNorth As Color
        Public Property ButtonCheckedSelectedGlossySouth As Color
        Public Property DropDownBg As Color
        Public Property DropDownImageBg As Color
        Public Property DropDownImageSeparator As Color
        Public Property DropDownBorder As Color
        Public Property DropDownGripNorth As Color
        Public Property DropDownGripSouth As Color
        Public Property DropDownGripDark As Color
        Public Property DropDownGripLight As Color
        Public Property SeparatorDark As Color
        Public Property SeparatorLight As Color
        Public Property QATSeparatorDark As Color
        Public Property QATSeparatorLight As Color
        Public Property TextBoxUnselectedBg As Color
        Public Property TextBoxBorder As Color
        Public Property ToolTipText As Color
        Public Property ToolStripItemText As Color
        Public Property ToolStripItemTextSelected As Color
        Public Property ToolStripItemTextPressed As Color
        Public Property RibbonBackground_2013 As Color
        Public Property RibbonItemText_2013 As Color
        Public Property TabNormalBackground_2013 As Color
        Public Property TabActiveBackbround_2013 As Color
        Public Property TabCompleteBackground_2013 As Color
        Public Property TabBorder_2013 As Color
        Public Property TabActiveBorder_2013 As Color
        Public Property TabCompleteBorder_2013 As Color
        Public Property TabText_2013 As Color
        Public Property TabTextSelected_2013 As Color
        Public Property PanelBorder_2013 As Color
        Public Property PanelText_2013 As Color
        Public Property ButtonSelected_2013 As Color
        Public Property ButtonPressed_2013 As Color
        Public Property ButtonChecked_2013 As Color
        Public Property OrbButton_2013 As Color
        Public Property OrbButtonSelected_2013 As Color
        Public Property OrbButtonPressed_2013 As Color
        Public Property OrbButtonText_2013 As Color
        Public Property ToolStripItemText_2013 As Color
        Public Property ToolStripItemTextSelected_2013 As Color
        Public Property ToolStripItemTextPressed_2013 As Color
        Public Property ToolTipText_2013 As Color

        ''' <summary>
        ''' The blue table.
        ''' </summary>
        Public Sub New()
            SetScheme(Color.FromArgb(191, 219, 255), Color.FromArgb(194, 217, 240), Color.FromArgb(219, 231, 247), Color.FromArgb(21, 66, 139), Color.FromArgb(255, 214, 78))
        End Sub

        ''' <summary>
        ''' Fills every colour from five: the ribbon background, the panel captions, the tab
        ''' content, the text and the highlight of a button under the mouse.
        ''' </summary>
        Protected Sub SetScheme(back As Color, caption As Color, content As Color, txt As Color, hot As Color)
            ' Every colour here is derived through ControlPaint from the five arguments or is
            ' fixed white, so two tables with the same five arguments look the same throughout;
            ' this differs from the Ribbon library, whose tables give each colour its own fixed
            ' value.
            RibbonBackground = back : RibbonBackground_2013 = back : TabNormalBackground_2013 = back
            TabContentNorth = ControlPaint.LightLight(content) : TabContentSouth = content
            TabNorth = TabContentNorth : TabSouth = TabContentNorth : TabGlow = TabContentNorth
            TabActiveBackbround_2013 = content : TabCompleteBackground_2013 = content
            TabBorder = ControlPaint.Dark(back) : TabSelectedBorder = TabBorder : TabBorder_2013 = TabBorder
            TabActiveBorder_2013 = TabBorder : TabCompleteBorder_2013 = TabBorder : PanelBorder_2013 = TabBorder
            PanelTextBackground = caption : PanelTextBackgroundSelected = ControlPaint.Light(caption)
            PanelBackgroundSelected = ControlPaint.Light(content)
            PanelOverflowBackground = caption : PanelOverflowBackgroundPressed = ControlPaint.Dark(hot)
            PanelOverflowBackgroundSelectedNorth = ControlPaint.LightLight(hot) : PanelOverflowBackgroundSelectedSouth = hot
            ButtonSelectedBgOut = ControlPaint.LightLight(hot) : ButtonSelectedBgCenter = hot
            ButtonSelectedBorderOut = ControlPaint.Dark(hot) : ButtonSelectedBorderIn = ControlPaint.LightLight(hot)
            ButtonSelectedGlossyNorth = ButtonSelectedBgOut : ButtonSelectedGlossySouth = hot
            ButtonPressedBgOut = hot : ButtonPressedBgCenter = ControlPaint.Dark(hot, 0.1!)
            ButtonPressedBorderOut = ControlPaint.Dark(hot) : ButtonPressedBorderIn = hot
            ButtonPressedGlossyNorth = hot : ButtonPressedGlossySouth = ButtonPressedBgCenter
            ButtonCheckedBgOut = hot : ButtonCheckedBgCenter = hot : ButtonCheckedBorderOut = ControlPaint.Dark(hot)
            ButtonCheckedBorderIn = hot : ButtonCheckedGlossyNorth = hot : ButtonCheckedGlossySouth = hot
            ButtonCheckedSelectedBgOut = hot : ButtonCheckedSelectedBgCenter = hot : ButtonCheckedSelectedBorderOut = ControlPaint.Dark(hot)
            ButtonCheckedSelectedBorderIn = hot : ButtonCheckedSelectedGlossyNorth = hot : ButtonCheckedSelectedGlossySouth = hot
            ButtonSelected_2013 = ButtonSelectedBgOut : ButtonPressed_2013 = hot : ButtonChecked_2013 = hot
            OrbButton_2013 = caption : OrbButtonSelected_2013 = hot : OrbButtonPressed_2013 = ControlPaint.Dark(hot)
            DropDownBg = Color.White : DropDownImageBg = content : DropDownImageSeparator = TabBorder : DropDownBorder = TabBorder
            DropDownGripNorth = content : DropDownGripSouth = caption : DropDownGripDark = TabBorder : DropDownGripLight = Color.White
            SeparatorDark = ControlPaint.Dark(content) : SeparatorLight = ControlPaint.LightLight(content)
            QATSeparatorDark = SeparatorDark : QATSeparatorLight = SeparatorLight
            TextBoxUnselectedBg = Color.White : TextBoxBorder = TabBorder
            Text = txt : OrbButtonText = txt : TabText = txt : TabActiveText = txt : PanelText = txt : ToolTipText = txt
            ToolStripItemText = txt : ToolStripItemTextSelected = txt : ToolStripItemTextPressed = txt
            RibbonItemText_2013 = txt : TabText_2013 = txt : TabTextSelected_2013 = txt : PanelText_2013 = txt : OrbButtonText_2013 = txt
            ToolStripItemText_2013 = txt : ToolStripItemTextSelected_2013 = txt : ToolStripItemTextPressed_2013 = txt : ToolTipText_2013 = txt
        End Sub
    End Class

    Public Class RibbonProfesionalRendererColorTableBlue
        Inherits RibbonProfesionalRendererColorTable
    End Class

    Public Class RibbonProfesionalRendererColorTableBlack
        Inherits RibbonProfesionalRendererColorTable
        Public Sub New()
            SetScheme(Color.FromArgb(110, 110, 110), Color.FromArgb(160, 160, 160), Color.FromArgb(210, 210, 210), Color.Black, Color.FromArgb(255, 214, 78))
        End Sub
    End Class

    Public Class RibbonProfesionalRendererColorTableGreen
        Inherits RibbonProfesionalRendererColorTable
        Public Sub New()
            SetScheme(Color.FromArgb(180, 212, 170), Color.FromArgb(150, 190, 140), Color.FromArgb(215, 235, 205), Color.FromArgb(30, 80, 30), Color.FromArgb(255, 214, 78))
        End Sub
    End Class

    Public Class RibbonProfesionalRendererColorTableHalloween
        Inherits RibbonProfesionalRendererColorTable
        Public Sub New()
            SetScheme(Color.FromArgb(255, 150, 40), Color.FromArgb(230, 120, 20), Color.FromArgb(255, 200, 130), Color.Black, Color.FromArgb(255, 230, 90))
        End Sub
    End Class

    Public Class RibbonProfesionalRendererColorTableJellyBelly
        Inherits RibbonProfesionalRendererColorTable
        Public Sub New()
            SetScheme(Color.FromArgb(255, 200, 230), Color.FromArgb(140, 220, 120), Color.FromArgb(250, 230, 245), Color.FromArgb(120, 30, 90), Color.FromArgb(255, 240, 120))
        End Sub
    End Class

    Public Class RibbonProfesionalRendererColorTablePurple
        Inherits RibbonProfesionalRendererColorTable
        Public Sub New()
            SetScheme(Color.FromArgb(200, 180, 230), Color.FromArgb(170, 140, 210), Color.FromArgb(230, 220, 245), Color.FromArgb(70, 30, 110), Color.FromArgb(255, 214, 78))
        End Sub
    End Class

End Namespace
