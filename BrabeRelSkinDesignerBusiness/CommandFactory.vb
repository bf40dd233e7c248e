' Turns skin-designer settings into command objects that edit the theme's CSS files and regenerate
' its background images. Each method builds CssCommand objects against one CssFile from the shared
' dictionary, or ImageOperationsCommand objects that draw a named image of a given size.
' Multi-step settings are bundled into a CompositeCommand, so the caller gets one command per
' setting. Methods here only construct commands; none of them runs one. Several methods read
' current CSS values, such as widths, margins, border widths and colours, to derive new ones, so
' their output depends on the state of the files at call time.
Imports System.Drawing
Imports System.Windows.Forms
Imports BrabeRel.SkinDesigner.Business.ImageOperations
Imports BrabeRel.SkinDesigner.Business.Css

''' <summary>
''' Hands out one command-building method per designer setting, all working on the same set of CSS
''' files given at construction.
''' </summary>
Public Class CommandFactory

	''' <summary>
	''' CSS files keyed by their role. The indexer throws KeyNotFoundException if a method asks for
	''' a role the caller did not supply, so the dictionary must hold every CssFileType used below.
	''' </summary>
	Dim files As Dictionary(Of CssFileType, CssFile)

	Friend Sub New(ByVal cssFiles As Dictionary(Of CssFileType, CssFile))
		' Only the reference is stored, so later changes the caller makes to the dictionary are
		' seen by every method.
		files = cssFiles
	End Sub

	''' <summary>
	''' Pairs an image copy with a CSS rule so BODY shows the chosen picture from the theme's
	''' temporary images folder.
	''' </summary>
	Friend Function GetDocumentBackgroundImageCommand(ByVal ImagePath As String) As CommandBase
		' Keeps the original extension, so "C:\pics\a.jpg" becomes "docbackground.jpg". A path
		' with no extension yields a bare "docbackground".
		Dim ext = System.IO.Path.GetExtension(ImagePath)
		' The target path is joined by plain concatenation, so TempPath's result is used as a
		' prefix exactly as returned.
		Dim imgCommand1 = New ReplaceImageCommand(Toolbox.TempPath() & "TemporaryFiles\App_Themes\theme\images\" & "docbackground" & ext, ImagePath)
		Dim cssCommand1 = New CssCommand(files(CssFileType.SkinLayout), "BODY", "background-image", "url('file:///" & (Toolbox.TempPath() & "TemporaryFiles\App_Themes\theme\images\" & "docbackground" & ext).Replace("\", "/") & "')")
		Return New CompositeCommand(imgCommand1, cssCommand1)
	End Function

	''' <summary>
	''' Builds a vertical gradient for #form1, not BODY, as a one-pixel-wide PNG whose height comes
	''' from the gradient definition.
	''' </summary>
	Friend Function GetDocumentBackgroundGradientCommand(ByVal GradientDefinition As GradientDefinition) As CommandBase
		Dim cssCommand = New CssCommand(files(CssFileType.SkinLayout), "#form1", "background-image", "url('file:///" & (Toolbox.TempPath() & "TemporaryFiles\App_Themes\theme\images\" & "formbackground.png").Replace("\", "/") & "')")
		' One column of pixels is enough because the rule added next tiles the image horizontally.
		Dim imageCommand = New ImageOperationsCommand("formbackground.png", 1, GradientDefinition.Height, New GradientOperation(GradientDefinition.Color1, GradientDefinition.Color2))
		' repeat-x stretches the one-pixel strip across the full width of the form.
		Dim cssCommand2 = New CssCommand(files(CssFileType.SkinLayout), "#form1", "background-repeat", "repeat-x")
		Return New CompositeCommand(cssCommand, imageCommand, cssCommand2)
	End Function

	''' <summary>
	''' Clears the document picture by pointing BODY at empty.gif in the images folder rather than
	''' removing the background-image property.
	''' </summary>
	Friend Function GetRemoveDocumentBackgroundImageCommand() As CommandBase
		Return New CssCommand(files(CssFileType.SkinLayout), "BODY", "background-image", "url('file:///" & (Toolbox.TempPath() & "TemporaryFiles\App_Themes\theme\images\empty.gif").Replace("\", "/") & "')")
	End Function

	''' <summary>
	''' Maps the enum to its CSS keyword. Any value other than Repeat, RepeatX or RepeatY falls
	''' through to "no-repeat".
	''' </summary>
	Friend Function GetDocumentBackgroundRepeatCommand(ByVal BackgroundRepeat As BackgroundRepeat) As CommandBase
		Dim style As String = String.Empty
		If BackgroundRepeat = BackgroundRepeat.Repeat Then
			style = "repeat"
		ElseIf BackgroundRepeat = BackgroundRepeat.RepeatX Then
			style = "repeat-x"
		ElseIf BackgroundRepeat = BackgroundRepeat.RepeatY Then
			style = "repeat-y"
		Else
			style = "no-repeat"
		End If

		Return New CssCommand(files(CssFileType.SkinLayout), "BODY", "background-repeat", style)
	End Function

	''' <summary>
	''' Sets only the BODY colour and leaves any background image in place.
	''' </summary>
	Friend Function GetDocumentBackGroundCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Return New CssCommand(files(CssFileType.SkinLayout), "BODY", "background-color", Toolbox.GetHexColor(Color))
	End Function

	''' <summary>
	''' Regenerates the 1x20 header strip as a gradient that ends in the current #LoginSkinContent
	''' background colour, so the header blends into the content. That colour is read when this
	''' method runs, so later content colour changes do not update the header.
	''' </summary>
	Friend Function GetHeaderColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Dim contentColor = files(CssFileType.SkinLayout).GetCssValue("#LoginSkinContent", "background-color").ToColor()
		Return New ImageOperationsCommand("header_bkg.gif", 1, 20, New ImageOperations.GradientOperation(Color, contentColor))
	End Function

	''' <summary>
	''' Draws the top menu background as a 1-pixel-wide strip of the given height, using whichever
	''' glow style GlowFactory picks for the mode.
	''' </summary>
	Friend Function GetTopMenuImageCommand(ByVal Color As System.Drawing.Color, ByVal height As Integer, ByVal GlowMode As GlowMode) As CommandBase
		Return New ImageOperationsCommand("top_menu_bkg.gif", 1, height, GlowFactory.GetGlowOperation(Color, GlowMode))
	End Function

	''' <summary>
	''' Same strip as the normal top menu image but written to the hover file, so the two stay the
	''' same height.
	''' </summary>
	Friend Function GetTopMenuHoverColorCommand(ByVal Color As System.Drawing.Color, ByVal height As Integer, ByVal GlowMode As GlowMode) As CommandBase
		Return New ImageOperationsCommand("top_menu_hover_bkg.gif", 1, height, GlowFactory.GetGlowOperation(Color, GlowMode))
	End Function

	''' <summary>
	''' Applies the splitter colour to both span and link items. The trailing 2 picks the term of
	''' the border-right value to replace; across this class, term 2 carries colours in border
	''' values.
	''' </summary>
	Friend Function GetTopMenuSplitterColorCommand(ByVal Color As System.Drawing.Color) As Object
		Dim separatorCssCommand = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span", "border-right", Toolbox.GetHexColor(Color), 2)
		Dim itemCssCommand = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li a", "border-right", Toolbox.GetHexColor(Color), 2)
		Return New CompositeCommand(separatorCssCommand, itemCssCommand)
	End Function

	''' <summary>
	''' Writes the width into term 1 of the same border-right values, leaving the colour term set by
	''' the colour command untouched.
	''' </summary>
	Friend Function GetTopMenuSplitterWidthCommand(ByVal Width As Integer) As Object
		Dim separatorCssCommand = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span", "border-right", Width, 1)
		Dim itemCssCommand = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li a", "border-right", Width, 1)
		Return New CompositeCommand(separatorCssCommand, itemCssCommand)
	End Function

	''' <summary>
	''' Edits only the colour term (2) of the #TopMenu border-top shorthand.
	''' </summary>
	Friend Function GetTopMenuTopBorderColorCommand(ByVal Color As System.Drawing.Color) As Object
		Return New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-top", Toolbox.GetHexColor(Color), 2)
	End Function

	''' <summary>
	''' Edits only the width term (1) of the #TopMenu border-top shorthand.
	''' </summary>
	Friend Function GetTopMenuTopBorderWidthCommand(ByVal Width As Integer) As Object
		Return New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-top", Width, 1)
	End Function

	''' <summary>
	''' Uses longhand properties instead of the shorthand and forces border-bottom-style to solid,
	''' so the colour shows even if no style was set before.
	''' </summary>
	Friend Function GetTopMenuBottomBorderColorCommand(ByVal Color As System.Drawing.Color) As Object
		Dim cssCommand = New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-bottom-color", Toolbox.GetHexColor(Color))
		Dim cssCommand2 = New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-bottom-style", "solid")
		Return New CompositeCommand(cssCommand, cssCommand2)
	End Function

	''' <summary>
	''' The width gets an explicit px suffix here, and the style is forced to solid so the border
	''' appears.
	''' </summary>
	Friend Function GetTopMenuBottomBorderWidthCommand(ByVal Width As Integer) As Object
		Dim cssCommand = New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-bottom-width", Width & "px")
		Dim cssCommand2 = New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "border-bottom-style", "solid")
		Return New CompositeCommand(cssCommand, cssCommand2)
	End Function

	''' <summary>
	''' Changing the menu height also re-centres item text and redraws both background strips, so
	''' the images match the new height.
	''' </summary>
	Friend Function GetTopMenuHeightCommand(ByVal Height As Integer, ByVal Color As System.Drawing.Color, ByVal HoverColor As System.Drawing.Color, ByVal GlowMode As GlowMode) As Object
		Dim item0 = New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "height", Height)
		' Vertical padding grows by half of each pixel above 30. The "/" gives a Double, which is
		' rounded to even on assignment. Height 30 gives 8, 35 gives 10.5 rounded to 10, and 37
		' gives 11.5 rounded to 12.
		Dim padding As Integer = ((Height - 30) / 2 + 8)
		' Each selector gets the padding twice: once through the overload without a term index,
		' and once at term 2 just below.
		Dim item1 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li a", "padding", padding)
		Dim item2 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span", "padding", padding)
		Dim item3 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li a", "padding", padding, 2)
		Dim item4 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span", "padding", padding, 2)
		' Reuses the image builders so the normal and hover strips are redrawn at the new height
		' with the given colours and glow mode.
		Dim item5 = GetTopMenuImageCommand(Color, Height, GlowMode)
		Dim item6 = GetTopMenuHoverColorCommand(HoverColor, Height, GlowMode)
		Return New CompositeCommand(item0, item1, item2, item3, item4, item5, item6)
	End Function

	''' <summary>
	''' Sets the same text colour on both span items and link items, since the menu renders entries
	''' as either element.
	''' </summary>
	Friend Function GetTopMenuFontColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Dim css1 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span", "color", Toolbox.GetHexColor(Color))
		Dim css2 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li a", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2)
	End Function

	''' <summary>
	''' Covers hover through both the :hover pseudo-class and the AspNet-Menu-Hover class, on links
	''' and spans, giving seven selectors that must all stay in sync.
	''' </summary>
	Friend Function GetTopMenuHoverFontColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Dim css1 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li:hover a", "color", Toolbox.GetHexColor(Color))
		Dim css2 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li span:hover", "color", Toolbox.GetHexColor(Color))
		Dim css3 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li:hover span", "color", Toolbox.GetHexColor(Color))

		Dim css4 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li.AspNet-Menu-Hover a", "color", Toolbox.GetHexColor(Color))
		Dim css5 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li.AspNet-Menu-Hover span", "color", Toolbox.GetHexColor(Color))
		Dim css6 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li.AspNet-Menu-Hover a:hover", "color", Toolbox.GetHexColor(Color))
		Dim css7 = New CssCommand(files(CssFileType.Menus), ".TopMenu ul.AspNet-Menu li.AspNet-Menu-Hover span:hover", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2, css3, css4, css5, css6, css7)
	End Function

	''' <summary>
	''' Redraws the three slices of a container header, left, centre and right, and recolours the
	''' content borders of four container kinds. The side slices are 6x27 and the centre is a 1x27
	''' strip.
	''' </summary>
	Friend Function GetContainerColorCommand(ByVal Color As System.Drawing.Color, ByVal BackgroundColor As System.Drawing.Color, ByVal BorderColor As System.Drawing.Color, ByVal RoundedCorners As Boolean, ByVal GlowMode As GlowMode) As CommandBase
		'header module
		Dim border As String = Toolbox.GetHexColor(BorderColor)

		Dim headerLeftList As New List(Of ImageOperationBase)
		Dim headerList As New List(Of ImageOperationBase)
		Dim headerRightList As New List(Of ImageOperationBase)

		'header
		Dim currentGlow = GlowFactory.GetGlowOperation(Color, GlowMode)

		Dim leftBorderOperation As New BorderOperation(1, BorderColor, BorderType.Left)
		Dim topBorderOperation As New BorderOperation(1, BorderColor, BorderType.Top)
		Dim rightBorderOperation As New BorderOperation(1, BorderColor, BorderType.Right)
		Dim bottomBorderOperation As New BorderOperation(1, BorderColor, BorderType.Bottom)
		' This rectangle in the background colour is added to every slice right after the glow.
		Dim addRectangleOperation As New AddRectangleOperation(BackgroundColor, New Rectangle(0, 0, 6, 33))

		' The left slice takes the left and bottom edges, the centre takes top and bottom, and the
		' right slice takes right and bottom, so together they frame the header.
		headerLeftList.AddRange(New ImageOperationBase() {currentGlow, addRectangleOperation, leftBorderOperation, bottomBorderOperation})
		headerList.AddRange(New ImageOperationBase() {currentGlow, addRectangleOperation, topBorderOperation, bottomBorderOperation})
		headerRightList.AddRange(New ImageOperationBase() {currentGlow, addRectangleOperation, rightBorderOperation, bottomBorderOperation})

		' The top edge of the side slices is either a 12-pixel rounded corner drawn against the
		' background colour or the same straight top border the centre uses.
		If (RoundedCorners) Then
			Dim leftTopCorner As New RoundedCornerOperation(12, BackgroundColor, BorderColor, CornerType.LeftTop)
			Dim rightTopCorner As New RoundedCornerOperation(12, BackgroundColor, BorderColor, CornerType.RightTop)

			headerLeftList.Add(leftTopCorner)
			headerRightList.Add(rightTopCorner)
		Else
			' The same top border instance is shared by both side lists.
			headerLeftList.Add(topBorderOperation)
			headerRightList.Add(topBorderOperation)
		End If

		Dim headerLeft As New ImageOperationsCommand("module_header_left.gif", 6, 27, headerLeftList.ToArray)
		Dim headerCenter As New ImageOperationsCommand("module_header_bkg.gif", 1, 27, headerList.ToArray())
		Dim headerRight As New ImageOperationsCommand("module_header_right.gif", 6, 27, headerRightList.ToArray)

		'fix side borders
		Dim cssHeaders1 As New CssCommand(files(CssFileType.Containers), ".BrowseContainer .Content", "border", border, 2)
		Dim cssHeaders2 As New CssCommand(files(CssFileType.Containers), ".EditContainer .Content", "border", border, 2)
		Dim cssHeaders3 As New CssCommand(files(CssFileType.Containers), ".LoginContainer .Content", "border", border, 2)
		' The pop-up container has no term index, so its whole border value is written with the
		' colour string.
		Dim cssHeaders4 As New CssCommand(files(CssFileType.Containers), ".PopUpContainer .Content", "border", border)

		Return New CompositeCommand(headerLeft, headerCenter, headerRight, cssHeaders1, cssHeaders2, cssHeaders3, cssHeaders4)
	End Function

	''' <summary>
	''' Applies one page colour to every content-area background across four CSS files, then redraws
	''' the content and grid-header gradients from it.
	''' </summary>
	Friend Function GetPageColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Dim background As String = Toolbox.GetHexColor(Color)
		'change background
		Dim list As New List(Of CommandBase)

		list.Add(New CssCommand(files(CssFileType.Skin), ".FormButtonsBar", "background", background))
		list.Add(New CssCommand(files(CssFileType.Containers), ".Content", "background-color", background))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content", "background", background))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#SkinContent", "background-color", background))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#LoginSkinContent", "background-color", background))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#HeaderLogin", "background", background))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Header", "background", background))
		list.Add(New CssCommand(files(CssFileType.Containers), ".LoginContainer .Content", "background-color", background))
		list.Add(New CssCommand(files(CssFileType.Containers), ".BrowseContainer .Content", "background-color", background))
		' Grid body cells and header cells both get the flat colour; the header image below is
		' drawn on top of it.
		list.Add(New CssCommand(files(CssFileType.Grids), ".NormalGridView .AspNet-GridView table tbody tr td", "background", background))
		list.Add(New CssCommand(files(CssFileType.Grids), ".NormalGridView .AspNet-GridView table thead tr th", "background", background))

		'change gradients
		Dim pageGradient = New ImageOperations.GradientOperation(ControlPaint.Light(Color, 1), Color)
		' The same gradient operation is shared by the 1x23 content strip and the 1x22 grid header
		' strip.
		list.Add(New ImageOperationsCommand("content_bkg.gif", 1, 23, pageGradient))
		list.Add(New ImageOperationsCommand("grid_header.gif", 1, 22, pageGradient))

		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Sets the horizontal page padding and rebalances #Content and #SkinOutline widths so the
	''' layout keeps its total width.
	''' </summary>
	Friend Function GetPagePaddingCommand(ByVal Padding As Integer) As CommandBase
		Dim list As New List(Of CommandBase)

		' Terms 1 and 3 are the right and left positions in a four-value margin shorthand, so only
		' horizontal margins change.
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Header", "margin", Padding, 1))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Header", "margin", Padding, 3))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#HeaderLogin", "margin", Padding, 1))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#HeaderLogin", "margin", Padding, 3))

		' #Content-Login uses separate longhand properties, so the value gets an explicit px
		' suffix and term index 0.
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content-Login", "margin-left", Padding & "px", 0))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content-Login", "margin-right", Padding & "px", 0))

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "margin", Padding, 1))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#TopMenu", "margin", Padding, 3))

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Top", "margin", Padding, 1))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Top", "margin", Padding, 3))

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Left", "margin", Padding, 1))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Left", "margin", Padding, 3))

		Dim leftMenuMargin As Integer
		' Reads the current left margin of #Left, term 3, from the file as it stands when this
		' method runs. The commands above have only been built at this point, so this is still the
		' value being replaced.
		Dim marginTerm = files(CssFileType.SkinLayout).GetCssValue("#Left", "margin", 3)
		' With no margin term the old value counts as 0.
		leftMenuMargin = 0
		If marginTerm IsNot Nothing Then
			' The term must be a number with an optional "px" suffix, or CInt throws.
			leftMenuMargin = CInt(marginTerm.Value.Replace("px", ""))
		End If

		' The #Content width is converted without stripping "px", so it must be stored as a bare
		' number. A missing width gives a null Value and the call fails.
		Dim newWidth = CInt(files(CssFileType.SkinLayout).GetCssValue("#Content", "width").Value)
		' Width grows by the old margin and shrinks by the new one. With width 789, old margin 10
		' and padding 20, the result is 789 + 10 - 20 = 779.
		newWidth += leftMenuMargin
		newWidth -= Padding

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content", "width", newWidth))

		' The outline moves the opposite way by the same amount. With the same numbers, an outline
		' width of 980 becomes 980 - 10 + 20 = 990.
		Dim newOutlineWidth = CInt(files(CssFileType.SkinLayout).GetCssValue("#SkinOutline", "width").Value)
		newOutlineWidth -= leftMenuMargin
		newOutlineWidth += Padding

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#SkinOutline", "width", newOutlineWidth))

		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Moves both the normal and the login page outlines down by the same top margin.
	''' </summary>
	Friend Function GetPageOffsetCommand(ByVal Offset As Integer) As CommandBase
		Dim css11 = New CssCommand(files(CssFileType.SkinLayout), "#SkinOutline", "margin-top", Offset & "px")
		Dim css12 = New CssCommand(files(CssFileType.SkinLayout), "#LoginSkinOutline", "margin-top", Offset & "px")
		Return New CompositeCommand(css11, css12)
	End Function

	''' <summary>
	''' Recolours the border of both the normal and the login content boxes.
	''' </summary>
	Friend Function GetPageBorderColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Dim css12 = New CssCommand(files(CssFileType.SkinLayout), "#LoginSkinContent", "border-color", Toolbox.GetHexColor(Color))
		Dim css13 = New CssCommand(files(CssFileType.SkinLayout), "#SkinContent", "border-color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css12, css13)
	End Function

	''' <summary>
	''' Sets the content border width and offsets the change in the #Content and #SkinOutline
	''' widths, counting two borders, one on each side.
	''' </summary>
	Friend Function GetPageBorderWidthCommand(ByVal Width As Integer) As CommandBase
		Dim list As New List(Of CommandBase)

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#LoginSkinContent", "border-width", Width & "px"))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#SkinContent", "border-width", Width & "px"))

		Dim oldBorder As Integer
		' The old width is read before the new one is applied. If the property is missing it
		' counts as 0.
		Dim term = files(CssFileType.SkinLayout).GetCssValue("#SkinContent", "border-width")
		If (term Is Nothing) Then
			oldBorder = 0
		Else
			' The value must be numeric once "px" is removed, or CInt throws.
			oldBorder = CInt(term.Value.Replace("px", ""))
		End If

		Dim newWidth = CInt(files(CssFileType.SkinLayout).GetCssValue("#Content", "width").Value)
		' With an old border of 1 and a new width of 3, (1 - 3) * 2 = -4, so #Content shrinks by
		' 4.
		newWidth += (oldBorder - Width) * 2
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content", "width", newWidth))

		Dim newOutlineWidth = CInt(files(CssFileType.SkinLayout).GetCssValue("#SkinOutline", "width").Value)
		' With the same numbers, #SkinOutline grows by 4, the mirror of the #Content change.
		newOutlineWidth -= (oldBorder - Width) * 2

		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#SkinOutline", "width", newOutlineWidth))

		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Sets the border style on both content boxes and also rebuilds the border-width command at
	''' the current width.
	''' </summary>
	Friend Function GetPageBorderStyleCommand(ByVal Style As String) As Object
		Dim css12 = New CssCommand(files(CssFileType.SkinLayout), "#LoginSkinContent", "border-style", Style)
		Dim css13 = New CssCommand(files(CssFileType.SkinLayout), "#SkinContent", "border-style", Style)

		Dim oldBorder As Integer
		Dim term = files(CssFileType.SkinLayout).GetCssValue("#SkinContent", "border-width")
		If (term Is Nothing) Then
			oldBorder = 0
		Else
			oldBorder = CInt(term.Value.Replace("px", ""))
		End If

		' Because the width passed equals the old one, both width adjustments are zero. The net
		' effect writes the current width back with "px", or "0px" when none was set.
		Dim cmd = GetPageBorderWidthCommand(oldBorder)
		Return New CompositeCommand(css12, css13, cmd)
	End Function

	''' <summary>
	''' Changes every anchor in the Skin file, so any later, more specific link rule overrides it.
	''' </summary>
	Friend Function GetPageLinkColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Return New CssCommand(files(CssFileType.Skin), "A", "color", Toolbox.GetHexColor(Color))
	End Function

	''' <summary>
	''' Maps the font dialog result to six #Footer properties. The three Booleans become CSS
	''' keywords, and false gives normal or none rather than leaving the property unchanged.
	''' </summary>
	Friend Function GetFooterFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase
		Dim creditsCss1 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "font-size", Size)
		Dim creditsCss2 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "font-family", Family)
		' IIf evaluates both branches and returns Object; with constant strings that is harmless
		' here.
		Dim creditsCss3 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "font-weight", IIf(Bold, "bold", "normal"))
		Dim creditsCss4 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "font-style", IIf(Italic, "italic", "normal"))
		Dim creditsCss5 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "text-decoration", IIf(Underline, "underline", "none"))
		Dim creditsCss6 = New CssCommand(files(CssFileType.SkinLayout), "#Footer", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(creditsCss1, creditsCss2, creditsCss3, creditsCss4, creditsCss5, creditsCss6)
	End Function

	''' <summary>
	''' Same six-property font mapping as the footer, targeting the account area in #Header.
	''' </summary>
	Friend Function GetAccountFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase
		Dim accountCss1 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "font-size", Size)
		Dim accountCss2 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "font-family", Family)
		Dim accountCss3 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "font-weight", IIf(Bold, "bold", "normal"))
		Dim accountCss4 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "font-style", IIf(Italic, "italic", "normal"))
		Dim accountCss5 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "text-decoration", IIf(Underline, "underline", "none"))
		Dim accountCss6 = New CssCommand(files(CssFileType.SkinLayout), "#Header .Account", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(accountCss1, accountCss2, accountCss3, accountCss4, accountCss5, accountCss6)
	End Function

	''' <summary>
	''' Affects only links inside #Footer, not the global anchor colour.
	''' </summary>
	Friend Function GetFooterLinkColorCommand(ByVal Color As System.Drawing.Color) As Object
		Return New CssCommand(files(CssFileType.SkinLayout), "#Footer A", "color", Toolbox.GetHexColor(Color))
	End Function

	''' <summary>
	''' Uses the background shorthand, so it replaces any background image on #Breadcrumb as well as
	''' the colour.
	''' </summary>
	Friend Function GetBreadCrumbBackGroundColorCommand(ByVal color As System.Drawing.Color) As Object
		Return New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "background", Toolbox.GetHexColor(color))
	End Function

	''' <summary>
	''' Targets only the current-node span of the breadcrumb. Its link text is handled by the next
	''' method.
	''' </summary>
	Friend Function GetBreadCrumbFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase

		Dim selector As String = "#Breadcrumb .CurrentNode span.Huge"
		Dim css1 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-size", Size)
		Dim css2 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-family", Family)
		Dim css3 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-weight", IIf(Bold, "bold", "normal"))
		Dim css4 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-style", IIf(Italic, "italic", "normal"))
		Dim css5 = New CssCommand(files(CssFileType.SkinLayout), selector, "text-decoration", IIf(Underline, "underline", "none"))
		Dim css6 = New CssCommand(files(CssFileType.SkinLayout), selector, "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2, css3, css4, css5, css6)
	End Function

	Friend Function GetBreadCrumbLinkFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase

		Dim selector As String = "#Breadcrumb .Path A"

		Dim oldSize = files(CssFileType.SkinLayout).GetCssValue(selector, "font-size")
		' The Integer size is converted to a String. When the file has no font-size for this
		' selector yet, "px" is appended, otherwise the bare number is written.
		Dim newSize As String = Size
		If (oldSize Is Nothing) Then
			newSize = newSize & "px"
		End If

		Dim css1 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-size", newSize)
		Dim css2 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-family", Family)
		Dim css3 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-weight", IIf(Bold, "bold", "normal"))
		Dim css4 = New CssCommand(files(CssFileType.SkinLayout), selector, "font-style", IIf(Italic, "italic", "normal"))
		Dim css5 = New CssCommand(files(CssFileType.SkinLayout), selector, "text-decoration", IIf(Underline, "underline", "none"))
		Dim css6 = New CssCommand(files(CssFileType.SkinLayout), selector, "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2, css3, css4, css5, css6)
	End Function

	''' <summary>
	''' Replaces term 2, the colour, of the #Breadcrumb border-bottom shorthand.
	''' </summary>
	Friend Function GetBreadCrumbBorderColorCommand(ByVal Color As System.Drawing.Color) As CommandBase
		Return New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "border-bottom", Toolbox.GetHexColor(Color), 2)
	End Function

	''' <summary>
	''' Replaces term 1, the width, of the same shorthand.
	''' </summary>
	Friend Function GetBreadCrumbBorderWidthCommand(ByVal Width As Integer) As CommandBase
		Return New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "border-bottom", Width, 1)
	End Function

	''' <summary>
	''' Replaces term 0, the style, of the same shorthand.
	''' </summary>
	Friend Function GetBreadCrumbBorderStyleCommand(ByVal Style As String) As Object
		Return New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "border-bottom", Style, 0)
	End Function

	''' <summary>
	''' Recolours the secondary menu box and its nested lists, its border colour term, and
	''' regenerates its header image from all four colours.
	''' </summary>
	Friend Function GetSecondaryMenuColorCommand(ByVal ContentColor As System.Drawing.Color, ByVal TitleColor As System.Drawing.Color, _
		ByVal GradientColor As System.Drawing.Color, ByVal BorderColor As System.Drawing.Color) As Object
		Dim contentColorString As String = Toolbox.GetHexColor(ContentColor)
		Dim content1 = New CssCommand(files(CssFileType.SkinLayout), "#Left .Menu", "background-color", contentColorString)
		' The menu container lives in the layout file while the list colour lives in the menus
		' file, so both are set to keep them matching.
		Dim content2 = New CssCommand(files(CssFileType.Menus), ".LeftMenu ul", "background-color", contentColorString)

		Dim contentBorder = New CssCommand(files(CssFileType.SkinLayout), "#Left .Menu", "border", Toolbox.GetHexColor(BorderColor), 2)

		Dim gradientCommand = New LeftMenuHeaderImageCommand(ContentColor, TitleColor, GradientColor, BorderColor)

		Return New CompositeCommand(content1, content2, contentBorder, gradientCommand)
	End Function

	''' <summary>
	''' Moves the secondary menu to one side by floating both #Left and #Center the same way.
	''' Position.ToString gives the enum name, such as "Left" or "Right", which CSS reads
	''' case-insensitively.
	''' </summary>
	Friend Function GetSecondaryMenuPositionCommand(ByVal Position As Position) As CommandBase
		'left menu float
		Dim css1 = New CssCommand(files(CssFileType.SkinLayout), "#Left", "float", Position.ToString)
		'center div float
		Dim css2 = New CssCommand(files(CssFileType.SkinLayout), "#Center", "float", Position.ToString)
		Dim list As New List(Of CommandBase)
		list.Add(css1)
		list.Add(css2)

		'root node path padding
		If Position = Position.Left Then
			' With the menu on the left, the breadcrumb gets a small indent, fly-out submenus open
			' 190 pixels to the right, and #Center is padded on its left (term 3).
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "padding-left", 10))
			list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu ul", "left", 190))
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Center", "padding", 0, 1))
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Center", "padding", 10, 3))
		ElseIf Position = Position.Right Then
			' With the menu on the right, the breadcrumb is pushed 260 pixels in, submenus open
			' 190 pixels to the left, and #Center padding moves to its right (term 1).
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Breadcrumb", "padding-left", 260))
			list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu ul", "left", -190))
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Center", "padding", 10, 1))
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Center", "padding", 0, 3))
		End If
		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Positions the secondary menu and resizes the content to suit: the menu top is shifted up by
	''' 15, and #Content width is 789 minus the left margin.
	''' </summary>
	Friend Function GetSecondaryMenuPaddingCommand(ByVal Left As Integer, ByVal Top As Integer, ByVal Right As Integer) As CommandBase
		Dim list As New List(Of CommandBase)
		' With Top 40 the rule becomes "top: 25px". A Top below 15 gives a negative offset.
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Left", "top", (Top - 15) & "px"))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Left", "margin", Left, 3))
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Center", "padding-left", Right))
		' With Left 10 the content width becomes 779.
		list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Content", "width", 789 - Left))

		' A combined padding of 20 or more, such as 10 + 10, gives #Right a padding-left of 9.
		' Smaller totals, such as 5 + 5, give 10.
		If (Right + Left) >= 20 Then
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Right", "padding-left", 9))
		Else
			list.Add(New CssCommand(files(CssFileType.SkinLayout), "#Right", "padding-left", 10))
		End If

		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Draws the 190x25 hover background for secondary menu items: a glow framed by four 1-pixel
	''' borders, plus four 6-pixel rounded corners when requested.
	''' </summary>
	Friend Function GetSecondaryMenuHoverCommand(ByVal Color As System.Drawing.Color, ByVal BackgroundColor As System.Drawing.Color, _
		ByVal BorderColor As System.Drawing.Color, ByVal RoundedCorners As Boolean, ByVal GlowMode As GlowMode) As CommandBase
		Dim hoverList As New List(Of ImageOperationBase)

		'header
		Dim currentGlow = GlowFactory.GetGlowOperation(Color, GlowMode)

		Dim leftBorderOperation As New BorderOperation(1, BorderColor, BorderType.Left)
		Dim topBorderOperation As New BorderOperation(1, BorderColor, BorderType.Top)
		Dim rightBorderOperation As New BorderOperation(1, BorderColor, BorderType.Right)
		Dim bottomBorderOperation As New BorderOperation(1, BorderColor, BorderType.Bottom)

		' All four borders are always added. The corner operations, when present, come after them
		' in the list.
		hoverList.AddRange(New ImageOperationBase() {currentGlow, leftBorderOperation, bottomBorderOperation, topBorderOperation, rightBorderOperation})

		If (RoundedCorners) Then
			hoverList.Add(New RoundedCornerOperation(6, BackgroundColor, BorderColor, CornerType.LeftTop))
			hoverList.Add(New RoundedCornerOperation(6, BackgroundColor, BorderColor, CornerType.RightTop))
			hoverList.Add(New RoundedCornerOperation(6, BackgroundColor, BorderColor, CornerType.LeftBottom))
			hoverList.Add(New RoundedCornerOperation(6, BackgroundColor, BorderColor, CornerType.RightBottom))
		End If

		Return New ImageOperationsCommand("left_menu_hover_bkg.gif", 190, 25, hoverList.ToArray)
	End Function

	''' <summary>
	''' Same six-property font mapping, applied to the secondary menu header text.
	''' </summary>
	Friend Function GetSecondaryMenuTitleFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase
		Dim css1 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "font-size", Size)
		Dim css2 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "font-family", Family)
		Dim css3 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "font-weight", IIf(Bold, "bold", "normal"))
		Dim css4 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "font-style", IIf(Italic, "italic", "normal"))
		Dim css5 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "text-decoration", IIf(Underline, "underline", "none"))
		Dim css6 = New CssCommand(files(CssFileType.SkinLayout), "#Left .MenuHeader", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2, css3, css4, css5, css6)
	End Function

	''' <summary>
	''' Applies the same font settings to both span items and link items in the left menu, twelve
	''' commands in all, so both element types render alike.
	''' </summary>
	Friend Function GetSecondaryMenuLinksFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase

		Dim list As New List(Of CommandBase)

		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "font-size", Size))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "font-family", Family))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "font-weight", IIf(Bold, "bold", "normal")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "font-style", IIf(Italic, "italic", "normal")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "text-decoration", IIf(Underline, "underline", "none")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li span", "color", Toolbox.GetHexColor(Color)))

		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "font-size", Size))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "font-family", Family))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "font-weight", IIf(Bold, "bold", "normal")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "font-style", IIf(Italic, "italic", "normal")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "text-decoration", IIf(Underline, "underline", "none")))
		list.Add(New CssCommand(files(CssFileType.Menus), ".LeftMenu ul.AspNet-Menu li a", "color", Toolbox.GetHexColor(Color)))
		Return New CompositeCommand(list)
	End Function

	''' <summary>
	''' Same six-property font mapping on right-block titles, held in the Skin file rather than the
	''' layout file.
	''' </summary>
	Friend Function GetRightPanelTitleFontCommand(ByVal Size As Integer, ByVal Family As String, ByVal Bold As Boolean, _
		ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As System.Drawing.Color) As CommandBase

		Dim css1 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "font-size", Size)
		Dim css2 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "font-family", Family)
		Dim css3 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "font-weight", IIf(Bold, "bold", "normal"))
		Dim css4 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "font-style", IIf(Italic, "italic", "normal"))
		Dim css5 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "text-decoration", IIf(Underline, "underline", "none"))
		Dim css6 = New CssCommand(files(CssFileType.Skin), ".RightBlockTitle", "color", Toolbox.GetHexColor(Color))
		Return New CompositeCommand(css1, css2, css3, css4, css5, css6)
	End Function

	''' <summary>
	''' Sets the right panel top relative to a 65-pixel base. A Position of 100 gives "35px", and
	''' values under 65 give a negative top.
	''' </summary>
	Friend Function GetRightPanelPositionCommand(ByVal Position As Integer) As CommandBase
		Return New CssCommand(files(CssFileType.SkinLayout), "#Right", "top", (Position - 65) & "px")
	End Function
End Class
