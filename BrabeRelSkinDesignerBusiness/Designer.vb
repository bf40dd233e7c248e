' Lets a caller edit a skin theme: each getter reads a ThemeManager setting by lowercase key with
' a default, and each setter saves the new value under that key, then has the command manager
' execute a command from CommandFactory. Many setters read sibling properties back from the
' settings and pass them along, so one command gets every input it needs. Undo and Redo use the
' same command manager, whose CssChanged and ImagingChanged events are relayed to callers, the
' latter only after CssManager replaces image paths in every stylesheet. Save and SaveAs write all
' stylesheets before the theme settings.
Imports BrabeRel.SkinDesigner.Business.Css
Imports System.Drawing

Public Class Designer

#Region "Declarations and Variables"
    ''' <summary>
    ''' Protected so derived classes can reach the stylesheets; its Files dictionary is the one
    ''' given to the command factory.
    ''' </summary>
    Protected _cssmanager As Css.CssManager
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below receive its CssChanged and ImagingChanged
    ''' events; the value is taken from CommandManager.Instance when each Designer is built.
    ''' </summary>
    Private WithEvents _commgr As CommandManager = CommandManager.Instance
    ''' <summary>
    ''' Built from the same Files dictionary that SaveCss and ResetImages loop over.
    ''' </summary>
    Private _comfactory As CommandFactory
    ''' <summary>
    ''' Target that Save passes to ThemeManager.SaveTheme; SaveAs uses its own argument and leaves
    ''' this field unchanged, so a later Save still goes to the original path.
    ''' </summary>
    Private _path As String
    ''' <summary>
    ''' Passed unchanged to every SaveTheme call; nothing changes it after construction.
    ''' </summary>
    Private _themename As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The CssManager has to be created before the factory, because the factory is given its Files
    ''' dictionary; the path and theme name are only stored here.
    ''' </summary>
    Public Sub New(ByVal Path As String, ByVal ThemeName As String)
        _path = Path
        _cssmanager = New Css.CssManager()
        _comfactory = New CommandFactory(_cssmanager.Files)
        _themename = ThemeName
    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' These four members forward straight to the command manager and keep no state of their own.
    ''' </summary>
    Public Function CanUndo() As Boolean
        Return _commgr.CanUndo()
    End Function

    Public Function CanRedo() As Boolean
        Return _commgr.CanRedo()
    End Function


    Public Sub Undo()
        _commgr.Undo()
    End Sub

    Public Sub Redo()
        _commgr.Redo()
    End Sub

#Region "Pages"

#Region "Page"

#Region "Background Color"
    ''' <summary>
    ''' Every setter below keeps this order: the setting is saved first, then the command runs, so
    ''' the stored value has already changed if building or executing the command throws. Getters
    ''' re-read the setting on each call, which is why setters that read sibling properties always
    ''' see the latest saved values.
    ''' </summary>
    Public Property DocumentBackgroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("documentbackgroundcolor", "#000000")
        End Get
        Set(ByVal value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("documentbackgroundcolor", value, False)
            _commgr.ExecuteCommand(_comfactory.GetDocumentBackGroundCommand(value))
        End Set
    End Property
#End Region

#Region "Background Image"
    ''' <summary>
    ''' The enum is saved as its name through ToString and read back through
    ''' GetSettingsBackgroundRepeat, with Repeat as the fallback.
    ''' </summary>
    Public Property DocumentBackgroundRepeat() As BackgroundRepeat
        Get
            Return ThemeManager.GetSettingsBackgroundRepeat("documentbackgroundrepeat", BackgroundRepeat.Repeat)
        End Get
        Set(ByVal value As BackgroundRepeat)
            ThemeManager.SaveSetting("documentbackgroundrepeat", value.ToString)
            _commgr.ExecuteCommand(_comfactory.GetDocumentBackgroundRepeatCommand(value))
        End Set
    End Property

    ''' <summary>
    ''' The image is stored and sent to the command as the caller's string, without any check here.
    ''' </summary>
    Public Property DocumentBackgroundImage() As String
        Get
            Return ThemeManager.GetSetting("documentbackgroundimage", "")
        End Get
        Set(ByVal value As String)
            ThemeManager.SaveSetting("documentbackgroundimage", value)
            _commgr.ExecuteCommand(_comfactory.GetDocumentBackgroundImageCommand(value))
        End Set
    End Property

    ''' <summary>
    ''' Clears the stored setting and runs a dedicated removal command, rather than going through
    ''' the DocumentBackgroundImage setter with an empty value.
    ''' </summary>
    Public Sub RemoveDocumentBackgroundImage()
        ThemeManager.SaveSetting("documentbackgroundimage", "")
        _commgr.ExecuteCommand(_comfactory.GetRemoveDocumentBackgroundImageCommand())
    End Sub
#End Region

#Region "Background Gradient"
    ''' <summary>
    ''' No default is passed here, so what an unset gradient reads back as is left to ThemeManager.
    ''' </summary>
    Public Property DocumentBackgroundGradient() As GradientDefinition
        Get
            Return ThemeManager.GetSettingsGradientDefinition("documentbackgroundgradient")
        End Get
        Set(ByVal value As GradientDefinition)
            ThemeManager.SaveSettingGradientDefinition("documentbackgroundgradient", value)
            _commgr.ExecuteCommand(_comfactory.GetDocumentBackgroundGradientCommand(value))
        End Set
    End Property


#End Region

#End Region

#End Region

#Region "Footer"

    ''' <summary>
    ''' The value must not be Nothing, since its six members are read one by one to build the footer
    ''' font command.
    ''' </summary>
    Public Property FooterFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("footerfont")
        End Get
        Set(ByVal value As CssFont)
            ThemeManager.SaveSettingsFont("footerfont", value)
            _commgr.ExecuteCommand(_comfactory.GetFooterFontCommand(value.FontSize, value.FontFamily, value.Bold, value.Italic, value.Underline, value.Color))
        End Set
    End Property

    ''' <summary>
    ''' A single colour goes straight into its own command with no sibling values.
    ''' </summary>
    Public Property FooterLinkColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("footerlinkcolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("footerlinkcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetFooterLinkColorCommand(Value))
        End Set
    End Property

#End Region

#Region "Page Container"
    ''' <summary>
    ''' ContainerColor's command is built with PageBackgroundColor, so after the page command the
    ''' setter re-assigns ContainerColor and HeaderColor to their own current values. Because the
    ''' page colour is already saved, ContainerColor's setter reads the new one; each re-assignment
    ''' saves its setting again and runs one more command, so one page colour change sends three
    ''' commands through the command manager.
    ''' </summary>
    Public Property PageBackgroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("pagebackgroundcolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("pagebackgroundcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetPageColorCommand(Value))
            Me.ContainerColor = Me.ContainerColor
            Me.HeaderColor = Me.HeaderColor
        End Set
    End Property

    ''' <summary>
    ''' Saved as an Integer and read back through CType, so the stored text has to convert to a
    ''' whole number; the same holds for every integer property below that reads through CType.
    ''' </summary>
    Public Property Padding() As Integer
        Get
            Return CType(ThemeManager.GetSetting("pagepadding", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("pagepadding", Value)
            _commgr.ExecuteCommand(_comfactory.GetPagePaddingCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' Follows the same save-then-command pattern as Padding under its own key.
    ''' </summary>
    Public Property Offset() As Integer
        Get
            Return CType(ThemeManager.GetSetting("pageoffset", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("pageoffset", Value)
            _commgr.ExecuteCommand(_comfactory.GetPageOffsetCommand(Value))
        End Set
    End Property
    Public Property PageBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("pagebordercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("pagebordercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetPageBorderColorCommand(Value))
        End Set
    End Property
    Public Property PageBorderWidth() As Integer
        Get
            Return CType(ThemeManager.GetSetting("pageborderwidth", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("pageborderwidth", Value)
            _commgr.ExecuteCommand(_comfactory.GetPageBorderWidthCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' The style is free text passed to the command as given; nothing here checks it against valid
    ''' border styles.
    ''' </summary>
    Public Property PageBorderStyle() As String
        Get
            Return ThemeManager.GetSetting("pageborderstyle", "")
        End Get
        Set(ByVal Value As String)
            ThemeManager.SaveSetting("pageborderstyle", Value)
            _commgr.ExecuteCommand(_comfactory.GetPageBorderStyleCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' Besides callers, PageBackgroundColor's setter assigns this property its current value, which
    ''' reruns the header colour command.
    ''' </summary>
    Public Property HeaderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("headercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("headercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetHeaderColorCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' The value must not be Nothing; the command is built by GetAccountFontCommand from the font's
    ''' six members.
    ''' </summary>
    Public Property HeaderFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("headerfont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("headerfont", Value)
            _commgr.ExecuteCommand(_comfactory.GetAccountFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property

    ''' <summary>
    ''' Unlike most colours here, the fallback is not black.
    ''' </summary>
    Public Property PageLinkColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("pagelinkcolor", "#0153a4")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("pagelinkcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetPageLinkColorCommand(Value))
        End Set
    End Property

#End Region

#Region "Top Menu"

    ''' <summary>
    ''' The top menu image command also needs the height and glow mode, so their current values are
    ''' read back from the settings and passed with the new colour.
    ''' </summary>
    Public Property TopMenuBackgroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenubackgroundcolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenubackgroundcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuImageCommand(Value, Me.TopMenuHeight, Me.TopMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' The hover colour gets its own command, with the same height and glow mode inputs as the
    ''' background colour.
    ''' </summary>
    Public Property TopMenuHoverColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenuhovercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenuhovercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuHoverColorCommand(Value, Me.TopMenuHeight, Me.TopMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' Sends the new height together with both menu colours and the glow mode, so this one command
    ''' gets every input that the two colour setters send separately.
    ''' </summary>
    Public Property TopMenuHeight() As Integer
        Get
            Return CType(ThemeManager.GetSetting("topmenuheight", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("topmenuheight", Value)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuHeightCommand(Value, Me.TopMenuBackgroundColor, Me.TopMenuHoverColor, Me.TopMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' Splitter and border widths and colours each map to one command with no sibling values.
    ''' </summary>
    Public Property TopMenuSplitterWidth() As Integer
        Get
            Return CType(ThemeManager.GetSetting("topmenusplitterwidth", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("topmenusplitterwidth", Value)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuSplitterWidthCommand(Value))
        End Set
    End Property
    Public Property TopMenuSplitterColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenusplittercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenusplittercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuSplitterColorCommand(Value))
        End Set
    End Property
    Public Property TopMenuTopBorderWidth() As Integer
        Get
            Return CType(ThemeManager.GetSetting("topmenutopborderwidth", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("topmenutopborderwidth", Value)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuTopBorderWidthCommand(Value))
        End Set
    End Property
    Public Property TopMenuTopBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenutopbordercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenutopbordercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuTopBorderColorCommand(Value))
        End Set
    End Property
    Public Property TopMenuBottomBorderWidth() As Integer
        Get
            Return CType(ThemeManager.GetSetting("topmenubottomborderwidth", ""), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("topmenubottomborderwidth", Value)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuBottomBorderWidthCommand(Value))
        End Set
    End Property
    Public Property TopMenuBottomBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenubottombordercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenubottombordercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuBottomBorderColorCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' Stored by name with Contrast as the fallback. A new mode reuses the height command with the
    ''' current height and both colours, because that command is the one that takes all four inputs.
    ''' </summary>
    Public Property TopMenuGlowMode() As GlowMode
        Get
            Return ThemeManager.GetSettingsGlowMode("topmenuglowmode", GlowMode.Contrast)
        End Get
        Set(ByVal value As GlowMode)
            ThemeManager.SaveSetting("topmenuglowmode", value.ToString)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuHeightCommand(Me.TopMenuHeight, Me.TopMenuBackgroundColor, Me.TopMenuHoverColor, value))
        End Set
    End Property
    ''' <summary>
    ''' Font colours default to white rather than black.
    ''' </summary>
    Public Property TopMenuFontColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenufontcolor", "#ffffff")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenufontcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuFontColorCommand(Value))
        End Set
    End Property
    Public Property TopMenuFontHoverColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("topmenuhoverfontcolor", "#ffffff")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("topmenuhoverfontcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetTopMenuHoverFontColorCommand(Value))
        End Set
    End Property
#End Region

#Region "Secondary Menu"

    ''' <summary>
    ''' All four secondary menu colour setters call GetSecondaryMenuColorCommand with the arguments
    ''' in the order background, title background, gradient, border, replacing only their own
    ''' argument. For example, setting the border colour sends the stored background, title and
    ''' gradient colours followed by the new border colour.
    ''' </summary>
    Public Property SecondaryMenuBackgroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenubackgroundcolor", "#000000")
        End Get
        Set(ByVal value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenubackgroundcolor", value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuColorCommand(value, Me.SecondaryMenuTitleBackGroundColor, Me.SecondaryMenuGradientColor, Me.SecondaryMenuBorderColor))
        End Set
    End Property
    Public Property SecondaryMenuTitleBackGroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenutitlebackgroundcolor", "#f9fdff")
        End Get
        Set(ByVal value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenutitlebackgroundcolor", value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuColorCommand(Me.SecondaryMenuBackgroundColor, value, Me.SecondaryMenuGradientColor, Me.SecondaryMenuBorderColor))
        End Set
    End Property

    Public Property SecondaryMenuBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenubordercolor", "#86b9f7")
        End Get
        Set(ByVal value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenubordercolor", value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuColorCommand(Me.SecondaryMenuBackgroundColor, Me.SecondaryMenuTitleBackGroundColor, Me.SecondaryMenuGradientColor, value))
        End Set
    End Property
    Public Property SecondaryMenuGradientColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenugradientcolor", "#96cbfc")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenugradientcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuColorCommand(Me.SecondaryMenuBackgroundColor, Me.SecondaryMenuTitleBackGroundColor, Value, Me.SecondaryMenuBorderColor))
        End Set
    End Property
    ''' <summary>
    ''' Enum.Parse is told to ignore case, so any letter case of a Position name is accepted; stored
    ''' text that is not a Position name makes Parse throw ArgumentException.
    ''' </summary>
    Public Property SecondaryMenuPosition() As Position
        Get
            Return [Enum].Parse(GetType(Position), ThemeManager.GetSetting("secondarymenuposition", ""), True)
        End Get
        Set(ByVal Value As Position)
            ThemeManager.SaveSetting("secondarymenuposition", Value.ToString)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuPositionCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' The three padding setters send left, top, right in that order. For example, setting the
    ''' right padding to 12 while left is 1 and top is 0 sends (1, 0, 12). These defaults are
    ''' integers rather than strings.
    ''' </summary>
    Public Property SecondaryMenuLeftPadding() As Integer
        Get
            Return CType(ThemeManager.GetSetting("secondarymenuleftpadding", 1), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("secondarymenuleftpadding", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuPaddingCommand(Value, Me.SecondaryMenuTopPadding, Me.SecondaryMenuRightPadding))
        End Set
    End Property
    Public Property SecondaryMenuRightPadding() As Integer
        Get
            Return CType(ThemeManager.GetSetting("secondarymenurightpadding", 10), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("secondarymenurightpadding", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuPaddingCommand(Me.SecondaryMenuLeftPadding, Me.SecondaryMenuTopPadding, Value))
        End Set
    End Property
    Public Property SecondaryMenuTopPadding() As Integer
        Get
            Return CType(ThemeManager.GetSetting("secondarymenutoppadding", 0), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("secondarymenutoppadding", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuPaddingCommand(Me.SecondaryMenuLeftPadding, Value, Me.SecondaryMenuRightPadding))
        End Set
    End Property
    ''' <summary>
    ''' The hover command also takes the secondary menu background, border hover colour, rounded
    ''' corners and glow mode; the four hover-related setters each replace only their own argument.
    ''' </summary>
    Public Property SecondaryMenuHoverColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenuhovercolor", "#f9fdff")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenuhovercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuHoverCommand(Value, Me.SecondaryMenuBackgroundColor, Me.SecondaryMenuBorderHoverColor, Me.SecondaryMenuRoundedCorners, Me.SecondaryMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' The stored value is read back through CType to Boolean, so it must be a Boolean literal or a
    ''' number.
    ''' </summary>
    Public Property SecondaryMenuRoundedCorners() As Boolean
        Get
            Return CType(ThemeManager.GetSetting("secondarymenuroundedcorners", True), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ThemeManager.SaveSetting("secondarymenuroundedcorners", value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuHoverCommand(Me.SecondaryMenuHoverColor, Me.SecondaryMenuBackgroundColor, Me.SecondaryMenuBorderHoverColor, value, Me.SecondaryMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' Gradient is the fallback when no glow mode is stored.
    ''' </summary>
    Public Property SecondaryMenuGlowMode() As GlowMode
        Get
            Return ThemeManager.GetSettingsGlowMode("secondarymenuglowmode", GlowMode.Gradient)
        End Get
        Set(ByVal Value As GlowMode)
            ThemeManager.SaveSetting("secondarymenuglowmode", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuHoverCommand(Me.SecondaryMenuHoverColor, Me.SecondaryMenuBackgroundColor, Me.SecondaryMenuBorderHoverColor, Me.SecondaryMenuRoundedCorners, Value))
        End Set
    End Property
    Public Property SecondaryMenuBorderHoverColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("secondarymenuborderhovercolor", "#a3d3ff")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("secondarymenuborderhovercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuHoverCommand(Me.SecondaryMenuHoverColor, Me.SecondaryMenuBackgroundColor, Value, Me.SecondaryMenuRoundedCorners, Me.SecondaryMenuGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' As with the other font properties, the value must not be Nothing.
    ''' </summary>
    Public Property SecondaryMenuTitleFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("secondarymenutitlefont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("secondarymenutitlefont", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuTitleFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property
    Public Property SecondaryMenuLinksFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("secondarymenulinksfont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("secondarymenulinksfont", Value)
            _commgr.ExecuteCommand(_comfactory.GetSecondaryMenuLinksFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property

#End Region


#Region "Container"

    ''' <summary>
    ''' The four container setters all call GetContainerColorCommand with colour, page background,
    ''' border colour, rounded corners and glow mode, replacing only their own argument. Because the
    ''' page background is one of those inputs, PageBackgroundColor's setter re-assigns this
    ''' property to regenerate the container with the new page colour.
    ''' </summary>
    Public Property ContainerColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("containercolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("containercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetContainerColorCommand(Value, Me.PageBackgroundColor, Me.ContainerBorderColor, Me.ContainerRoundedCorners, Me.ContainerGlowMode))
        End Set
    End Property
    Public Property ContainerBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("containerbordercolor", "#7f7f7f")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("containerbordercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetContainerColorCommand(Me.ContainerColor, Me.PageBackgroundColor, Value, Me.ContainerRoundedCorners, Me.ContainerGlowMode))
        End Set
    End Property
    ''' <summary>
    ''' The default is the string true, which CType converts to True when nothing is stored.
    ''' </summary>
    Public Property ContainerRoundedCorners() As Boolean
        Get
            Return CType(ThemeManager.GetSetting("containerroundedcorners", "true"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ThemeManager.SaveSetting("containerroundedcorners", Value)
            _commgr.ExecuteCommand(_comfactory.GetContainerColorCommand(Me.ContainerColor, Me.PageBackgroundColor, Me.ContainerBorderColor, Value, Me.ContainerGlowMode))
        End Set
    End Property
    Public Property ContainerGlowMode() As GlowMode
        Get
            Return ThemeManager.GetSettingsGlowMode("containerglowmode", GlowMode.TopGlow)
        End Get
        Set(ByVal Value As GlowMode)
            ThemeManager.SaveSetting("containerglowmode", Value.ToString)
            _commgr.ExecuteCommand(_comfactory.GetContainerColorCommand(Me.ContainerColor, Me.PageBackgroundColor, Me.ContainerBorderColor, Me.ContainerRoundedCorners, Value))
        End Set
    End Property

#End Region

#Region "BreadCrumb"
    ''' <summary>
    ''' The breadcrumb setters each send only their own value to a dedicated command.
    ''' </summary>
    Public Property BreadCrumbBackgroundColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("breadcrumbbackgroundcolor", "#000000")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("breadcrumbbackgroundcolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbBackGroundColorCommand(Value))
        End Set
    End Property
    Public Property BreadCrumbFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("breadcrumbfont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("breadcrumbfont", Value)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property

    Public Property BreadCrumbLinkFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("breadcrumblinkfont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("breadcrumblinkfont", Value)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbLinkFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property
    ''' <summary>
    ''' Free text with solid as the fallback; it is not checked against valid border styles.
    ''' </summary>
    Public Property BreadCrumbBorderStyle() As String
        Get
            Return ThemeManager.GetSetting("breadcrumbborderstyle", "solid")
        End Get
        Set(ByVal Value As String)
            ThemeManager.SaveSetting("breadcrumbborderstyle", Value)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbBorderStyleCommand(Value))
        End Set
    End Property
    ''' <summary>
    ''' The default is given as the string 1 and converted through CType like the stored value.
    ''' </summary>
    Public Property BreadCrumbBorderWidth() As Integer
        Get
            Return CType(ThemeManager.GetSetting("breadcrumbborderwidth", "1"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("breadcrumbborderwidth", Value)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbBorderWidthCommand(Value))
        End Set
    End Property
    Public Property BreadCrumbBorderColor() As System.Drawing.Color
        Get
            Return ThemeManager.GetSettingsColor("breadcrumbbordercolor", "#86b9f7")
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ThemeManager.SaveSettingsColor("breadcrumbbordercolor", Value, False)
            _commgr.ExecuteCommand(_comfactory.GetBreadCrumbBorderColorCommand(Value))
        End Set
    End Property
#End Region


#Region "Right Panel Title"

    Public Property RightPanelTitleFont() As CssFont
        Get
            Return ThemeManager.GetSettingsFont("rightpaneltitlefont")
        End Get
        Set(ByVal Value As CssFont)
            ThemeManager.SaveSettingsFont("rightpaneltitlefont", Value)
            _commgr.ExecuteCommand(_comfactory.GetRightPanelTitleFontCommand(Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Value.Color))
        End Set
    End Property
#End Region

#Region "Right Panel Position"
    ''' <summary>
    ''' The position is stored and sent as given, with 0 as the fallback and no range check here.
    ''' </summary>
    Public Property RightPanelPosition() As Integer
        Get
            Return ThemeManager.GetSetting("rightpanelposition", 0)
        End Get
        Set(ByVal Value As Integer)
            ThemeManager.SaveSetting("rightpanelposition", Value)
            _commgr.ExecuteCommand(_comfactory.GetRightPanelPositionCommand(Value))
        End Set
    End Property
#End Region

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Pairs each stylesheet's Name with its current Text, in the dictionary's enumeration order.
    ''' ToList builds a new list on every read, so callers get a snapshot that later edits do not
    ''' update.
    ''' </summary>
    Public ReadOnly Property AllCss() As List(Of KeyValuePair(Of String, String))
        Get
            Return _cssmanager.Files.Select(Function(f) New KeyValuePair(Of String, String)(f.Value.Name, f.Value.Text)).ToList
        End Get
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Stylesheets are written before ThemeManager.SaveTheme, so if a stylesheet save throws, the
    ''' theme settings are not saved.
    ''' </summary>
    Public Sub Save()
        _cssmanager.SaveCss()
        ThemeManager.SaveTheme(_path, _themename)
    End Sub

    ''' <summary>
    ''' Uses the same order as Save, but the theme goes to the given path. SaveCss takes no path, so
    ''' the stylesheets are written wherever their own CssFile objects save to.
    ''' </summary>
    Public Sub SaveAs(ByVal Path As System.String)
        _cssmanager.SaveCss()
        ThemeManager.SaveTheme(Path, _themename)
    End Sub

    ''' <summary>
    ''' Calls ThemeManager.Cleanup and stops listening to the command manager. Edits not saved are
    ''' not written first.
    ''' </summary>
    Public Sub CloseTheme()
        ThemeManager.Cleanup(False)
        ' Setting the WithEvents field to Nothing detaches both handlers below, and any later
        ' undo, redo or setter call dereferences Nothing and throws, so CloseTheme must be the
        ' last call on this object.
        _commgr = Nothing
    End Sub

    ''' <summary>
    ''' Unlike Save, this does not call SaveCss first.
    ''' </summary>
    Public Sub ExportTheme(ByVal Destination As String)
        ThemeManager.ExportTheme(Destination)
    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' Raised once for each CssChanged from the command manager, passing on the manager's sender
    ''' and arguments unchanged.
    ''' </summary>
    Public Event CssChanged(ByVal Sender As Object, ByVal e As CssChangedEventArgs)
    Public Event ImagingChanged(ByVal Sender As Object, ByVal e As EventArgs)

    Private Sub _commgr_CssChanged(ByVal Sender As Object, ByVal E As Business.CssChangedEventArgs) Handles _commgr.CssChanged
        RaiseEvent CssChanged(Sender, E)
    End Sub

    ''' <summary>
    ''' ResetImages runs ReplaceImages with e.ImagePath on every stylesheet before the event is
    ''' raised, so handlers of ImagingChanged see stylesheets that have already been updated.
    ''' </summary>
    Private Sub _commgr_ImagingChanged(ByVal Sender As Object, ByVal e As ImagingChangedEventArgs) Handles _commgr.ImagingChanged
        _cssmanager.ResetImages(e.ImagePath)
        RaiseEvent ImagingChanged(Sender, e)
    End Sub

#End Region

End Class
