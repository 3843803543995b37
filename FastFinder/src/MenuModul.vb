' Builds one application menu that exists twice, as a ribbon and as a classic MenuStrip, and keeps
' both in step for text, images, shortcuts, click handlers, enabled state and visibility. Menue
' owns both controls: AddTab returns a MenueTab, its AddPanel returns a MenuePanel, and that
' panel's AddButton or AddSplitButton returns a MenueItem, each wrapping one ribbon element and
' one ToolStripMenuItem. setSkin builds a palette from one base color through BaseColors and fills
' a MyColorTable, either from a style preset or from a color file. It then passes that table to
' the global tool strip renderer, the ribbon theme and a docking theme that callers read back
' through DockingTheme.
Imports WeifenLuo.WinFormsUI.Docking
Imports FastFinderCommons.Configuration

Public Module MenuModul
    ''' <summary>
    ''' Owns the ribbon and the menu strip for one form and holds the skin state that setSkin
    ''' builds: the palette, the color table and the docking theme.
    ''' </summary>
    Public Class Menue
        ''' <summary>
        ''' Created by the field initializer, which runs before the constructor body, so the
        ''' constructor can already read this ribbon's fonts to size it.
        ''' </summary>
        Private _Ribbon As New Ribbon
        Private MainMenu As MenuStrip
        ''' <summary>
        ''' Stays Nothing until setSkin runs; the three preset table builders and getRibbonColors
        ''' read it, so they may only be called after setSkin has assigned it.
        ''' </summary>
        Private BaseColors As BaseColors
        ''' <summary>
        ''' Nothing until setSkin has run at least once; each setSkin call replaces it with a new
        ''' theme built from the current color table.
        ''' </summary>
        Private _myDockingTheme As ThemeBase
        ''' <summary>
        ''' Holds the table that setSkin last installed in the global tool strip renderer, whether
        ''' it came from a preset or from the color file.
        ''' </summary>
        Private _ColorTable As MyColorTable
        ''' <summary>
        ''' Adds both the ribbon and a new MenuStrip to the given control collection, so both are
        ''' visible at first. The caller then chooses one with HideRibbon or ShowRibbon.
        ''' </summary>
        Public Sub New(ByVal Controls As Control.ControlCollection, ByRef MainMenuStrip As MenuStrip)
            Dim f1 As Font = _Ribbon.Font
            Dim f2 As Font = _Ribbon.RibbonTabFont
            ' Leaves room for three rows of ribbon text plus the tab row on top of a fixed 61
            ' pixels; with a ribbon font 15 pixels high and a tab font 16 pixels high this gives
            ' 61 + 45 + 16 = 122.
            _Ribbon.Height = 61 + 3 * f1.Height + f2.Height
            ' Without the caption bar and the orb, the ribbon shows only its tabs and panels,
            ' which matches what the MenuStrip mirror can show.
            _Ribbon.CaptionBarVisible = False
            _Ribbon.OrbVisible = False
            Controls.Add(_Ribbon)
            MainMenu = New MenuStrip
            Controls.Add(MainMenu)
            ' MainMenuStrip is ByRef, so the caller's variable (typically the form's
            ' MainMenuStrip) is set to the new strip and the form treats it as its main menu.
            MainMenuStrip = MainMenu
        End Sub
        ''' <summary>
        ''' Gives callers the ribbon control itself so they can place or configure it beyond what
        ''' Menue wraps.
        ''' </summary>
        Public ReadOnly Property Ribbon As Ribbon
            Get
                Return _Ribbon
            End Get
        End Property
        ''' <summary>
        ''' Creates the tab once and registers its two halves, the ribbon tab in the ribbon's Tabs
        ''' and the top-level menu item in the MenuStrip, so the two menus get tabs in the same
        ''' order.
        ''' </summary>
        Public Function AddTab(txt As String) As MenueTab
            Dim MTab As MenueTab = New MenueTab(txt)
            _Ribbon.Tabs.Add(MTab.RibbonTab)
            MainMenu.Items.Add(MTab.MenuTab)
            Return MTab
        End Function
        ''' <summary>
        ''' Switches to classic-menu mode; the ribbon is hidden but keeps all its tabs and items, so
        ''' ShowRibbon can bring it back without rebuilding.
        ''' </summary>
        Public Sub HideRibbon()
            _Ribbon.Visible = False
            MainMenu.Visible = True
        End Sub
        ''' <summary>
        ''' Switches back to ribbon mode and always selects the first tab, so at least one tab must
        ''' have been added with AddTab first, or Tabs(0) throws.
        ''' </summary>
        Public Sub ShowRibbon()
            MainMenu.Visible = False
            _Ribbon.Visible = True
            _Ribbon.ActiveTab = _Ribbon.Tabs(0)
        End Sub
        ''' <summary>
        ''' Returns Nothing before the first setSkin call; callers apply it to their docking panel
        ''' after skinning.
        ''' </summary>
        Friend ReadOnly Property DockingTheme As ThemeBase
            Get
                Return _myDockingTheme
            End Get
        End Property
        ''' <summary>
        ''' Gives friends in the assembly read access to the active table, for example to color
        ''' other controls the same way as the menus.
        ''' </summary>
        Friend ReadOnly Property ColorTable As MyColorTable
            Get
                Return _ColorTable
            End Get
        End Property
        ''' <summary>
        ''' Applies a complete skin in a fixed order: map the style number, build the palette, build
        ''' the color table, then feed that table to the tool strip renderer, the ribbon theme and a
        ''' new docking theme. Each call rebuilds everything from scratch.
        ''' </summary>
        Friend Sub setSkin(style As Integer, useColorTable As Boolean, color As System.Drawing.Color)
            Dim rstyle As RibbonOrbStyle
            ' Only 0, 1 and 2 are mapped; any other number leaves rstyle at the enum's default
            ' value and the rest of the method uses that.
            Select Case style
                Case 0
                    rstyle = RibbonOrbStyle.Office_2007
                Case 1
                    rstyle = RibbonOrbStyle.Office_2010
                Case 2
                    rstyle = RibbonOrbStyle.Office_2013
            End Select
            ' Must come before setToolStripColorTable and getRibbonColors, which both read
            ' BaseColors. The text color is always SystemColors.ControlText, so only the
            ' background color comes from the caller.
            BaseColors = New BaseColors(color, SystemColors.ControlText)
            _ColorTable = setToolStripColorTable(rstyle, useColorTable)
            ' ToolStripManager.Renderer is process-wide, so every tool strip that uses the
            ' manager's renderer picks up this table, not only the MenuStrip made here.
            ToolStripManager.Renderer = New MyToolStripRenderer(_ColorTable)
            _Ribbon.Theme.Style = rstyle
            ' The ribbon gets its own renderer table, derived from the same tool strip table so
            ' that ribbon and menus share colors.
            _Ribbon.Theme.RendererColorTable = getRibbonColors(_ColorTable)
            ' Office 2013 gets the 2013 docking theme; Office 2007, Office 2010 and any unmapped
            ' style fall through to the 2010 theme. Both are built from the same table.
            If rstyle = RibbonOrbStyle.Office_2013 Then
                _myDockingTheme = New DockingAbOffice_2013(getDockingColors(_ColorTable))
            Else
                _myDockingTheme = New DockingBisOffice_2010(getDockingColors(_ColorTable))
            End If
        End Sub
        ''' <summary>
        ''' Returns the file-based table when useColorTable is True and loading works. Otherwise it
        ''' returns the preset for the style. If the style matches no Case, the result is Nothing.
        ''' </summary>
        Private Function setToolStripColorTable(style As RibbonOrbStyle, useColorTable As Boolean) As MyColorTable
            Dim ct As MyColorTable = Nothing
            If useColorTable Then
                ' Any exception while loading (missing file, no matching property, an out-of-range
                ' color value) is swallowed here, so control falls through to the preset instead
                ' of failing setSkin.
                Try
                    ct = myColorTableFromFile()
                    Return ct
                Catch ex As Exception

                End Try
            End If
            Select Case style
                Case RibbonOrbStyle.Office_2007
                    ct = myColorTable2007()
                Case RibbonOrbStyle.Office_2010
                    ct = myColorTable2010()
                Case RibbonOrbStyle.Office_2013
                    ct = myColorTable2013()
            End Select
            Return ct
        End Function
        ''' <summary>
        ''' Builds the Office 2007 preset. Button selected and pressed states use shades of the
        ''' inverted color, while the remaining surfaces use shades of the base color. Several
        ''' checked, revealed, panel and rafting entries get fixed named colors that do not follow
        ''' the base color.
        ''' </summary>
        Private Function myColorTable2007() As MyColorTable
            Dim ctbl As New MyColorTable
            With ctbl.tbl
                ' Selected and pressed buttons use the inverted palette so they stand out from the
                ' base-colored surfaces; for a base of (167,187,227) the inverted color is
                ' (215,195,155).
                .Item(MyColorTable.tblkey.ButtonSelectedHighlight) = BaseColors.InvertedColorLight
                .Item(MyColorTable.tblkey.ButtonSelectedHighlightBorder) = BaseColors.InvertedColorDarkDark
                ' In this preset the selected and pressed button borders come from the base
                ' palette, while the 2010 and 2013 presets take them from the inverted palette.
                .Item(MyColorTable.tblkey.ButtonSelectedBorder) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientBegin) = BaseColors.InvertedColorLight
                .Item(MyColorTable.tblkey.ButtonSelectedGradientMiddle) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientEnd) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonPressedHighlight) = BaseColors.InvertedColor
                .Item(MyColorTable.tblkey.ButtonPressedHighlightBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedBorder) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientBegin) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientMiddle) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientEnd) = BaseColors.BaseColorDarkDark
                ' The checked-button and check-background entries get fixed colors;
                ' getRibbonColors copies them into the ribbon's checked-button colors, so they
                ' show there as well.
                .Item(MyColorTable.tblkey.ButtonCheckedHighlight) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedHighlightBorder) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.CheckBackground) = Color.Red
                .Item(MyColorTable.tblkey.CheckSelectedBackground) = Color.Red
                .Item(MyColorTable.tblkey.CheckPressedBackground) = Color.Red
                ' Grips and the image margin alternate between the dark and light base shades,
                ' giving the margin a dark-light-dark gradient.
                .Item(MyColorTable.tblkey.GripDark) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.GripLight) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginGradientMiddle) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientEnd) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientEnd) = Color.Red
                ' Begin and End are both the plain base color, so the menu strip is flat.
                ' getRibbonColors and getDockingColors also read these two keys for the ribbon
                ' background and the dock strips.
                .Item(MyColorTable.tblkey.MenuStripGradientBegin) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.MenuStripGradientEnd) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.MenuItemSelected) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemBorder) = BaseColors.BaseColorLight
                ' Selected menu items run from the darkest base shade to the light one; pressed
                ' items run from dark to light.
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientBegin) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.MenuItemPressedGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.MenuItemPressedGradientMiddle) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.MenuItemPressedGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.MenuBorder) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.ToolStripBorder) = Color.Red
                ' ToolStripDropDownBackground also becomes the ribbon's drop-down and
                ' selected-panel background in getRibbonColors.
                .Item(MyColorTable.tblkey.ToolStripDropDownBackground) = BaseColors.BaseColorDark
                ' The ToolStrip gradient Begin and End keys feed the ribbon tab content gradient
                ' in getRibbonColors, so in this preset the tab content runs from dark to light.
                .Item(MyColorTable.tblkey.ToolStripGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ToolStripGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ToolStripGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientEnd) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.ToolStripPanelGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ToolStripPanelGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.RaftingContainerGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.RaftingContainerGradientEnd) = Color.Red
                ' The separators use the two extreme shades, so they contrast with any surface
                ' that uses one of the middle shades.
                .Item(MyColorTable.tblkey.SeparatorDark) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.SeparatorLight) = BaseColors.BaseColorLightLight
                .Item(MyColorTable.tblkey.StatusStripGradientBegin) = BaseColors.BaseColorLightLight
                .Item(MyColorTable.tblkey.StatusStripGradientEnd) = BaseColors.BaseColorDarkDark
                ' The overflow button keys feed the ribbon panel overflow colors in
                ' getRibbonColors, so the fixed green appears there.
                .Item(MyColorTable.tblkey.OverflowButtonGradientBegin) = Color.Green
                .Item(MyColorTable.tblkey.OverflowButtonGradientMiddle) = Color.Green
                .Item(MyColorTable.tblkey.OverflowButtonGradientEnd) = Color.Green
            End With
            Return ctbl
        End Function
        ''' <summary>
        ''' Builds the Office 2010 preset. It differs from the 2007 one in a few entries. The
        ''' selected and pressed button borders and the end of the pressed gradient use the darkest
        ''' inverted shade, the check background is pink, the drop-down background is the light base
        ''' shade, and the ToolStrip gradient runs from light to dark.
        ''' </summary>
        Private Function myColorTable2010() As MyColorTable
            Dim ctbl As New MyColorTable
            With ctbl.tbl
                .Item(MyColorTable.tblkey.ButtonSelectedHighlight) = BaseColors.InvertedColorLight
                .Item(MyColorTable.tblkey.ButtonSelectedHighlightBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonSelectedBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientBegin) = BaseColors.InvertedColorLight
                .Item(MyColorTable.tblkey.ButtonSelectedGradientMiddle) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientEnd) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonPressedHighlight) = BaseColors.InvertedColor
                .Item(MyColorTable.tblkey.ButtonPressedHighlightBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientBegin) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientMiddle) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientEnd) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonCheckedHighlight) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedHighlightBorder) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientEnd) = Color.Red
                ' CheckBackground becomes both the outer and center background of
                ' checked-and-selected ribbon buttons in getRibbonColors.
                .Item(MyColorTable.tblkey.CheckBackground) = Color.Pink
                .Item(MyColorTable.tblkey.CheckSelectedBackground) = Color.Red
                .Item(MyColorTable.tblkey.CheckPressedBackground) = Color.Red
                .Item(MyColorTable.tblkey.GripDark) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.GripLight) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginGradientMiddle) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientEnd) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.MenuStripGradientBegin) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.MenuStripGradientEnd) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.MenuItemSelected) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemBorder) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientBegin) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.MenuItemPressedGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.MenuItemPressedGradientMiddle) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.MenuItemPressedGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.MenuBorder) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.ToolStripBorder) = Color.Red
                ' Light instead of dark here makes ribbon drop-downs and selected panels lighter
                ' than in the 2007 preset.
                .Item(MyColorTable.tblkey.ToolStripDropDownBackground) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ToolStripGradientBegin) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ToolStripGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ToolStripGradientEnd) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientEnd) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.ToolStripPanelGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ToolStripPanelGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.RaftingContainerGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.RaftingContainerGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.SeparatorDark) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.SeparatorLight) = BaseColors.BaseColorLightLight
                .Item(MyColorTable.tblkey.StatusStripGradientBegin) = BaseColors.BaseColorLightLight
                .Item(MyColorTable.tblkey.StatusStripGradientEnd) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.OverflowButtonGradientBegin) = Color.Green
                .Item(MyColorTable.tblkey.OverflowButtonGradientMiddle) = Color.Green
                .Item(MyColorTable.tblkey.OverflowButtonGradientEnd) = Color.Green
            End With
            Return ctbl
        End Function
        ''' <summary>
        ''' Builds the Office 2013 preset. It sets no rafting-container or overflow-button entries,
        ''' so those keep the values from the MyColorTable constructor, and getRibbonColors still
        ''' reads the overflow keys from them.
        ''' </summary>
        Private Function myColorTable2013() As MyColorTable
            Dim ctbl As New MyColorTable
            With ctbl.tbl
                .Item(MyColorTable.tblkey.ButtonSelectedHighlight) = BaseColors.InvertedColorLight
                ' The brightest inverted shade is used for the selected highlight border and the
                ' start of the selected gradient, and getRibbonColors uses that start color for
                ' ButtonSelected_2013 and OrbButtonSelected_2013.
                .Item(MyColorTable.tblkey.ButtonSelectedHighlightBorder) = BaseColors.InvertedColorLightLight
                .Item(MyColorTable.tblkey.ButtonSelectedBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientBegin) = BaseColors.InvertedColorLightLight
                .Item(MyColorTable.tblkey.ButtonSelectedGradientMiddle) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonSelectedGradientEnd) = BaseColors.InvertedColorDark
                .Item(MyColorTable.tblkey.ButtonPressedHighlight) = BaseColors.InvertedColor
                .Item(MyColorTable.tblkey.ButtonPressedHighlightBorder) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedBorder) = BaseColors.InvertedColorDarkDark
                ' Pressed buttons start at the light inverted shade here, whereas the other
                ' presets start at the dark inverted shade; ButtonPressed_2013 and
                ' OrbButtonPressed_2013 read this key.
                .Item(MyColorTable.tblkey.ButtonPressedGradientBegin) = BaseColors.InvertedColorLight
                .Item(MyColorTable.tblkey.ButtonPressedGradientMiddle) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonPressedGradientEnd) = BaseColors.InvertedColorDarkDark
                .Item(MyColorTable.tblkey.ButtonCheckedHighlight) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedHighlightBorder) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ButtonCheckedGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.CheckBackground) = Color.Pink
                .Item(MyColorTable.tblkey.CheckSelectedBackground) = Color.Red
                .Item(MyColorTable.tblkey.CheckPressedBackground) = Color.Red
                .Item(MyColorTable.tblkey.GripDark) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.GripLight) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginGradientMiddle) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ImageMarginGradientEnd) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.ImageMarginRevealedGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemSelected) = Color.Red
                ' Menu item borders use fixed white, and the selected menu item gradient uses
                ' fixed red, independent of the base color.
                .Item(MyColorTable.tblkey.MenuItemBorder) = Color.White
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientBegin) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemSelectedGradientEnd) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemPressedGradientBegin) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.MenuItemPressedGradientMiddle) = Color.Red
                .Item(MyColorTable.tblkey.MenuItemPressedGradientEnd) = BaseColors.BaseColorLightLight
                .Item(MyColorTable.tblkey.MenuBorder) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.ToolStripBorder) = Color.Red
                .Item(MyColorTable.tblkey.ToolStripDropDownBackground) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ToolStripGradientBegin) = BaseColors.BaseColorLightLight
                ' The ToolStrip gradient middle and the ToolStrip panel entries use fixed royal
                ' blue; none of these keys is read by getRibbonColors or getDockingColors.
                .Item(MyColorTable.tblkey.ToolStripGradientMiddle) = Color.RoyalBlue
                .Item(MyColorTable.tblkey.ToolStripGradientEnd) = BaseColors.BaseColorLight
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientBegin) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.ToolStripContentPanelGradientEnd) = BaseColors.BaseColor
                .Item(MyColorTable.tblkey.ToolStripPanelGradientBegin) = Color.RoyalBlue
                .Item(MyColorTable.tblkey.ToolStripPanelGradientEnd) = Color.RoyalBlue
                .Item(MyColorTable.tblkey.SeparatorDark) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.SeparatorLight) = BaseColors.BaseColorLightLight
                ' A dark menu strip (darkest to dark) also darkens the ribbon background and every
                ' dock strip, because both helper methods read these two keys.
                .Item(MyColorTable.tblkey.MenuStripGradientBegin) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.MenuStripGradientEnd) = BaseColors.BaseColorDark
                .Item(MyColorTable.tblkey.StatusStripGradientBegin) = BaseColors.BaseColorDarkDark
                .Item(MyColorTable.tblkey.StatusStripGradientEnd) = BaseColors.BaseColorDarkDark
            End With
            Return ctbl
        End Function
        ''' <summary>
        ''' Loads colors from a source file of property overrides. Each property that returns
        ''' Color.FromName or Color.FromArgb literals is copied into the table. A second pass then
        ''' resolves properties that return another property by name. Keys the file does not mention
        ''' keep the constructor's values.
        ''' </summary>
        Private Function myColorTableFromFile() As MyColorTable
            ' The file is ColorTable.vb in a fixed subfolder of the common application data
            ' folder; ReadAllText below throws if it is missing, and setToolStripColorTable then
            ' falls back to the preset.
            Dim fileName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString() + "\BraleVo\FastFinder\ColorTable.vb"
            Dim ct As New MyColorTable
            ' The extension decides which of the two patterns is used. With the fixed ".vb" name
            ' above, isCSharp is always True, which selects the first pattern, the one written for
            ' Visual Basic property syntax.
            Dim isCSharp As Boolean = False
            Dim ext As String = IO.Path.GetExtension(fileName)
            If (Not String.IsNullOrEmpty(ext)) Then
                isCSharp = ext.Equals(".vb", StringComparison.OrdinalIgnoreCase)
            End If
            ' IgnorePatternWhitespace drops the literal spaces inside the patterns, so every real
            ' gap must be written as \s. The first pattern matches a ReadOnly Color property with
            ' "()" after its name whose Get returns Color.FromName("Name") or Color.FromArgb with
            ' three or four decimal numbers. IgnoreCase makes keywords such as Public and Get
            ' match in any case.
            Dim regex As New System.Text.RegularExpressions.Regex(If(isCSharp, _
                                                                    "Public \s+ " _
                                                                    + "Overrides \s+ " _
                                                                    + "ReadOnly \s+ " _
                                                                    + "Property \s+ " _
                                                                    + "(?<Property>\w+)\(\) \s+ " _
                                                                    + "As \s+ " _
                                                                    + "Color \s* " _
                                                                    + "           Get \s* " _
                                                                    + "Return \s+ " _
                                                                    + "Color\.From " _
                                                                    + "           (( Name \( \s* ""(?<Name>\w+)"" \s* \) ) | " _
                                                                    + "           ( Argb \( (\s*(?<A>\d+)\s*,)? \s* " _
                                                                    + "(?<R>\d+) \s*,\s* " _
                                                                    + "(?<G>\d+) \s*,\s* " _
                                                                    + "(?<B>\d+) \s* \) ))" _
                                                                    + "            \s+ End \s+ Get", _
                                                                    "public \s+ " _
                                                                    + "override \s+ " _
                                                                    + "Color \s+ " _
                                                                    + "(?<Property>\w+) \s* " _
                                                                    + "\{ \s* " _
                                                                    + "           get \s* " _
                                                                    + "\{ \s* return \s+ " _
                                                                    + "Color\.From " _
                                                                    + "           (( Name \( \s* ""(?<Name>\w+)"" \s* \) ) | " _
                                                                    + "           ( Argb \( (\s*(?<A>\d+)\s*,)? \s* " _
                                                                    + "(?<R>\d+) \s*,\s* " _
                                                                    + "(?<G>\d+) \s*,\s* " _
                                                                    + "(?<B>\d+) \s* \) ))" & vbCrLf _
                                                                    + "            ; \s* \} \s* \}"), System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace Or System.Text.RegularExpressions.RegexOptions.CultureInvariant)
            ' The whole file is read at once, so matches can span line breaks; the \s tokens in
            ' the pattern match newlines as well as spaces.
            Dim content As String = IO.File.ReadAllText(fileName)
            Dim match As System.Text.RegularExpressions.Match = regex.Match(content)
            ' A file with no matching property counts as a failed load, so the caller uses the
            ' preset instead of a table that only has base-class colors.
            If Not match.Success Then
                Throw New InvalidOperationException()
            End If
            ' Goes through every match in document order; if a property name appears twice, the
            ' later match wins because it overwrites the same key.
            While match.Success
                Dim propertyName As String = match.Groups("Property").Value
                Dim colorName As String = match.Groups("Name").Value
                Dim refName As String = match.Groups("Ref").Value
                Dim c As Color
                ' A named color takes priority; the numeric groups are only read when the Name
                ' group is empty.
                If (Not String.IsNullOrEmpty(colorName)) Then
                    c = Color.FromName(colorName)
                Else
                    If (String.IsNullOrEmpty(refName)) Then
                        ' The three channel groups must be present when Name is empty, because the
                        ' pattern has only those two alternatives. A value above 255 makes
                        ' Color.FromArgb throw outside the inner Try, so the whole file load
                        ' fails.
                        Dim r As Integer = Integer.Parse(match.Groups("R").Value)
                        Dim g As Integer = Integer.Parse(match.Groups("G").Value)
                        Dim b As Integer = Integer.Parse(match.Groups("B").Value)
                        Dim a As Integer
                        ' The alpha group is optional; when it is absent its value is empty,
                        ' TryParse fails and alpha defaults to 255, so FromArgb(10, 20, 30) in the
                        ' file becomes opaque (255, 10, 20, 30).
                        If (Not Integer.TryParse(match.Groups("A").Value, a)) Then
                            a = 255
                        End If
                        c = Color.FromArgb(a, r, g, b)
                    Else
                        'It's a ref to another color
                        'We will process it in the next loop
                    End If
                End If
                Try
                    ' Enum.Parse is case-sensitive here, so the property name must spell a tblkey
                    ' member exactly; any other name raises ArgumentException and that property is
                    ' silently skipped.
                    Dim key As MyColorTable.tblkey = DirectCast([Enum].Parse(GetType(MyColorTable.tblkey), propertyName), MyColorTable.tblkey)
                    ct.tbl(key) = c
                Catch ex As ArgumentException
                End Try
                match = match.NextMatch()
            End While
            'Now, let's take care of all the refs
            Dim regex2 As New System.Text.RegularExpressions.Regex(If(isCSharp, _
                                                                "Public \s+ " _
                                                                + "Overrides \s+ " _
                                                                + "ReadOnly \s+ " _
                                                                + "Property \s+ " _
                                                                + "(?<Property>\w+)\(\) \s+ " _
                                                                + "As \s+ " _
                                                                + "Color \s* " _
                                                                + "           Get \s* " _
                                                                + "Return \s+ " _
                                                                + "(?<Ref>\w+) " _
                                                            + "           \s+ End \s+ Get", _
                                                            ""), System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace Or System.Text.RegularExpressions.RegexOptions.CultureInvariant)
            ' The second pass matches properties whose Get returns a bare identifier; with the
            ' other pattern empty, every match has empty groups and the guard below skips them
            ' all.
            match = regex2.Match(content)
            While match.Success
                Dim propertyName As String = match.Groups("Property").Value
                Dim colorName As String = match.Groups("Name").Value
                Dim refName As String = match.Groups("Ref").Value
                ' Only reference entries are processed, so literal colors set in the first pass
                ' are not touched here.
                If (String.IsNullOrEmpty(colorName)) AndAlso (Not String.IsNullOrEmpty(refName)) Then
                    Try
                        Dim key As MyColorTable.tblkey = DirectCast([Enum].Parse(GetType(MyColorTable.tblkey), propertyName), MyColorTable.tblkey)
                        Dim ref As MyColorTable.tblkey = DirectCast([Enum].Parse(GetType(MyColorTable.tblkey), refName), MyColorTable.tblkey)
                        ' Copies the referenced key's value as it stands at this moment. Literal
                        ' colors are already final, but a reference to another reference gets that
                        ' key's value only if the other one appeared earlier in the file.
                        ' Otherwise it gets the old value.
                        ct.tbl(key) = ct.tbl(ref)
                    Catch ex As ArgumentException
                    End Try
                End If
                match = match.NextMatch()
            End While
            ' The table returned holds the constructor defaults, overwritten first by the literal
            ' colors and then by the resolved references.
            Return ct
        End Function
        ''' <summary>
        ''' Translates the color table into a docking panel skin. Dock strips and captions take the
        ''' menu strip gradient Begin/End pair, and tabs take the pressed menu item Begin/End pair.
        ''' Only the auto-hide strip background uses a fixed color.
        ''' </summary>
        Private Function getDockingColors(ct As MyColorTable) As DockPanelSkin
            Dim skin As New DockPanelSkin()
            Dim autoHideSkin As AutoHideStripSkin = skin.AutoHideStripSkin
            Dim dockPaneStripSkin As DockPaneStripSkin = skin.DockPaneStripSkin
            ' The auto-hide strip background gets a fixed color, while the auto-hide strip
            ' gradient follows the table.
            autoHideSkin.DockStripBackground.StartColor = Color.Red
            autoHideSkin.DockStripBackground.EndColor = Color.Red
            ' The auto-hide strip is the only gradient set to vertical; every other gradient in
            ' the skin runs horizontally.
            autoHideSkin.DockStripGradient.StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin)
            autoHideSkin.DockStripGradient.EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd)
            autoHideSkin.DockStripGradient.LinearGradientMode = Drawing2D.LinearGradientMode.Vertical
            ' The skin exposes these gradients through more general types, so each one is cast to
            ' DockPanelGradient before its colors and mode can be set.
            CType(autoHideSkin.TabGradient, DockPanelGradient).StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientBegin)
            CType(autoHideSkin.TabGradient, DockPanelGradient).EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientEnd)
            CType(autoHideSkin.TabGradient, DockPanelGradient).LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' Tool-window dock strips get the same menu strip pair as the auto-hide strip, so
            ' docked and hidden windows share one background.
            CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).DockStripGradient.StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin)
            CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).DockStripGradient.EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd)
            CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).DockStripGradient.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' Inactive tool-window tabs use the pressed menu item pair, the same pair as auto-hide
            ' tabs and active document tabs.
            CType(CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).InactiveTabGradient, DockPanelGradient).StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientBegin)
            CType(CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).InactiveTabGradient, DockPanelGradient).EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientEnd)
            CType(CType(dockPaneStripSkin.ToolWindowGradient, DockPaneStripGradient).InactiveTabGradient, DockPanelGradient).LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' Active and inactive caption gradients get the same colors, so the active tool window
            ' is not shown by caption color alone.
            CType(dockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient, DockPanelGradient).StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin)
            CType(dockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient, DockPanelGradient).EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd)
            CType(dockPaneStripSkin.ToolWindowGradient.ActiveCaptionGradient, DockPanelGradient).LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            CType(dockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient, DockPanelGradient).StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin)
            CType(dockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient, DockPanelGradient).EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd)
            CType(dockPaneStripSkin.ToolWindowGradient.InactiveCaptionGradient, DockPanelGradient).LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' DocumentGradient.DockStripGradient is set without a cast, unlike the tab and caption
            ' gradients.
            dockPaneStripSkin.DocumentGradient.DockStripGradient.StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin)
            dockPaneStripSkin.DocumentGradient.DockStripGradient.EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd)
            dockPaneStripSkin.DocumentGradient.DockStripGradient.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' Active document tabs use the pressed menu item pair; inactive document tabs are not
            ' set here and keep the skin's default.
            CType(dockPaneStripSkin.DocumentGradient.ActiveTabGradient, DockPanelGradient).StartColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientBegin)
            CType(dockPaneStripSkin.DocumentGradient.ActiveTabGradient, DockPanelGradient).EndColor = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientEnd)
            CType(dockPaneStripSkin.DocumentGradient.ActiveTabGradient, DockPanelGradient).LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' The new skin is passed into a docking theme constructor by setSkin; each call builds
            ' a fresh skin, so an earlier theme keeps its own colors.
            Return skin
        End Function
        ''' <summary>
        ''' Builds the ribbon renderer colors from the tool strip table, so ribbon and menus share
        ''' one palette. Every text color comes from BaseColors.BaseColorText instead of the table,
        ''' so a color file cannot change ribbon text. BaseColors must already be set.
        ''' </summary>
        Private Function getRibbonColors(ct As MyColorTable) As RibbonProfesionalRendererColorTable
            ' Each ribbon slot reuses the table key for the closest tool strip role: tabs use the
            ' pressed menu item gradient, tab content uses the ToolStrip gradient, and buttons map
            ' their gradient middle, highlight and borders to background, center and edges. The
            ' _2013 slots reuse the Begin keys of the same families.
            Dim rt As New RibbonProfesionalRendererColorTable With {
                .Text = BaseColors.BaseColorText,
                .OrbButtonText = BaseColors.BaseColorText,
                .RibbonBackground = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin),
                .TabBorder = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .TabSelectedBorder = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .TabNorth = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientBegin),
                .TabSouth = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientEnd),
                .TabGlow = ct.tbl.Item(MyColorTable.tblkey.MenuItemPressedGradientBegin),
                .TabText = BaseColors.BaseColorText,
                .TabActiveText = BaseColors.BaseColorText,
                .TabContentNorth = ct.tbl.Item(MyColorTable.tblkey.ToolStripGradientBegin),
                .TabContentSouth = ct.tbl.Item(MyColorTable.tblkey.ToolStripGradientEnd),
                .PanelTextBackground = ct.tbl.Item(MyColorTable.tblkey.ToolStripContentPanelGradientBegin),
                .PanelTextBackgroundSelected = ct.tbl.Item(MyColorTable.tblkey.ToolStripContentPanelGradientEnd),
                .PanelText = BaseColors.BaseColorText,
                .PanelBackgroundSelected = ct.tbl.Item(MyColorTable.tblkey.ToolStripDropDownBackground),
                .PanelOverflowBackground = ct.tbl.Item(MyColorTable.tblkey.OverflowButtonGradientMiddle),
                .PanelOverflowBackgroundPressed = ct.tbl.Item(MyColorTable.tblkey.OverflowButtonGradientBegin),
                .PanelOverflowBackgroundSelectedNorth = ct.tbl.Item(MyColorTable.tblkey.OverflowButtonGradientBegin),
                .PanelOverflowBackgroundSelectedSouth = ct.tbl.Item(MyColorTable.tblkey.OverflowButtonGradientEnd),
                .ButtonSelectedBgOut = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedGradientMiddle),
                .ButtonSelectedBgCenter = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedHighlight),
                .ButtonSelectedBorderOut = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedHighlightBorder),
                .ButtonSelectedBorderIn = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedBorder),
                .ButtonSelectedGlossyNorth = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedGradientBegin),
                .ButtonSelectedGlossySouth = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedGradientEnd),
                .ButtonPressedBgOut = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedGradientMiddle),
                .ButtonPressedBgCenter = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedHighlight),
                .ButtonPressedBorderOut = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedHighlightBorder),
                .ButtonPressedBorderIn = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedBorder),
                .ButtonPressedGlossyNorth = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedGradientBegin),
                .ButtonPressedGlossySouth = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedGradientEnd),
                .ButtonCheckedBgOut = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedGradientMiddle),
                .ButtonCheckedBgCenter = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedHighlight),
                .ButtonCheckedBorderOut = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedHighlightBorder),
                .ButtonCheckedBorderIn = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedHighlightBorder),
                .ButtonCheckedGlossyNorth = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedGradientBegin),
                .ButtonCheckedGlossySouth = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedGradientEnd),
                .ButtonCheckedSelectedBgOut = ct.tbl.Item(MyColorTable.tblkey.CheckBackground),
                .ButtonCheckedSelectedBgCenter = ct.tbl.Item(MyColorTable.tblkey.CheckBackground),
                .ButtonCheckedSelectedBorderOut = ct.tbl.Item(MyColorTable.tblkey.CheckSelectedBackground),
                .ButtonCheckedSelectedBorderIn = ct.tbl.Item(MyColorTable.tblkey.CheckPressedBackground),
                .ButtonCheckedSelectedGlossyNorth = ct.tbl.Item(MyColorTable.tblkey.CheckSelectedBackground),
                .ButtonCheckedSelectedGlossySouth = ct.tbl.Item(MyColorTable.tblkey.CheckSelectedBackground),
                .DropDownBg = ct.tbl.Item(MyColorTable.tblkey.ToolStripDropDownBackground),
                .DropDownImageBg = ct.tbl.Item(MyColorTable.tblkey.ImageMarginGradientBegin),
                .DropDownImageSeparator = ct.tbl.Item(MyColorTable.tblkey.SeparatorDark),
                .DropDownBorder = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .DropDownGripNorth = ct.tbl.Item(MyColorTable.tblkey.GripDark),
                .DropDownGripSouth = ct.tbl.Item(MyColorTable.tblkey.GripLight),
                .DropDownGripDark = ct.tbl.Item(MyColorTable.tblkey.GripDark),
                .DropDownGripLight = ct.tbl.Item(MyColorTable.tblkey.GripLight),
                .QATSeparatorLight = ct.tbl.Item(MyColorTable.tblkey.SeparatorLight),
                .QATSeparatorDark = ct.tbl.Item(MyColorTable.tblkey.SeparatorDark),
                .TextBoxUnselectedBg = BaseColors.BaseColorText,
                .TextBoxBorder = BaseColors.BaseColorText,
                .ToolTipText = BaseColors.BaseColorText,
                .ToolStripItemTextPressed = BaseColors.BaseColorText,
                .ToolStripItemTextSelected = BaseColors.BaseColorText,
                .ToolStripItemText = BaseColors.BaseColorText,
                .ButtonPressed_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedGradientBegin),
                .ButtonSelected_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedGradientBegin),
                .RibbonBackground_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientBegin),
                .TabNormalBackground_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuStripGradientEnd),
                .TabActiveBackbround_2013 = ct.tbl.Item(MyColorTable.tblkey.ToolStripGradientBegin),
                .TabCompleteBackground_2013 = ct.tbl.Item(MyColorTable.tblkey.ToolStripGradientBegin),
                .SeparatorDark = ct.tbl.Item(MyColorTable.tblkey.SeparatorDark),
                .SeparatorLight = ct.tbl.Item(MyColorTable.tblkey.SeparatorLight),
                .TabBorder_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .PanelBorder_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .TabText_2013 = BaseColors.BaseColorText,
                .TabTextSelected_2013 = BaseColors.BaseColorText,
                .RibbonItemText_2013 = BaseColors.BaseColorText,
                .PanelText_2013 = BaseColors.BaseColorText,
                .ButtonChecked_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedGradientBegin),
                .OrbButton_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonCheckedGradientBegin),
                .OrbButtonSelected_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonSelectedGradientBegin),
                .OrbButtonPressed_2013 = ct.tbl.Item(MyColorTable.tblkey.ButtonPressedGradientBegin),
                .TabCompleteBorder_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .TabActiveBorder_2013 = ct.tbl.Item(MyColorTable.tblkey.MenuBorder),
                .ToolStripItemTextPressed_2013 = BaseColors.BaseColorText,
                .ToolStripItemTextSelected_2013 = BaseColors.BaseColorText,
                .ToolStripItemText_2013 = BaseColors.BaseColorText,
                .OrbButtonText_2013 = BaseColors.BaseColorText,
                .ToolTipText_2013 = BaseColors.BaseColorText
            }
            ' The table is created new on each call; setSkin assigns it to the ribbon theme right
            ' away.
            Return rt
        End Function
    End Class
#Region "My Renderer"
    ''' <summary>
    ''' Pairs one ribbon tab with one top-level menu item. Its panels are not separate submenus:
    ''' every panel writes into this single menu item's drop-down.
    ''' </summary>
    Public Class MenueTab
        Private _RibbonTab As System.Windows.Forms.RibbonTab
        Private _MenuTab As ToolStripMenuItem
        ''' <summary>
        ''' The stored flags mirror the last value assigned, since the wrapped controls are only
        ''' written to, never read back.
        ''' </summary>
        Private _Enabled As Boolean = True
        Private _Visible As Boolean = True
        ''' <summary>
        ''' The "&amp;" prefix makes the first letter of the tab text its keyboard access key in the
        ''' MenuStrip; the ribbon tab shows the plain text.
        ''' </summary>
        Public Sub New(txt As String)
            _RibbonTab = New System.Windows.Forms.RibbonTab With {.Text = txt}
            _MenuTab = New ToolStripMenuItem("&" & txt)
        End Sub
        Public ReadOnly Property RibbonTab As RibbonTab
            Get
                Return _RibbonTab
            End Get
        End Property
        Public ReadOnly Property MenuTab As ToolStripMenuItem
            Get
                Return _MenuTab
            End Get
        End Property
        ''' <summary>
        ''' Enabling or disabling only changes the menu item; the ribbon tab's own Enabled state is
        ''' left as it is.
        ''' </summary>
        Public Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
            Set(value As Boolean)
                _Enabled = value
                _MenuTab.Enabled = value
            End Set
        End Property
        ''' <summary>
        ''' Visibility is applied to both halves, so hiding a tab removes it from whichever menu
        ''' mode is showing.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                _MenuTab.Visible = value
                _RibbonTab.Visible = value
            End Set
        End Property
        ''' <summary>
        ''' Creates a panel that writes into this tab's drop-down. A separator is added first when
        ''' the drop-down already has items, so each panel's items form their own group.
        ''' </summary>
        Public Function AddPanel(txt As String) As MenuePanel
            ' The panel receives this tab's menu item, not a new one, so its buttons appear
            ' directly in the tab's drop-down.
            Dim MP As New MenuePanel(_MenuTab, txt)
            If _MenuTab IsNot Nothing Then
                ' The separator is added when the panel is created, not when its first item is
                ' added, so a panel that never gets items still leaves a separator behind.
                If _MenuTab.HasDropDownItems Then
                    Dim Separator As New System.Windows.Forms.ToolStripSeparator
                    _MenuTab.DropDownItems.Add(Separator)
                End If
            End If
            If _RibbonTab IsNot Nothing Then
                ' A panel named "-" is never added to the ribbon, but its items still reach the
                ' classic menu; this gives items that exist only in the menu mode.
                If Not txt.Equals("-") Then
                    _RibbonTab.Panels.Add(MP.RibbonPanel)
                End If
            End If
            Return MP
        End Function
    End Class

    ''' <summary>
    ''' Wraps one ribbon panel and adds its items both to that panel and to the owning tab's
    ''' drop-down menu.
    ''' </summary>
    Public Class MenuePanel
        Private _RibbonPanel As RibbonPanel
        Private _MenuPanel As ToolStripMenuItem
        Private _Visible As Boolean = True
        ''' <summary>
        ''' _MenuPanel is the owning tab's menu item and is shared by all panels of that tab; only
        ''' the ribbon panel is this panel's own.
        ''' </summary>
        Public Sub New(MenuTab As ToolStripMenuItem, txt As String)
            _MenuPanel = MenuTab
            _RibbonPanel = New RibbonPanel With {.ButtonMoreVisible = False, .Text = txt}
        End Sub
        Public ReadOnly Property RibbonPanel As RibbonPanel
            Get
                Return _RibbonPanel
            End Get
        End Property
        ''' <summary>
        ''' Creates a plain item with the given text, image index, shortcut and click handler, and
        ''' places it in both menus through AddMenueItem.
        ''' </summary>
        Public Function AddButton(txt As String, Optional ImgIndex As Integer = -1, _
                                   Optional SC As Keys = Keys.None, Optional ch As EventHandler = Nothing) As MenueItem
            Dim MI As MenueItem = New MenueItem(txt, ImgIndex, SC, ch)
            AddMenueItem(MI)
            Return MI
        End Function
        ''' <summary>
        ''' Builds a split button. The ribbon gets one split drop-down button, and the menu gets a
        ''' submenu entry with the same text and image. Inside that submenu, the clickable item
        ''' comes first, followed by any entries added later through AddDropDown.
        ''' </summary>
        Public Function AddSplitButton(txt As String, Optional ImgIndex As Integer = -1, _
                                        Optional SC As Keys = Keys.None, Optional ch As EventHandler = Nothing) As MenueItem
            ' The two-argument constructor creates no ribbon button, so this object only supplies
            ' the submenu header in the classic menu.
            Dim MI0 As MenueItem = New MenueItem(txt, ImgIndex)
            ' The header goes straight into the tab's drop-down; unlike AddMenueItem, no Nothing
            ' check guards this line.
            _MenuPanel.DropDownItems.Add(MI0.MenuItem)
            Dim MI As MenueItem = New MenueItem(txt, ImgIndex, SC, ch)
            ' AddDropDown and ClearDropDown work on the parent's menu item, so they depend on this
            ' link being set.
            MI.setParent(MI0)
            ' With SplitDropDown, clicking the button runs the item's handler, while its arrow
            ' opens the items added with AddDropDown.
            MI.RibbonItem.Style = RibbonButtonStyle.SplitDropDown
            If _MenuPanel IsNot Nothing Then
                ' The clickable item becomes the first child of the header's submenu, ahead of the
                ' entries that AddDropDown adds there.
                MI0.MenuItem.DropDownItems.Add(MI.MenuItem)
            End If
            If _RibbonPanel IsNot Nothing Then
                ' As in AddMenueItem, a separator goes before every ribbon item except the first
                ' and is stored on the item so that Visible hides it as well.
                If _RibbonPanel.Items.Count > 0 Then
                    MI.Separator = New RibbonSeparator
                    _RibbonPanel.Items.Add(MI.Separator)
                End If
                _RibbonPanel.Items.Add(MI.RibbonItem)
            End If
            Return MI
        End Function
        ''' <summary>
        ''' Places an item in both menus. In the ribbon, a separator comes before each item except
        ''' the first and is kept on the item, so hiding the item does not leave two separators side
        ''' by side.
        ''' </summary>
        Private Sub AddMenueItem(MenueItem As MenueItem)
            If _MenuPanel IsNot Nothing Then
                _MenuPanel.DropDownItems.Add(MenueItem.MenuItem)
            End If
            If _RibbonPanel IsNot Nothing Then
                If _RibbonPanel.Items.Count > 0 Then
                    MenueItem.Separator = New RibbonSeparator
                    _RibbonPanel.Items.Add(MenueItem.Separator)
                End If
                _RibbonPanel.Items.Add(MenueItem.RibbonItem)
            End If
        End Sub
        ''' <summary>
        ''' Only the ribbon panel is hidden; its items stay in the shared menu drop-down, because
        ''' the panel has no menu element of its own.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                _RibbonPanel.Visible = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs one ribbon button with one menu item and keeps their text, image, shortcut label,
    ''' click handler, enabled state and visibility in step. An item made by AddSplitButton also
    ''' knows a parent whose submenu takes its drop-down entries.
    ''' </summary>
    Public Class MenueItem
        ''' <summary>
        ''' Line break used wherever the ribbon text or tooltip needs a second line, both for "|" in
        ''' the text and before the shortcut label.
        ''' </summary>
        Dim neueZeile As String = vbCrLf
        Private _RibbonItem As RibbonButton
        ''' <summary>
        ''' Set only by the panel when a ribbon separator was put in front of this item; it stays
        ''' Nothing for the first item of a panel.
        ''' </summary>
        Private _Separator As RibbonSeparator = Nothing
        ''' <summary>
        ''' Created by the field initializer, so it exists in both constructors even when no ribbon
        ''' button does.
        ''' </summary>
        Public MenuItem As New ToolStripMenuItem
        ''' <summary>
        ''' Set only through setParent, which AddSplitButton calls; it stays Nothing for other
        ''' items.
        ''' </summary>
        Private ParentMenuItem As MenueItem
        Private _sc As Keys
        Private _Enabled As Boolean = True
        Private _Visible As Boolean = True
        Private _Text As String
        Private _ImgIndex As Integer
        ''' <summary>
        ''' The ribbon button and _sc are assigned before the Image and Text setters run, because
        ''' those setters write to the ribbon button and the Text setter's shortcut label depends on
        ''' _sc.
        ''' </summary>
        Public Sub New(txt As String, Optional ImgIndex As Integer = -1, _
            Optional SC As Keys = Keys.None, Optional ch As EventHandler = Nothing)
            _RibbonItem = New RibbonButton
            _sc = SC
            ' The menu item handles the key combination itself; the ribbon only displays it as a
            ' label built in the Text setter.
            MenuItem.ShortcutKeys = SC
            Image = ImgIndex
            Text = txt
            ' The same handler is attached to both clicks, so the action runs the same way in
            ' ribbon mode and in menu mode.
            If ch IsNot Nothing Then
                AddHandler MenuItem.Click, ch
                AddHandler _RibbonItem.Click, ch
            End If
        End Sub
        ''' <summary>
        ''' Builds a menu-only item without a ribbon button and without a shortcut; the Image and
        ''' Text setters skip their ribbon parts because _RibbonItem is Nothing.
        ''' </summary>
        Public Sub New(txt As String, ImgIndex As Integer)
            Image = ImgIndex
            Text = txt
        End Sub
        Public ReadOnly Property RibbonItem As RibbonButton
            Get
                Return _RibbonItem
            End Get
        End Property
        Public Property Separator As RibbonSeparator
            Get
                Return _Separator
            End Get
            Set(value As RibbonSeparator)
                _Separator = value
            End Set
        End Property
        ''' <summary>
        ''' Assumes a ribbon button exists; for an item made with the two-argument constructor,
        ''' setting this throws on the Nothing button.
        ''' </summary>
        Public Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
            Set(value As Boolean)
                _Enabled = value
                MenuItem.Enabled = value
                _RibbonItem.Enabled = value
            End Set
        End Property
        ''' <summary>
        ''' Hides the menu item, the ribbon button and the separator before it, so that neighbouring
        ''' separators do not end up side by side in the ribbon.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                MenuItem.Visible = value
                If _Separator IsNot Nothing Then
                    _Separator.Visible = value
                End If
                _RibbonItem.Visible = value
            End Set
        End Property
        ''' <summary>
        ''' The menu text always gets an "&amp;" access-key prefix. The ribbon text has spaces
        ''' replaced by underscores and, when a shortcut exists, gets a second line with a readable
        ''' shortcut label; the tooltip keeps the original spaces.
        ''' </summary>
        Public Property Text As String
            Get
                Return _Text
            End Get
            Set(value As String)
                _Text = value
                MenuItem.Text = "&" & _Text
                ' Without a shortcut, "|" splits the ribbon text into two lines; "Open|File"
                ' becomes "Open", a line break and "File" in both text and tooltip.
                If _sc = Keys.None Then
                    If _RibbonItem IsNot Nothing Then
                        _RibbonItem.Text = _Text.Replace(" ", "_").Replace("|", neueZeile)
                        _RibbonItem.ToolTip = _Text.Replace("|", neueZeile)
                    End If
                Else
                    ' Keys.ToString lists a combination with the key first and the modifiers after
                    ' it, separated by ", ", as in "S, Control"; each modifier part keeps a
                    ' leading space, which the IndexOf checks below tolerate.
                    Dim EP As String() = Split(_sc.ToString(), ",")
                    For i As Integer = 0 To EP.Length - 1
                        ' A two-character part starting with "D" is a digit key, so "D5" is shown
                        ' as "5"; function keys such as "F5" also have two characters but are kept
                        ' as they are.
                        If EP(i).Length = 2 Then
                            If EP(i).StartsWith("D") Then EP(i) = EP(i).Substring(1)
                        ElseIf EP(i).IndexOf("Control") > -1 Then
                            EP(i) = trans.Late(1137, "Strg")
                        ElseIf EP(i).IndexOf("Shift") > -1 Then
                            EP(i) = trans.Late(1138, "Umschalt")
                        ElseIf EP(i).IndexOf("Alt") > -1 Then
                            EP(i) = trans.Late(1139, "Alt")
                        ElseIf EP(i).IndexOf("Del") > -1 Then
                            EP(i) = trans.Late(1140, "Entf")
                        ElseIf EP(i).IndexOf("Ins") > -1 Then
                            EP(i) = trans.Late(1141, "Einfg")
                        End If
                    Next
                    ' Builds the label with the modifiers first and the key last: "S, Control"
                    ' gives the Control label, a space and "S".
                    Dim RIS As String = ""
                    For i As Integer = 1 To EP.Length - 1
                        RIS = RIS & EP(i) & " "
                    Next
                    RIS = RIS & EP(0)
                    If _RibbonItem IsNot Nothing Then
                        ' The underscored text and the shortcut label go on separate lines of the
                        ' button; the tooltip shows the same label under the unmodified text.
                        _RibbonItem.Text = _Text.Replace(" ", "_") & neueZeile & RIS
                        _RibbonItem.ToolTip = _Text & neueZeile & RIS
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Uses the same index in both image lists under imgs, small for the menu and ribbon small
        ''' image, big for the ribbon button, so the two lists must be kept in the same order.
        ''' </summary>
        Public Property Image As Integer
            Get
                Return _ImgIndex
            End Get
            Set(value As Integer)
                _ImgIndex = value
                ' A negative index, such as the default -1, leaves any images already set
                ' untouched, so an image cannot be removed through this property.
                If _ImgIndex >= 0 Then
                    MenuItem.Image = imgs.imgsMainMenuSmall.Images(_ImgIndex)
                    If _RibbonItem IsNot Nothing Then
                        _RibbonItem.Image = imgs.imgsMainMenuBig.Images(_ImgIndex)
                        _RibbonItem.SmallImage = imgs.imgsMainMenuSmall.Images(_ImgIndex)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Empties the ribbon drop-down and the parent's submenu. The parent's submenu also holds
        ''' this item's own menu entry, which AddSplitButton put there, so that entry goes too. Only
        ''' items with a parent may call this.
        ''' </summary>
        Public Sub ClearDropDown()
            _RibbonItem.DropDownItems.Clear()
            ParentMenuItem.MenuItem.DropDownItems.Clear()
        End Sub

        ''' <summary>
        ''' Adds an entry to both the ribbon button's drop-down and the parent's submenu, so it
        ''' needs setParent to have been called, which only AddSplitButton does.
        ''' </summary>
        Public Function AddDropDown(txt As String, Optional ImgIndex As Integer = -1, _
            Optional SC As Keys = Keys.None, Optional ch As EventHandler = Nothing) As MenueItem
            Dim MI As MenueItem = New MenueItem(txt, ImgIndex, SC, ch)
            _RibbonItem.DropDownItems.Add(MI.RibbonItem)
            ParentMenuItem.MenuItem.DropDownItems.Add(MI.MenuItem)
            Return MI
        End Function
        ''' <summary>
        ''' Stores the header item whose submenu receives this item's drop-down entries in the
        ''' classic menu.
        ''' </summary>
        Public Sub setParent(Parent As MenueItem)
            ParentMenuItem = Parent
        End Sub
    End Class
#End Region
#Region "ColorTable"
    ''' <summary>
    ''' Derives two families of shades, one from a base color and one from its complement, each with
    ''' a plain, lighter and darker variants and a text color.
    ''' </summary>
    Public Class BaseColors
        Public BaseColorLightLight As Color
        Public BaseColorLight As Color
        Public BaseColorDark As Color
        Public BaseColorDarkDark As Color
        Public BaseColorText As Color
        Public BaseColor As Color

        Public InvertedColorLightLight As Color
        Public InvertedColorLight As Color
        Public InvertedColorDark As Color
        Public InvertedColorDarkDark As Color
        Public InvertedColorText As Color
        Public InvertedColor As Color
        ''' <summary>
        ''' The text color is kept as given; only the background color is brightened and shaded.
        ''' </summary>
        Public Sub New(_BaseColor As Color, _BaseColorText As Color)
            setColors(_BaseColor, _BaseColorText)
        End Sub
        ''' <summary>
        ''' Any base alpha is discarded, since every derived color comes from the three-channel
        ''' FromArgb, which makes it opaque. Calling this again recomputes every field from the new
        ''' inputs.
        ''' </summary>
        Public Sub setColors(_BaseColor As Color, _BaseColorText As Color)
            BaseColor = _BaseColor
            BaseColorText = _BaseColorText
            ' Dark base colors are lifted by 127 per channel when no channel is above 128.
            ' (40,60,100) has a maximum of 100 and becomes (167,187,227). No channel can pass 255,
            ' because each is at most 128 before the shift.
            Dim max As Integer = Math.Max(Math.Max(BaseColor.R, BaseColor.G), BaseColor.B)
            If max > 128 Then
            Else
                BaseColor = Color.FromArgb(127 + BaseColor.R, 127 + BaseColor.G, 127 + BaseColor.B)
            End If

            ' The lightest shade is the base times 1.0625, capped at 255. For (167,187,227) it is
            ' (177,199,241), with CInt rounding each channel.
            BaseColorLightLight = Color.FromArgb(Math.Min(255, CInt((BaseColor.R * 1.0625))), Math.Min(255, CInt((BaseColor.G * 1.0625))), _
                                                Math.Min(255, CInt((BaseColor.B * 1.0625))))
            ' The three other shades scale by 0.95, 0.67 and 0.44 and need no cap. For
            ' (167,187,227) they give (159,178,216), (112,125,152) and (73,82,100).
            BaseColorLight = Color.FromArgb(CInt((BaseColor.R * 0.95)), CInt((BaseColor.G * 0.95)), _
                                                CInt((BaseColor.B * 0.95)))
            BaseColorDark = Color.FromArgb(CInt((BaseColor.R * 0.67)), CInt((BaseColor.G * 0.67)), _
                                                CInt((BaseColor.B * 0.67)))
            BaseColorDarkDark = Color.FromArgb(CInt((BaseColor.R * 0.44)), CInt((BaseColor.G * 0.44)), _
                                                CInt((BaseColor.B * 0.44)))

            ' The complement of the adjusted base: (167,187,227) gives (88,68,28), which the next
            ' step lifts to (215,195,155).
            InvertedColor = Color.FromArgb(255 - BaseColor.R, 255 - BaseColor.G, 255 - BaseColor.B)
            ' Same lift as for the base. Pure black shows both edges: the base becomes
            ' (127,127,127), its complement (128,128,128) has a maximum of exactly 128 and is
            ' lifted to white (255,255,255).
            max = Math.Max(Math.Max(InvertedColor.R, InvertedColor.G), InvertedColor.B)
            If max > 128 Then
            Else
                InvertedColor = Color.FromArgb(127 + InvertedColor.R, 127 + InvertedColor.G, 127 + InvertedColor.B)
            End If
            ' Complement of the unmodified text color; no lift is applied to it.
            InvertedColorText = Color.FromArgb(255 - BaseColorText.R, 255 - BaseColorText.G, 255 - BaseColorText.B)
            ' The inverted shades use the same four factors as the base shades, so (215,195,155)
            ' gives a light shade of (204,185,147).
            InvertedColorLightLight = Color.FromArgb(Math.Min(255, CInt((InvertedColor.R * 1.0625))), Math.Min(255, CInt((InvertedColor.G * 1.0625))), _
                                                Math.Min(255, CInt((InvertedColor.B * 1.0625))))
            InvertedColorLight = Color.FromArgb(CInt((InvertedColor.R * 0.95)), CInt((InvertedColor.G * 0.95)), _
                                                CInt((InvertedColor.B * 0.95)))
            InvertedColorDark = Color.FromArgb(CInt((InvertedColor.R * 0.67)), CInt((InvertedColor.G * 0.67)), _
                                                CInt((InvertedColor.B * 0.67)))
            InvertedColorDarkDark = Color.FromArgb(CInt((InvertedColor.R * 0.44)), CInt((InvertedColor.G * 0.44)), _
                                                CInt((InvertedColor.B * 0.44)))
        End Sub
    End Class
    ''' <summary>
    ''' Passes the custom table to the professional renderer, which asks the table's overridden
    ''' properties for each color it paints.
    ''' </summary>
    Public Class MyToolStripRenderer
        Inherits ToolStripProfessionalRenderer
        Public Sub New(Colors As MyColorTable)
            MyBase.New(Colors)
        End Sub
    End Class

    ''' <summary>
    ''' A professional color table whose color properties all read from an editable dictionary. The
    ''' preset builders and the file loader only need to write dictionary entries, and the renderer
    ''' sees the result through the overrides.
    ''' </summary>
    Public Class MyColorTable
        Inherits ProfessionalColorTable

        ''' <summary>
        ''' Each member is named after the base-class property it replaces; the file loader depends
        ''' on this, because it turns property names from the file into members with Enum.Parse.
        ''' </summary>
        Enum tblkey
            ButtonCheckedHighlight
            ButtonCheckedHighlightBorder
            ButtonCheckedGradientBegin
            ButtonCheckedGradientMiddle
            ButtonCheckedGradientEnd
            ButtonSelectedHighlight
            ButtonSelectedHighlightBorder
            ButtonSelectedBorder
            ButtonSelectedGradientBegin
            ButtonSelectedGradientMiddle
            ButtonSelectedGradientEnd
            ButtonPressedHighlight
            ButtonPressedHighlightBorder
            ButtonPressedBorder
            ButtonPressedGradientBegin
            ButtonPressedGradientMiddle
            ButtonPressedGradientEnd
            CheckBackground
            CheckSelectedBackground
            CheckPressedBackground
            GripDark
            GripLight
            ImageMarginGradientBegin
            ImageMarginGradientMiddle
            ImageMarginGradientEnd
            ImageMarginRevealedGradientBegin
            ImageMarginRevealedGradientMiddle
            ImageMarginRevealedGradientEnd
            MenuStripGradientBegin
            MenuStripGradientEnd
            MenuItemSelected
            MenuItemBorder
            MenuBorder
            MenuItemSelectedGradientBegin
            MenuItemSelectedGradientEnd
            MenuItemPressedGradientBegin
            MenuItemPressedGradientMiddle
            MenuItemPressedGradientEnd
            RaftingContainerGradientBegin
            RaftingContainerGradientEnd
            SeparatorDark
            SeparatorLight
            StatusStripGradientBegin
            StatusStripGradientEnd
            ToolStripBorder
            ToolStripDropDownBackground
            ToolStripGradientBegin
            ToolStripGradientMiddle
            ToolStripGradientEnd
            ToolStripContentPanelGradientBegin
            ToolStripContentPanelGradientEnd
            ToolStripPanelGradientBegin
            ToolStripPanelGradientEnd
            OverflowButtonGradientBegin
            OverflowButtonGradientMiddle
            OverflowButtonGradientEnd
        End Enum
        ''' <summary>
        ''' The dictionary made by this initializer is replaced in the constructor; every tblkey
        ''' member then has an entry, so the getters below always find their key.
        ''' </summary>
        Public tbl As New Dictionary(Of tblkey, Color)
        ''' <summary>
        ''' Seeds every key with the base class's color, except ButtonSelectedHighlightBorder, which
        ''' starts as green. Keys that a preset or color file leaves out keep these values.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' MyBase calls reach the base-class implementations directly, not the overrides below,
            ' which would read this dictionary while it is still being built.
            tbl = New Dictionary(Of tblkey, Color) _
            From {{tblkey.ButtonSelectedHighlight, MyBase.ButtonSelectedHighlight},
            {tblkey.ButtonSelectedHighlightBorder, Color.Green},
            {tblkey.ButtonSelectedBorder, MyBase.ButtonSelectedBorder},
            {tblkey.ButtonSelectedGradientBegin, MyBase.ButtonSelectedGradientBegin},
            {tblkey.ButtonSelectedGradientMiddle, MyBase.ButtonSelectedGradientMiddle},
            {tblkey.ButtonSelectedGradientEnd, MyBase.ButtonSelectedGradientEnd},
            {tblkey.ButtonPressedHighlight, MyBase.ButtonPressedHighlight},
            {tblkey.ButtonPressedHighlightBorder, MyBase.ButtonPressedHighlightBorder},
            {tblkey.ButtonPressedBorder, MyBase.ButtonPressedBorder},
            {tblkey.ButtonPressedGradientBegin, MyBase.ButtonPressedGradientBegin},
            {tblkey.ButtonPressedGradientMiddle, MyBase.ButtonPressedGradientMiddle},
            {tblkey.ButtonPressedGradientEnd, MyBase.ButtonPressedGradientEnd},
            {tblkey.ButtonCheckedHighlight, MyBase.ButtonCheckedHighlight},
            {tblkey.ButtonCheckedHighlightBorder, MyBase.ButtonCheckedHighlightBorder},
            {tblkey.ButtonCheckedGradientBegin, MyBase.ButtonCheckedGradientBegin},
            {tblkey.ButtonCheckedGradientMiddle, MyBase.ButtonCheckedGradientMiddle},
            {tblkey.ButtonCheckedGradientEnd, MyBase.ButtonCheckedGradientEnd},
            {tblkey.CheckBackground, MyBase.CheckBackground},
            {tblkey.CheckSelectedBackground, MyBase.CheckSelectedBackground},
            {tblkey.CheckPressedBackground, MyBase.CheckPressedBackground},
            {tblkey.GripDark, MyBase.GripDark},
            {tblkey.GripLight, MyBase.GripLight},
            {tblkey.ImageMarginGradientBegin, MyBase.ImageMarginGradientBegin},
            {tblkey.ImageMarginGradientMiddle, MyBase.ImageMarginGradientMiddle},
            {tblkey.ImageMarginGradientEnd, MyBase.ImageMarginGradientEnd},
            {tblkey.ImageMarginRevealedGradientBegin, MyBase.ImageMarginRevealedGradientBegin},
            {tblkey.ImageMarginRevealedGradientMiddle, MyBase.ImageMarginRevealedGradientMiddle},
            {tblkey.ImageMarginRevealedGradientEnd, MyBase.ImageMarginRevealedGradientEnd},
            {tblkey.MenuStripGradientBegin, MyBase.MenuStripGradientBegin},
            {tblkey.MenuStripGradientEnd, MyBase.MenuStripGradientEnd},
            {tblkey.MenuItemSelected, MyBase.MenuItemSelected},
            {tblkey.MenuItemBorder, MyBase.MenuItemBorder},
            {tblkey.MenuItemSelectedGradientBegin, MyBase.MenuItemSelectedGradientBegin},
            {tblkey.MenuItemSelectedGradientEnd, MyBase.MenuItemSelectedGradientEnd},
            {tblkey.MenuItemPressedGradientBegin, MyBase.MenuItemPressedGradientBegin},
            {tblkey.MenuItemPressedGradientMiddle, MyBase.MenuItemPressedGradientMiddle},
            {tblkey.MenuItemPressedGradientEnd, MyBase.MenuItemPressedGradientEnd},
            {tblkey.MenuBorder, MyBase.MenuBorder},
            {tblkey.ToolStripBorder, MyBase.ToolStripBorder},
            {tblkey.ToolStripDropDownBackground, MyBase.ToolStripDropDownBackground},
            {tblkey.ToolStripGradientBegin, MyBase.ToolStripGradientBegin},
            {tblkey.ToolStripGradientMiddle, MyBase.ToolStripGradientMiddle},
            {tblkey.ToolStripGradientEnd, MyBase.ToolStripGradientEnd},
            {tblkey.ToolStripContentPanelGradientBegin, MyBase.ToolStripContentPanelGradientBegin},
            {tblkey.ToolStripContentPanelGradientEnd, MyBase.ToolStripContentPanelGradientEnd},
            {tblkey.ToolStripPanelGradientBegin, MyBase.ToolStripPanelGradientBegin},
            {tblkey.ToolStripPanelGradientEnd, MyBase.ToolStripPanelGradientEnd},
            {tblkey.RaftingContainerGradientBegin, MyBase.RaftingContainerGradientBegin},
            {tblkey.RaftingContainerGradientEnd, MyBase.RaftingContainerGradientEnd},
            {tblkey.SeparatorDark, MyBase.SeparatorDark},
            {tblkey.SeparatorLight, MyBase.SeparatorLight},
            {tblkey.StatusStripGradientBegin, MyBase.StatusStripGradientBegin},
            {tblkey.StatusStripGradientEnd, MyBase.StatusStripGradientEnd},
            {tblkey.OverflowButtonGradientBegin, MyBase.OverflowButtonGradientBegin},
            {tblkey.OverflowButtonGradientMiddle, MyBase.OverflowButtonGradientMiddle},
            {tblkey.OverflowButtonGradientEnd, MyBase.OverflowButtonGradientEnd}}
        End Sub
        ''' <summary>
        ''' Each override returns the dictionary entry of the same name, so a change to tbl takes
        ''' effect wherever the renderer asks for that color.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedHighlight As Color
            Get
                Return tbl(tblkey.ButtonSelectedHighlight)
            End Get
        End Property
        ''' <summary>
        ''' Returns green unless a preset or the color file has set this key, since the constructor
        ''' seeds it with green instead of the base value.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedHighlightBorder As Color
            Get
                Return tbl(tblkey.ButtonSelectedHighlightBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedHighlight As Color
            Get
                Return tbl(tblkey.ButtonPressedHighlight)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedHighlightBorder As Color
            Get
                Return tbl(tblkey.ButtonPressedHighlightBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedHighlight As Color
            Get
                Return tbl(tblkey.ButtonCheckedHighlight)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedHighlightBorder As Color
            Get
                Return tbl(tblkey.ButtonCheckedHighlightBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedBorder As Color
            Get
                Return tbl(tblkey.ButtonPressedBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedBorder As Color
            Get
                Return tbl(tblkey.ButtonSelectedBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Color
            Get
                Return tbl(tblkey.ButtonCheckedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As Color
            Get
                Return tbl(tblkey.ButtonCheckedGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Color
            Get
                Return tbl(tblkey.ButtonCheckedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
            Get
                Return tbl(tblkey.ButtonSelectedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color
            Get
                Return tbl(tblkey.ButtonSelectedGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
            Get
                Return tbl(tblkey.ButtonSelectedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
            Get
                Return tbl(tblkey.ButtonPressedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color
            Get
                Return tbl(tblkey.ButtonPressedGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
            Get
                Return tbl(tblkey.ButtonPressedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property CheckBackground As Color
            Get
                Return tbl(tblkey.CheckBackground)
            End Get
        End Property
        Public Overrides ReadOnly Property CheckSelectedBackground As Color
            Get
                Return tbl(tblkey.CheckSelectedBackground)
            End Get
        End Property
        Public Overrides ReadOnly Property CheckPressedBackground As Color
            Get
                Return tbl(tblkey.CheckPressedBackground)
            End Get
        End Property
        Public Overrides ReadOnly Property GripDark As Color
            Get
                Return tbl(tblkey.GripDark)
            End Get
        End Property
        Public Overrides ReadOnly Property GripLight As Color
            Get
                Return tbl(tblkey.GripLight)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return tbl(tblkey.ImageMarginGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Return tbl(tblkey.ImageMarginGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return tbl(tblkey.ImageMarginGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin As Color
            Get
                Return tbl(tblkey.ImageMarginRevealedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle As Color
            Get
                Return tbl(tblkey.ImageMarginRevealedGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd As Color
            Get
                Return tbl(tblkey.ImageMarginRevealedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientBegin As Color
            Get
                Return tbl(tblkey.MenuStripGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientEnd As Color
            Get
                Return tbl(tblkey.MenuStripGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return tbl(tblkey.MenuItemSelected)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return tbl(tblkey.MenuItemBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
            Get
                Return tbl(tblkey.MenuItemSelectedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
            Get
                Return tbl(tblkey.MenuItemSelectedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
            Get
                Return tbl(tblkey.MenuItemPressedGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientMiddle As Color
            Get
                Return tbl(tblkey.MenuItemPressedGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
            Get
                Return tbl(tblkey.MenuItemPressedGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Return tbl(tblkey.MenuBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripBorder As Color
            Get
                Return tbl(tblkey.ToolStripBorder)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                Return tbl(tblkey.ToolStripDropDownBackground)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientBegin As Color
            Get
                Return tbl(tblkey.ToolStripGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
            Get
                Return tbl(tblkey.ToolStripGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientEnd As Color
            Get
                Return tbl(tblkey.ToolStripGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin As Color
            Get
                Return tbl(tblkey.ToolStripContentPanelGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd As Color
            Get
                Return tbl(tblkey.ToolStripContentPanelGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripPanelGradientBegin As Color
            Get
                Return tbl(tblkey.ToolStripPanelGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripPanelGradientEnd As Color
            Get
                Return tbl(tblkey.ToolStripPanelGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property RaftingContainerGradientBegin As Color
            Get
                Return tbl(tblkey.RaftingContainerGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property RaftingContainerGradientEnd As Color
            Get
                Return tbl(tblkey.RaftingContainerGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Return tbl(tblkey.SeparatorDark)
            End Get
        End Property
        Public Overrides ReadOnly Property SeparatorLight As Color
            Get
                Return tbl(tblkey.SeparatorLight)
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientBegin As Color
            Get
                Return tbl(tblkey.StatusStripGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientEnd As Color
            Get
                Return tbl(tblkey.StatusStripGradientEnd)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientBegin As Color
            Get
                Return tbl(tblkey.OverflowButtonGradientBegin)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientMiddle As Color
            Get
                Return tbl(tblkey.OverflowButtonGradientMiddle)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientEnd As Color
            Get
                Return tbl(tblkey.OverflowButtonGradientEnd)
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Docking theme used for the Office 2007 and 2010 styles and for any unmapped style: the
    ''' VS2005 theme with the skin built by getDockingColors and a 4-pixel splitter.
    ''' </summary>
    Public Class DockingBisOffice_2010
        Inherits VS2005Theme
        Public Sub New(_Skin As DockPanelSkin)
            ' Replaces the theme's skin with the table-derived one, so the dock colors follow the
            ' same palette as the menus.
            Skin = _Skin
            Measures.SplitterSize = 4
        End Sub
    End Class

    ''' <summary>
    ''' Docking theme for the Office 2013 style: like the 2010 variant, but it also swaps in the
    ''' VS2003 dock pane strip factory, so dock pane strips are created by that factory.
    ''' </summary>
    Public Class DockingAbOffice_2013
        Inherits VS2005Theme
        Public Sub New(_Skin As DockPanelSkin)
            Skin = _Skin
            Measures.SplitterSize = 4
            ' Replaces only the dock pane strip factory; the other parts of the VS2005 theme stay
            ' as they are.
            Extender.DockPaneStripFactory = New VS2003Theme.VS2003DockPaneStripFactory()
        End Sub
    End Class
#End Region
End Module
