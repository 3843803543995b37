''' <summary>
''' Builds two menus that run in parallel for a form: a ribbon control added to the form's controls
''' and a classic MainMenu returned through the ByRef parameter. Callers go from AddTab to
''' MenueTab.AddPanel to MenuePanel.AddItem. Each step creates a ribbon element and a menu element
''' together, so every command exists in both menus. The panel does not get its own menu item and
''' reuses its tab's item, so panel items go straight into the tab's dropdown. HideRibbon and
''' ShowRibbon switch which of the two menus is visible.
''' </summary>
Public Class Menue
    Private Ribbon As New Ribbon
    Private WithEvents MainMenu As MainMenu
    Public Sub New(ByVal Controls As Control.ControlCollection, ByRef Menu As MainMenu)
        Dim Font As Font = Ribbon.Font
        Dim TabFont As Font = Ribbon.RibbonTabFont
        ' Height is three body-font heights plus one tab-font height plus 61 pixels. For example,
        ' fonts of height 13 give 39 + 13 + 61 = 113.
        Ribbon.Height = 3 * Font.Height + TabFont.Height + 2 * 30 + 1
        Ribbon.OrbStyle = RibbonOrbStyle.Office_2010
        Ribbon.CaptionBarVisible = False
        Ribbon.OrbVisible = False
        ' The constructor always passes "Classic", so only that branch runs here.
        RibbonColorSelect("Classic")
        Controls.Add(Ribbon)
        MainMenu = New MainMenu
        ' Assigning through ByRef makes the caller's variable point at this same MainMenu, so the
        ' tabs added later show up in the caller's menu.
        Menu = MainMenu
    End Sub

    Public Function AddTab(ByVal txt$) As MenueTab
        AddTab = New MenueTab(txt)
        Ribbon.Tabs.Add(AddTab.RibbonTab)
        MainMenu.MenuItems.Add(AddTab.MenuTab)
    End Function

    Public Sub HideRibbon()
        Ribbon.Visible = False
        For Each Tab As MenuItem In MainMenu.MenuItems
            Tab.Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Selects Tabs(0), so at least one tab must have been added before this is called.
    ''' </summary>
    Public Sub ShowRibbon()
        For Each Tab As MenuItem In MainMenu.MenuItems
            Tab.Visible = False
        Next
        Ribbon.Visible = True
        Ribbon.ActiveTab = Ribbon.Tabs(0)
    End Sub

    Private Sub RibbonColorSelect(ByVal Farbschema As String)
        ' "Classic" and "SE_Silver" change colors on the current color table in place. The other
        ' names replace the table with a new instance.
        Select Case Farbschema
            Case "Classic"
                Theme.ColorTable.RibbonBackground = SystemColors.Control
                Theme.ColorTable.TabContentNorth = SystemColors.ControlLightLight
                Theme.ColorTable.TabContentSouth = SystemColors.Control
                Theme.ColorTable.PanelBackgroundSelected = SystemColors.ControlLight
                Theme.ColorTable.Text = SystemColors.ControlText
                Theme.ColorTable.PanelTextBackground = SystemColors.ControlDark
                Theme.ColorTable.TabNorth = SystemColors.ControlDark
                Theme.ColorTable.TabSouth = SystemColors.ControlLightLight
                Theme.ColorTable.TabBorder = SystemColors.ControlDarkDark
                Theme.ColorTable.SeparatorDark = SystemColors.ControlDarkDark
            Case "SE_Silver"
                Theme.ColorTable.RibbonBackground = Color.FromArgb(255, 208, 212, 221)
                Theme.ColorTable.TabContentNorth = Color.FromArgb(255, 222, 225, 235)
                Theme.ColorTable.TabContentSouth = Color.FromArgb(255, 255, 255, 255)
                Theme.ColorTable.PanelBackgroundSelected = Color.FromArgb(255, 242, 243, 245)
                Theme.ColorTable.Text = Color.FromArgb(255, 100, 100, 100)
                Theme.ColorTable.PanelTextBackground = Color.FromArgb(255, 183, 186, 193)
                Theme.ColorTable.TabNorth = Color.FromArgb(255, 242, 243, 247)
                Theme.ColorTable.TabSouth = Color.FromArgb(255, 245, 248, 253)
                Theme.ColorTable.TabBorder = Color.FromArgb(255, 0, 0, 0)
            Case "Blau"
            Case "Blue"
                Theme.ColorTable = New RibbonProfesionalRendererColorTableBlue
            Case "Black"
                Theme.ColorTable = New RibbonProfesionalRendererColorTableBlack
            Case "Green"
                Theme.ColorTable = New RibbonProfesionalRendererColorTableGreen
            Case "Halloween"
                Theme.ColorTable = New RibbonProfesionalRendererColorTableHalloween
            Case "JellyBelly"
                Theme.ColorTable = New RibbonProfesionalRendererColorTableJellyBelly
            Case "Purple"
                Theme.ColorTable = New RibbonProfesionalRendererColorTablePurple
            Case Else
                Theme.ColorTable = New RibbonProfesionalRendererColorTable
        End Select
    End Sub

End Class

Public Class MenueTab
    Public ReadOnly Property RibbonTab() As RibbonTab
        Get
            Return _RibbonTab
        End Get
    End Property
    Public ReadOnly Property MenuTab() As MenuItem
        Get
            Return _MenuTab
        End Get
    End Property
    ''' <summary>
    ''' Setting Enabled changes only the classic menu item; the ribbon tab is left as it is.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
            _MenuTab.Enabled = value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(value As Boolean)
            _Visible = value
            _MenuTab.Visible = value
            _RibbonTab.Visible = value
        End Set
    End Property

    Private _RibbonTab As New RibbonTab
    Private _MenuTab As MenuItem
    Private _Enabled As Boolean
    Private _Visible As Boolean
    Public Sub New(ByVal txt As String)
        _RibbonTab.Text = txt
        ' In WinForms menus, the leading "&" makes the first letter of the text the access key.
        _MenuTab = New MenuItem("&" + txt)
        _Enabled = True
        _Visible = True
    End Sub

    ''' <summary>
    ''' A separator item goes into the tab's dropdown only when the dropdown already holds items. A
    ''' panel titled "-" is kept out of the ribbon, so its items appear only in the classic menu.
    ''' </summary>
    Public Function AddPanel(ByVal txt$) As MenuePanel
        AddPanel = New MenuePanel(_MenuTab, txt)
        If Not _MenuTab Is Nothing Then
            If _MenuTab.MenuItems.Count > 0 Then
                Dim sb As New UltimateMenus.KunalMenuItem
                sb.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.SolidStyle
                sb.BackColor = SystemColors.ControlLightLight
                sb.ShowHiliteOverSideBar = True
                sb.HighLightForeColor = sb.ForeColor
                sb.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.MS_OfficeColor
                sb.HiliteColor = Color.Lavender
                sb.Text = "-"
                _MenuTab.MenuItems.Add(sb)

            End If
        End If
        If Not _RibbonTab Is Nothing Then
            If Not AddPanel.RibbonPanel.Text.Equals("-") Then
                _RibbonTab.Panels.Add(AddPanel.RibbonPanel)
            End If
        End If
    End Function
End Class

Public Class MenuePanel
    Public RibbonPanel As RibbonPanel
    Private MenuPanel As MenuItem
    Public Sub New(ByVal MenuTab As MenuItem, ByVal txt As String)
        ' This is the tab's own MenuItem, not a new submenu, so items added here sit directly in
        ' the tab's dropdown.
        MenuPanel = MenuTab
        RibbonPanel = New RibbonPanel
        RibbonPanel.ButtonMoreVisible = False
        RibbonPanel.Text = txt
    End Sub

    Public Function AddItem(ByVal txt$, Optional ByVal ImgIndex As Integer = -1, Optional ByVal SC As Shortcut = Shortcut.None, Optional ByVal ch As EventHandler = Nothing) As MenueItem
        AddItem = New MenueItem(txt, ImgIndex, SC, ch)
        If Not MenuPanel Is Nothing Then
            MenuPanel.MenuItems.Add(AddItem.MenuItem)
        End If
        If Not RibbonPanel Is Nothing Then
            ' A ribbon separator goes between consecutive buttons in a panel, but not before the
            ' first one.
            If RibbonPanel.Items.Count > 0 Then RibbonPanel.Items.Add(New RibbonSeparator)
            RibbonPanel.Items.Add(AddItem.RibbonItem)
        End If
    End Function

End Class

Public Class MenueItem
    Public ReadOnly Property RibbonItem() As RibbonButton
        Get
            Return _RibbonItem
        End Get
    End Property
    Public MenuItem As New UltimateMenus.KunalMenuItem
    Private _RibbonItem As New RibbonButton
    ''' <summary>
    ''' Line break used in ribbon button captions.
    ''' </summary>
    Private neueZeile$ = vbCrLf
    Private _sc As Shortcut
    Private _Enabled As Boolean = True
    Private _Visible As Boolean = True
    Private _Text As String
    Private _ImgIndex As Integer

    Public Sub New(ByVal txt$, Optional ByVal ImgIndex% = -1, Optional ByVal SC As Shortcut = Shortcut.None, Optional ByVal ch As EventHandler = Nothing)
        MenuItem.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.SolidStyle
        MenuItem.BackColor = SystemColors.ControlLightLight
        MenuItem.ShowHiliteOverSideBar = True
        MenuItem.HighLightForeColor = MenuItem.ForeColor
        MenuItem.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.MS_OfficeColor
        MenuItem.HiliteColor = Color.Lavender
        ' _sc must be set before Text is assigned, because the Text setter reads it to build the
        ' ribbon caption.
        _sc = SC
        MenuItem.Shortcut = SC
        Image = ImgIndex
        Text = txt
        ' The same handler is attached to both the menu item and the ribbon button, so clicking
        ' either one runs it.
        If Not ch Is Nothing Then
            AddHandler MenuItem.Click, ch
            AddHandler _RibbonItem.Click, ch
        End If
    End Sub

    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
            MenuItem.Enabled = value
            _RibbonItem.Enabled = value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(value As Boolean)
            _Visible = value
            MenuItem.Visible = value
            _RibbonItem.Visible = value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
            MenuItem.Text = "&" + _Text
            ' Spaces become underscores in the ribbon caption. With no shortcut, "|" marks a line
            ' break, so "Open|File" becomes "Open" CRLF "File". With a shortcut, the shortcut's
            ' enum name goes on a second line, so "Save As" with Ctrl+S gives "Save_As" CRLF
            ' "CtrlS" and any "|" is kept.
            If _sc = Shortcut.None Then
                _RibbonItem.Text = _Text.Replace(" ", "_").Replace("|", neueZeile)
            Else
                _RibbonItem.Text = _Text.Replace(" ", "_") + neueZeile + _sc.ToString
            End If
        End Set
    End Property
    Public Property Image() As Integer
        Get
            Return _ImgIndex
        End Get
        Set(value As Integer)
            _ImgIndex = value
            ' A negative index assigns no image, and it does not clear an image set earlier. The
            ' small image list supplies the menu icon and the ribbon small image; the big list
            ' supplies the ribbon's large image.
            If _ImgIndex >= 0 Then
                MenuItem.Image = imgs.imgsMainMenuSmall.Images(_ImgIndex)
                _RibbonItem.Image = imgs.imgsMainMenuBig.Images(_ImgIndex)
                _RibbonItem.SmallImage = imgs.imgsMainMenuSmall.Images(_ImgIndex)
            End If
        End Set
    End Property

End Class
