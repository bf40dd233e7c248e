''' <summary>
''' The styling jobs of the ribbon, each through the Designer as frmMain's handlers call it.
''' </summary>
Public Class DesignerTests
    Inherits ThemeTestBase

    ''' <summary>
    ''' Ink is ARGB 255, 18, 52, 86, which is 12, 34, 56 in hex, so every CSS rule expected from it
    ''' reads #123456.
    ''' </summary>
    Private Shared ReadOnly Ink As Color = Color.FromArgb(255, 18, 52, 86)
    ''' <summary>
    ''' A 13 px bold italic Arial font with no underline, coloured Ink; FontRule is the text each
    ''' font setter is expected to write from it.
    ''' </summary>
    Private Shared ReadOnly Font As New CssFont(13, "Arial", True, True, False, Ink)
    ''' <summary>
    ''' Used with Assert.Matches as a regular expression, so \s+ accepts any whitespace between
    ''' declarations, but the declarations must come in this order.
    ''' </summary>
    Private Const FontRule As String = "font-size: 13px;\s+font-family: Arial;\s+font-weight: bold;\s+font-style: italic;\s+text-decoration: none;\s+color: #123456;"

    <Fact>
    Public Sub DocumentBackground()
        ' Each setter is checked twice: once through the CSS rule it writes and once through the
        ' value read back from the getter.
        Designer.DocumentBackgroundColor = Ink
        Assert.Contains("background-color: #123456;", Rule("SkinLayout.css", "BODY"))
        Assert.Equal(Ink.ToArgb, Designer.DocumentBackgroundColor.ToArgb)

        Dim picture = Path.Combine(Folder, "picture.png")
        Using b As New Bitmap(2, 2)
            b.Save(picture)
        End Using
        ' After the path is set, the picture is in the image folder as docbackground.png, and the
        ' BODY rule points at it under theme/images.
        Designer.DocumentBackgroundImage = picture
        Assert.True(File.Exists(ImageFolder + "docbackground.png"))
        Assert.Contains("theme/images/docbackground.png')", Rule("SkinLayout.css", "BODY"))

        Designer.DocumentBackgroundRepeat = BackgroundRepeat.RepeatY
        Assert.Contains("background-repeat: repeat-y;", Rule("SkinLayout.css", "BODY"))
        Assert.Equal(BackgroundRepeat.RepeatY, Designer.DocumentBackgroundRepeat)

        ' The third argument, 50, comes back as the height of formbackground.png. The
        ' half-transparent first colour (alpha 128) shows at the top-left pixel, and the range 120
        ' to 140 accepts an alpha near 128 rather than exactly 128.
        Designer.DocumentBackgroundGradient = New GradientDefinition(Color.FromArgb(128, 255, 0, 0), Color.Blue, 50)
        Assert.Equal(50, Toolbox.GetImageHeight("formbackground.png"))
        Assert.InRange(Toolbox.GetImageColor("formbackground.png", 0, 0).A, 120, 140)
        Assert.Equal(128, Designer.DocumentBackgroundGradient.Color1.A)

        ' Removing the image points BODY at empty.gif instead of dropping the url, and the getter
        ' then returns an empty path.
        Designer.RemoveDocumentBackgroundImage()
        Assert.Contains("theme/images/empty.gif')", Rule("SkinLayout.css", "BODY"))
        Assert.Equal("", Designer.DocumentBackgroundImage)
    End Sub

    <Fact>
    Public Sub Page()
        ' One colour reaches both Skin.css and SkinLayout.css and regenerates content_bkg.gif,
        ' which is expected to be 23 px high.
        Designer.PageBackgroundColor = Ink
        Assert.Contains("background: #123456;", Rule("Skin.css", ".FormButtonsBar"))
        Assert.Contains("background-color: #123456;", Rule("SkinLayout.css", "#SkinContent"))
        Assert.Equal(23, Toolbox.GetImageHeight("content_bkg.gif"))

        ' Padding 8 sets the header's side margins and the widths: #Content is 781 px and
        ' #SkinOutline 803 px, 22 px apart.
        Designer.Padding = 8
        Assert.Contains("margin: 0px 8px 0px 8px;", Rule("SkinLayout.css", "#Header"))
        Assert.Contains("width: 781px;", Rule("SkinLayout.css", "#Content"))
        Assert.Contains("width: 803px;", Rule("SkinLayout.css", "#SkinOutline"))

        Designer.Offset = 20
        Assert.Contains("margin-top: 20px;", Rule("SkinLayout.css", "#LoginSkinOutline"))

        ' With a 3 px border, #SkinOutline grows by 4 px (803 to 807) and #Content shrinks by 4 px
        ' (781 to 777), so border width feeds into the same widths that Padding sets.
        Designer.PageBorderColor = Ink
        Designer.PageBorderWidth = 3
        Designer.PageBorderStyle = "dashed"
        Assert.Matches("border-color: #123456;\s+border-style: dashed;\s+border-width: 3px;", Rule("SkinLayout.css", "#SkinContent"))
        Assert.Contains("width: 807px;", Rule("SkinLayout.css", "#SkinOutline"))
        Assert.Contains("width: 777px;", Rule("SkinLayout.css", "#Content"))

        ' The header colour regenerates header_bkg.gif, expected to be 20 px high.
        Designer.HeaderColor = Ink
        Assert.Equal(20, Toolbox.GetImageHeight("header_bkg.gif"))
        Designer.HeaderFont = Font
        Assert.Matches(FontRule, Rule("SkinLayout.css", "#Header .Account"))
        Assert.Equal("Arial", Designer.HeaderFont.FontFamily)

        Designer.PageLinkColor = Ink
        Assert.Contains("color: #123456;", Rule("Skin.css", "A"))
    End Sub

    <Fact>
    Public Sub Footer()
        Designer.FooterFont = Font
        Designer.FooterLinkColor = Ink
        Assert.Matches(FontRule, Rule("SkinLayout.css", "#Footer"))
        Assert.Contains("color: #123456;", Rule("SkinLayout.css", "#Footer A"))
        Assert.True(Designer.FooterFont.Italic)
    End Sub

    <Fact>
    Public Sub TopMenu()
        ' Glow mode is set before the colour; under Solid, the pixel at row 29 of the image is
        ' expected to be exactly the background colour.
        Designer.TopMenuGlowMode = GlowMode.Solid
        Designer.TopMenuBackgroundColor = Ink
        Assert.Equal(Ink.ToArgb, Pixel("top_menu_bkg.gif", 0, 29))
        Designer.TopMenuHoverColor = Color.Red
        Assert.Equal(Color.Red.ToArgb, Pixel("top_menu_hover_bkg.gif", 0, 0))

        ' A 40 px menu gives 13 px of top and bottom padding on item spans and a 40 px high hover
        ' image.
        Designer.TopMenuHeight = 40
        Assert.Contains("height: 40px;", Rule("SkinLayout.css", "#TopMenu"))
        Assert.Contains("padding: 13px 10px 13px 10px;", Rule("Menus.css", ".TopMenu ul.AspNet-Menu li span"))
        Assert.Equal(40, Toolbox.GetImageHeight("top_menu_hover_bkg.gif"))

        Designer.TopMenuSplitterWidth = 3
        Designer.TopMenuSplitterColor = Ink
        Assert.Contains("border-right: solid 3px #123456;", Rule("Menus.css", ".TopMenu ul.AspNet-Menu li a"))

        Designer.TopMenuTopBorderWidth = 2
        Designer.TopMenuTopBorderColor = Ink
        Designer.TopMenuBottomBorderWidth = 4
        Designer.TopMenuBottomBorderColor = Ink
        ' The top border comes out as one shorthand declaration and the bottom border as three
        ' separate declarations, in this order.
        Assert.Matches("border-top: solid 2px #123456;\s+border-bottom-width: 4px;\s+border-bottom-style: solid;\s+border-bottom-color: #123456;", Rule("SkinLayout.css", "#TopMenu"))

        Designer.TopMenuFontColor = Ink
        Designer.TopMenuFontHoverColor = Color.Red
        Assert.Contains("color: #123456;", Rule("Menus.css", ".TopMenu ul.AspNet-Menu li span"))
        Assert.Contains("color: #FF0000;", Rule("Menus.css", ".TopMenu ul.AspNet-Menu li.AspNet-Menu-Hover a:hover"))
        ' The height set earlier survives the later border and colour setters.
        Assert.Equal(40, Designer.TopMenuHeight)
    End Sub

    <Fact>
    Public Sub SecondaryMenu()
        ' The border colour also reaches left_menu_header.gif at pixel (0, 10).
        Designer.SecondaryMenuBackgroundColor = Ink
        Designer.SecondaryMenuBorderColor = Color.Red
        Assert.Contains("background-color: #123456;", Rule("Menus.css", ".LeftMenu ul"))
        Assert.Contains("border: solid 1px #FF0000;", Rule("SkinLayout.css", "#Left .Menu"))
        Assert.Equal(Color.Red.ToArgb, Pixel("left_menu_header.gif", 0, 10))

        ' Moving the menu to the right floats #Center right and opens submenus 190 px to the left.
        Designer.SecondaryMenuPosition = Position.Right
        Assert.Contains("float: Right;", Rule("SkinLayout.css", "#Center"))
        Assert.Contains("left: -190px;", Rule("Menus.css", ".LeftMenu ul.AspNet-Menu ul"))

        ' Left padding 3 shows as the last margin value, top padding 25 is expected as top: 10px,
        ' and #Content becomes 786 px wide.
        Designer.SecondaryMenuLeftPadding = 3
        Designer.SecondaryMenuTopPadding = 25
        Assert.Matches("top: 10px;[^}]+margin: 0px 5px 0px 3px;", Rule("SkinLayout.css", "#Left"))
        Assert.Contains("width: 786px;", Rule("SkinLayout.css", "#Content"))

        Designer.SecondaryMenuGlowMode = GlowMode.Solid
        Designer.SecondaryMenuRoundedCorners = False
        Designer.SecondaryMenuHoverColor = Ink
        ' With Solid glow and square corners, the hover image has the border-hover colour at its
        ' corner and the hover colour inside at (5, 5); the plain border colour set earlier stays
        ' Red.
        Designer.SecondaryMenuBorderHoverColor = Color.Lime
        Assert.Equal(Color.Lime.ToArgb, Pixel("left_menu_hover_bkg.gif", 0, 0))
        Assert.Equal(Ink.ToArgb, Pixel("left_menu_hover_bkg.gif", 5, 5))
        Assert.Equal(Color.Red.ToArgb, Designer.SecondaryMenuBorderColor.ToArgb)
        Assert.Equal(GlowMode.Solid, Designer.SecondaryMenuGlowMode)

        Designer.SecondaryMenuTitleFont = Font
        Designer.SecondaryMenuLinksFont = Font
        Assert.Matches(FontRule, Rule("SkinLayout.css", "#Left .MenuHeader"))
        Assert.Matches(FontRule, Rule("Menus.css", ".LeftMenu ul.AspNet-Menu li a"))
    End Sub

    <Fact>
    Public Sub Containers()
        ' With square corners, pixel (3, 0) of the left header image shows the border colour; the
        ' two Content rules write the border shorthand in different orders.
        Designer.ContainerGlowMode = GlowMode.Solid
        Designer.ContainerRoundedCorners = False
        Designer.ContainerColor = Ink
        Designer.ContainerBorderColor = Color.Red
        Assert.Contains("border: solid 1px #FF0000;", Rule("Containers.css", ".LoginContainer .Content"))
        Assert.Contains("border: #FF0000 1px solid;", Rule("Containers.css", ".PopUpContainer .Content"))
        Assert.Equal(Color.Red.ToArgb, Pixel("module_header_left.gif", 3, 0))
        Assert.Equal(Ink.ToArgb, Pixel("module_header_bkg.gif", 0, 10))

        ' With rounded corners back on, the corner pixel is expected to take the page background
        ' colour.
        Designer.ContainerRoundedCorners = True
        Assert.Equal(Designer.PageBackgroundColor.ToArgb, Pixel("module_header_left.gif", 0, 0))
    End Sub

    <Fact>
    Public Sub BreadCrumb()
        ' Style, width and colour combine into one border-bottom shorthand that follows the
        ' background declaration.
        Designer.BreadCrumbBackgroundColor = Ink
        Designer.BreadCrumbBorderStyle = "dotted"
        Designer.BreadCrumbBorderWidth = 2
        Designer.BreadCrumbBorderColor = Color.Red
        Assert.Matches("background: #123456;\s+border-bottom: dotted 2px #FF0000;", Rule("SkinLayout.css", "#Breadcrumb"))

        Designer.BreadCrumbFont = Font
        Designer.BreadCrumbLinkFont = Font
        Assert.Matches(FontRule, Rule("SkinLayout.css", "#Breadcrumb .CurrentNode span.Huge"))
        Assert.Matches(FontRule, Rule("SkinLayout.css", "#Breadcrumb .Path A"))
        Assert.Equal(2, Designer.BreadCrumbBorderWidth)
    End Sub

    <Fact>
    Public Sub RightPanel()
        Designer.RightPanelTitleFont = Font
        ' A position of 70 is expected to come out as top: 5px in #Right, while the getter still
        ' returns 70.
        Designer.RightPanelPosition = 70
        Assert.Matches(FontRule, Rule("Skin.css", ".RightBlockTitle"))
        Assert.Contains("top: 5px;", Rule("SkinLayout.css", "#Right"))
        Assert.Equal(70, Designer.RightPanelPosition)
    End Sub

End Class
