''' <summary>
''' Assigns each ribbon control a distinct Integer identifier, grouped into three blocks: designer
''' settings from 3000, file menu commands from 4000, and undo and redo from 5000. A member with no
''' explicit value takes the previous member's value plus one, so its position within a block fixes
''' its number.
''' </summary>
Public Enum RibbonControls As Integer

    ''' <summary>
    ''' This block runs from 3000 to 3060, with 61 members ending at cpSecondaryMenuBorderColor =
    ''' 3060. Inserting a member anywhere but the end shifts the number of every later member, and
    ''' up to 939 more can be appended before reaching 4000.
    ''' </summary>
    cpDocumentBackgroundColor = 3000
    cpHeaderColor
    cpTopMenuColor
    cpTopMenuHoverColor
    cpContainerTopColor
    chkManageIcons
    cpBreadCrumbBackgroundColor
    cpSecondaryMenuBackgroundColor
    cbTopMenuSplitterWidth
    cpTopMenuSplitterColor
    cbTopMenuTopBorderWidth
    cpTopMenuTopBorderColor
    cbTopMenuBottomBorderWidth
    cpTopMenuBottomBorderColor
    fcFooter
    cpPageBackgroundColor
    chkStatusBar
    btnDocumentBackgroundImage
    chkVerticalRepeat
    chkHorizontalRepeat
    cpDocumentBackgroundGradientColor1
    cpDocumentBackgroundGradientColor2
    cbDocumentBackgroundGradientColor
    cbDocumentBackgroundGradientColor1Transparent
    cbDocumentBackgroundGradientColor2Transparent
    btnRemoveDocumentBackgroundImage
    cpFooterLink
    fcHeader
    cbPadding
    cbOffset
    cpPageBorderColor
    cbPageBorderWidth
    ddgPageBorderStyle
    fcBreadCrumb
    fcBreadCrumbLink
    cbSecondaryMenuPosition
    cbTopMenuHeight
    cbTopMenuGlowMode
    cpTopMenuFontColor
    cpTopMenuFontHoverColor
    cpPageLinkColor
    cpBreadCrumbBorderColor
    cbBreadCrumbBorderWidth
    ddgBreadCrumbBorderStyle
    cbTopPadding
    cbLeftPadding
    cbRightPadding
    cpContainerBorderColor
    cbContainerGlowMode
    chkContainerRoundedCorners
    fcRightPanelTitle
    cbRightPanelPosition
    cpSecondaryMenuHoverColor
    cpSecondaryMenuHoverBorderColor
    cbSecondaryMenuGlowMode
    chkSecondaryMenuRoundedCorners
    fcSecondaryMenuTitle
    fcSecondaryMenuLinks
    cpSecondaryMenuTitleBackgroundColor
    cpSecondaryMenuGradientColor
    cpSecondaryMenuBorderColor

    'File menu
    btnSave = 4000
    ''' <summary>
    ''' This is implicitly 4001, and btnExit follows as 4002.
    ''' </summary>
    btnExport
    btnExit

    'Undo-Redo
    btnUndo = 5000
    ''' <summary>
    ''' This is implicitly 5001.
    ''' </summary>
    btnRedo

End Enum
