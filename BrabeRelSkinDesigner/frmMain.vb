' Hosts the theme-designing window. Ribbon controls edit the properties of a Designer object, and
' an embedded ucBrowser shows the result as a live preview. On load, the designer comes from a
' .wsd path on the command line or from a settings dialog, and the preview URL comes from a stored
' preference or a URL dialog. Next the ribbon starts, the controls are filled from the designer,
' and the browser is docked. Each ribbon handler turns a control value (selected index, colour or
' font) into a designer property. The designer reports results back through CssChanged, which
' applies one stylesheet to the preview, and ImagingChanged, which reloads the page so
' BrowserLoaded reapplies every stylesheet.
Imports System.Runtime.InteropServices
Imports RibbonLib
Imports RibbonLib.Controls
Imports RibbonLib.Interop
Imports BrabeRel.SkinDesigner.Business
''' <summary>
''' Implementing IRibbonForm lets the ribbon framework attach to this form: it reads the window
''' handle through WindowHandle and reports its height through RibbonHeightUpdated.
''' </summary>
Public Class frmMain
    Implements IRibbonForm
    ''' <summary>
    ''' Raised once from frmMain_Load, after the ribbon framework has started. It is not raised when
    ''' Load closes the form early because a dialog was cancelled.
    ''' </summary>
    Public Event loaded()


    ''' <summary>
    ''' Holds the theme being edited. It is Nothing until Load picks a source, and it stays Nothing
    ''' if the settings dialog is cancelled, which is why FormClosed checks it. Its CssChanged and
    ''' ImagingChanged events drive the preview.
    ''' </summary>
    Public WithEvents _designer As Designer
    ''' <summary>
    ''' Preview control, created in Load and docked in InitialiseControls. Its BrowserLoaded event
    ''' fires after each page load and reapplies all designer CSS.
    ''' </summary>
    WithEvents _browser As ucBrowser
    ''' <summary>
    ''' Mirrors chkManageIcons, and both start as True. When False, BrowserLoaded skips refreshing
    ''' the image side panel.
    ''' </summary>
    Private _updateimages As Boolean = True
    ''' <summary>
    ''' Stays False until the first BrowserLoaded, and only the document-gradient handler checks it.
    ''' That handler reads five controls together, so it does nothing until a page has loaded.
    ''' </summary>
    Private _handlecommands As Boolean = False


    ''' <summary>
    ''' Field initialisers run in declaration order, so _ribbon must stay above every ribbon control
    ''' field below, since each is built with it. The RibbonControls member passed with it is the
    ''' ribbon command id the control binds to.
    ''' </summary>
    Private _ribbon As New RibbonLib.Ribbon
    REM ############## EVENTS ###################
#Region "Events"
    'File Group
    Private WithEvents btnSave As New RibbonButton(_ribbon, RibbonControls.btnSave)
    Private WithEvents btnExport As New RibbonButton(_ribbon, RibbonControls.btnExport)
    Private WithEvents btnExit As New RibbonButton(_ribbon, RibbonControls.btnExit)

    'Top Menu Group
    Private WithEvents cpDocumentBackgroundColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpDocumentBackgroundColor)
    Private WithEvents cpHeaderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpHeaderColor)
    Private WithEvents cpTopMenuColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuColor)
    Private WithEvents fcFooter As New RibbonFontControl(_ribbon, RibbonControls.fcFooter)
    Private WithEvents fcHeader As New RibbonFontControl(_ribbon, RibbonControls.fcHeader)

    'Page Container Group
    Private WithEvents cpContainerTopColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpContainerTopColor)

    'Page Group
    Private WithEvents chkManageIcons As New RibbonCheckBox(_ribbon, RibbonControls.chkManageIcons)
    Private WithEvents cpBreadCrumbBackgroundColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpBreadCrumbBackgroundColor)
    Private WithEvents cpSecondaryMenuBackgroundColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuBackgroundColor)
    Private WithEvents cpTopMenuSplitterColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuSplitterColor)
    Private WithEvents cbTopMenuSplitterWidth As New RibbonComboBox(_ribbon, RibbonControls.cbTopMenuSplitterWidth)
    Private WithEvents cpTopMenuTopBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuTopBorderColor)
    Private WithEvents cbTopMenuTopBorderWidth As New RibbonComboBox(_ribbon, RibbonControls.cbTopMenuTopBorderWidth)
    Private WithEvents cpTopMenuBottomBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuBottomBorderColor)
    Private WithEvents cbTopMenuBottomBorderWidth As New RibbonComboBox(_ribbon, RibbonControls.cbTopMenuBottomBorderWidth)
    ''' <summary>
    ''' The field name and the command id differ here (cpTopMenuHoverColor). The id is what ties
    ''' this field to its ribbon command.
    ''' </summary>
    Private WithEvents cpTopMenuRollOverColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuHoverColor)
    Private WithEvents cpPageBackgroundColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpPageBackgroundColor)
    Private WithEvents chkStatusBar As New RibbonCheckBox(_ribbon, RibbonControls.chkStatusBar)

    Private WithEvents btnDocumentBackgroundImage As New RibbonButton(_ribbon, RibbonControls.btnDocumentBackgroundImage)
    Private WithEvents chkVerticalRepeat As New RibbonCheckBox(_ribbon, RibbonControls.chkVerticalRepeat)
    Private WithEvents chkHorizontalRepeat As New RibbonCheckBox(_ribbon, RibbonControls.chkHorizontalRepeat)
    Private WithEvents cpFooterLink As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpFooterLink)

    Private WithEvents cpDocumentBackgroundGradientColor1 As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpDocumentBackgroundGradientColor1)
    Private WithEvents cpDocumentBackgroundGradientColor2 As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpDocumentBackgroundGradientColor2)
    Private WithEvents cbDocumentBackgroundGradientColor As New RibbonComboBox(_ribbon, RibbonControls.cbDocumentBackgroundGradientColor)
    Private WithEvents cbDocumentBackgroundGradientColor1Transparent As New RibbonComboBox(_ribbon, RibbonControls.cbDocumentBackgroundGradientColor1Transparent)
    Private WithEvents cbDocumentBackgroundGradientColor2Transparent As New RibbonComboBox(_ribbon, RibbonControls.cbDocumentBackgroundGradientColor2Transparent)

    Private WithEvents btnRemoveDocumentBackgroundImage As New RibbonButton(_ribbon, RibbonControls.btnRemoveDocumentBackgroundImage)

    'Undo/Redo Group
    Private WithEvents btnUndo As New RibbonButton(_ribbon, RibbonControls.btnUndo)
    Private WithEvents btnRedo As New RibbonButton(_ribbon, RibbonControls.btnRedo)

    'Top Menu Group
    Private WithEvents cbPadding As New RibbonComboBox(_ribbon, RibbonControls.cbPadding)
    Private WithEvents cbOffset As New RibbonComboBox(_ribbon, RibbonControls.cbOffset)


    Private WithEvents cpPageBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpPageBorderColor)
    Private WithEvents cbPageBorderWidth As New RibbonComboBox(_ribbon, RibbonControls.cbPageBorderWidth)
    Private WithEvents ddgPageBorderStyle As New RibbonDropDownGallery(_ribbon, RibbonControls.ddgPageBorderStyle)
    Private WithEvents fcBreadCrumb As New RibbonFontControl(_ribbon, RibbonControls.fcBreadCrumb)
    Private WithEvents fcBreadCrumbLink As New RibbonFontControl(_ribbon, RibbonControls.fcBreadCrumbLink)
    Private WithEvents cbSecondaryMenuPosition As New RibbonComboBox(_ribbon, RibbonControls.cbSecondaryMenuPosition)
    Private WithEvents cbTopMenuHeight As New RibbonComboBox(_ribbon, RibbonControls.cbTopMenuHeight)
    Private WithEvents cbTopMenuGlowMode As New RibbonComboBox(_ribbon, RibbonControls.cbTopMenuGlowMode)
    Private WithEvents cpTopMenuFontColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuFontColor)
    Private WithEvents cpTopMenuFontHoverColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpTopMenuFontHoverColor)
    Private WithEvents cpPageLinkColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpPageLinkColor)
    Private WithEvents cpBreadCrumbBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpBreadCrumbBorderColor)
    Private WithEvents cbBreadCrumbBorderWidth As New RibbonComboBox(_ribbon, RibbonControls.cbBreadCrumbBorderWidth)
    Private WithEvents ddgBreadCrumbBorderStyle As New RibbonDropDownGallery(_ribbon, RibbonControls.ddgBreadCrumbBorderStyle)
    ''' <summary>
    ''' The three secondary-menu padding fields bind to the ids cbTopPadding, cbLeftPadding and
    ''' cbRightPadding, not to ids matching their field names.
    ''' </summary>
    Private WithEvents cbSecondaryMenuTopPadding As New RibbonComboBox(_ribbon, RibbonControls.cbTopPadding)
    Private WithEvents cbSecondaryMenuLeftPadding As New RibbonComboBox(_ribbon, RibbonControls.cbLeftPadding)
    Private WithEvents cbSecondaryMenuRightPadding As New RibbonComboBox(_ribbon, RibbonControls.cbRightPadding)
    Private WithEvents cpContainerBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpContainerBorderColor)
    Private WithEvents chkContainerRoundedCorners As New RibbonCheckBox(_ribbon, RibbonControls.chkContainerRoundedCorners)
    Private WithEvents cbContainerGlowMode As New RibbonComboBox(_ribbon, RibbonControls.cbContainerGlowMode)
    Private WithEvents fcRightPanelTitle As New RibbonFontControl(_ribbon, RibbonControls.fcRightPanelTitle)
    Private WithEvents cbRightPanelPosition As New RibbonComboBox(_ribbon, RibbonControls.cbRightPanelPosition)
    Private WithEvents cpSecondaryMenuHoverColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuHoverColor)
    Private WithEvents cpSecondaryMenuHoverBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuHoverBorderColor)
    Private WithEvents cbSecondaryMenuGlowMode As New RibbonComboBox(_ribbon, RibbonControls.cbSecondaryMenuGlowMode)
    Private WithEvents chkSecondaryMenuRoundedCorners As New RibbonCheckBox(_ribbon, RibbonControls.chkSecondaryMenuRoundedCorners)
    Private WithEvents fcSecondaryMenuTitle As New RibbonFontControl(_ribbon, RibbonControls.fcSecondaryMenuTitle)
    Private WithEvents fcSecondaryMenuLinks As New RibbonFontControl(_ribbon, RibbonControls.fcSecondaryMenuLinks)
    Private WithEvents cpSecondaryMenuTitleBackgroundColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuTitleBackgroundColor)
    Private WithEvents cpSecondaryMenuGradientColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuGradientColor)
    Private WithEvents cpSecondaryMenuBorderColor As New RibbonDropDownColorPicker(_ribbon, RibbonControls.cpSecondaryMenuBorderColor)
#End Region
    ''' <summary>
    ''' Cleared only while btnSave runs. When False, the designer's CssChanged and ImagingChanged
    ''' events leave the preview unchanged.
    ''' </summary>
    Private _enablevents As Boolean = True
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Ctrl+Z undoes and Ctrl+Y redoes. The test is an exact match on Modifiers, so a combination
    ''' that also holds Shift or Alt does nothing.
    ''' </summary>
    Private Sub frmMain_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Modifiers = System.Windows.Forms.Keys.Control Then
            If e.KeyCode = Windows.Forms.Keys.Z Then
                _designer.Undo()
            ElseIf e.KeyCode = Windows.Forms.Keys.Y Then
                _designer.Redo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Startup order matters here. The combo boxes get their items, the designer and browser are
    ''' obtained, the framework starts, and only then are control values loaded.
    ''' </summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'cbTopMenuSplitterWidth
        cbTopMenuSplitterWidth.RepresentativeString = "XXX"
        ' RepresentativeString is the sample text the ribbon uses to size a combo box's edit
        ' field, so more X characters make the box wider.
        cbTopMenuBottomBorderWidth.RepresentativeString = "XXX"
        cbTopMenuTopBorderWidth.RepresentativeString = "XXX"
        cbTopMenuHeight.RepresentativeString = "XXXX"
        cbDocumentBackgroundGradientColor.RepresentativeString = "XXXX"
        cbDocumentBackgroundGradientColor1Transparent.RepresentativeString = "XXXX"
        cbDocumentBackgroundGradientColor2Transparent.RepresentativeString = "XXXX"
        cbPageBorderWidth.RepresentativeString = "XXX"
        cbBreadCrumbBorderWidth.RepresentativeString = "XXX"
        cbSecondaryMenuPosition.RepresentativeString = "XXX"
        cbTopMenuGlowMode.RepresentativeString = "XXXXXXXXXXXXXX"
        cbContainerGlowMode.RepresentativeString = "XXXXXXXXXXXXXX"
        cbSecondaryMenuGlowMode.RepresentativeString = "XXXXXXXXXXXXXX"
        cbRightPanelPosition.RepresentativeString = "XXX"
        ' This second assignment to cbSecondaryMenuPosition overrides the "XXX" set a few lines
        ' above, so the box is sized for five characters.
        cbSecondaryMenuPosition.RepresentativeString = "XXXXX"

        ' Each list's item index maps back to a value as MinValue + index × Increment. That
        ' mapping is why handlers such as cbOffset_OnExecute multiply SelectedItem by the step,
        ' and why LoadAllValues divides by it.
        InitComboBox(cbDocumentBackgroundGradientColor, "Height", 0, 600, 10)
        InitComboBox(cbOffset, "Height", 0, 50, 5)
        InitComboBox(cbPadding, "Width", 0, 9, 1)
        InitComboBox(cbDocumentBackgroundGradientColor1Transparent, "Value", 0, 100, 1)
        InitComboBox(cbDocumentBackgroundGradientColor2Transparent, "Value", 0, 100, 1)

        ' Index 0 is Left and index 1 is Right. The handler and LoadAllValues both rely on this
        ' order.
        InitComboBox(cbSecondaryMenuPosition, "Position", New List(Of String)({"Left", "Right"}))
        InitComboBox(cbPageBorderWidth, "Width", 0, 10, 1)
        InitComboBox(cbBreadCrumbBorderWidth, "Width", 0, 10, 1)
        ' The list holds 30, 32, … 100, which is 36 items. Index 5 is 30 + 5×2 = 40, the same
        ' formula cbTopMenuHeight_OnExecute uses.
        InitComboBox(cbTopMenuHeight, "Height", 30, 100, 2)
        InitComboBox(cbSecondaryMenuTopPadding, "Width", 0, 50, 1)
        InitComboBox(cbSecondaryMenuLeftPadding, "Width", 0, 10, 1)
        InitComboBox(cbSecondaryMenuRightPadding, "Width", 0, 10, 1)
        ' The list holds 0 to 70 in steps of 1, so the selected index equals the shown value.
        ' cbRightPanelPosition_OnExecute passes the index straight through.
        InitComboBox(cbRightPanelPosition, "Position", 0, 70, 1)

        ' Both check boxes start ticked, which matches _updateimages starting as True and the side
        ' panel and status bar being shown at first.
        chkManageIcons.BooleanValue = True

        chkStatusBar.BooleanValue = True


        ' The first argument counts as a theme file only when it ends with the exact suffix
        ' ".wsd". ThemeManager loads it, and its path goes to the Designer as well.
        If Environment.GetCommandLineArgs.Count > 1 AndAlso Environment.GetCommandLineArgs(1).EndsWith(".wsd") Then
            _designer = New Designer(Environment.GetCommandLineArgs(1), ThemeManager.LoadTheme(Environment.GetCommandLineArgs(1)))
        Else
            ' Cancelling the settings dialog closes the form and skips the rest of Load, so the
            ' ribbon is never started and _designer stays Nothing.
            If dialSettings.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Me.Close()
                Exit Sub
            End If
            ' The settings dialog builds the Designer itself, and the form takes that instance as
            ' it is.
            _designer = dialSettings.Designer
        End If


        ' A non-empty stored URL skips the URL dialog. Cancelling that dialog closes the form
        ' before the ribbon starts, in the same way as the settings dialog.
        If Toolbox.PreferredUrl <> "" Then
            _browser = New ucBrowser(Toolbox.PreferredUrl)
        Else

            If dialUrl.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Me.Close()
                Exit Sub
            End If
            _browser = New ucBrowser(dialUrl.Url)
        End If


        ' The ribbon framework starts only once _designer and _browser exist, so command handlers fired
        ' after this point find both set.
        _ribbon.InitFramework(Me)

        ' Listeners to loaded run before the control values are loaded and before _browser is added to
        ' the form.
        RaiseEvent loaded()
        ' LoadAllValues sets selected indices on combo boxes that InitialiseControls fills
        ' afterwards (the width, glow-mode and border-style lists), so these two calls share an
        ' order dependency.
        LoadAllValues()
        InitialiseControls()

    End Sub

    ''' <summary>
    ''' Adds a single category with id 1 and one item per step from MinValue up to and including
    ''' MaxValue. For example, 0, 50, 5 gives the 11 items 0, 5, … 50. Each Integer label is
    ''' converted to text.
    ''' </summary>
    Private Sub InitComboBox(ByVal Combobox As RibbonComboBox, ByVal Name As String, ByVal MinValue As Integer, ByVal MaxValue As Integer, ByVal Increment As Integer)
        Combobox.Categories.Add(New GalleryItemPropertySet With {.Label = Name, .CategoryID = 1})
        For i = MinValue To MaxValue Step Increment
            Combobox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = i, .CategoryID = 1})
        Next
    End Sub

    ''' <summary>
    ''' Same category setup as the numeric overload, but the labels come from a list of strings, so
    ''' item index equals list position.
    ''' </summary>
    Private Sub InitComboBox(ByVal Combobox As RibbonComboBox, ByVal Name As String, ByVal Values As List(Of String))
        Combobox.Categories.Add(New GalleryItemPropertySet With {.Label = Name, .CategoryID = 1})
        For Each val As String In Values
            Combobox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = val, .CategoryID = 1})
        Next
    End Sub

    ''' <summary>
    ''' Puts the browser into the left pane of the browser/side-panel split and fills it. It then
    ''' gives the three top-menu width lists and the glow-mode and border galleries their items.
    ''' </summary>
    Sub InitialiseControls()
        _browser.Location = New Drawing.Point(0, 0)

        scbrowserSidePanel.Panel1.Controls.Add(_browser)
        _browser.Dock = DockStyle.Fill

        ' These three width lists get the values 0 to 10 here, not through InitComboBox. Index
        ' again equals width, so their handlers pass SelectedItem through unchanged.
        cbTopMenuSplitterWidth.Categories.Add(New GalleryItemPropertySet With {.Label = "Width", .CategoryID = 1})
        cbTopMenuBottomBorderWidth.Categories.Add(New GalleryItemPropertySet With {.Label = "Width", .CategoryID = 1})
        cbTopMenuTopBorderWidth.Categories.Add(New GalleryItemPropertySet With {.Label = "Width", .CategoryID = 1})
        For x = 0 To 10
            cbTopMenuSplitterWidth.ItemsSource.Add(New GalleryItemPropertySet With {.Label = x, .CategoryID = 1})
            cbTopMenuTopBorderWidth.ItemsSource.Add(New GalleryItemPropertySet With {.Label = x, .CategoryID = 1})
            cbTopMenuBottomBorderWidth.ItemsSource.Add(New GalleryItemPropertySet With {.Label = x, .CategoryID = 1})
        Next

        ' The three glow-mode boxes get an identical eight-item list, so one index means the same
        ' mode in each. Their handlers store that index directly in the designer.
        FillGlowModeGallery(cbTopMenuGlowMode)
        FillGlowModeGallery(cbContainerGlowMode)
        FillGlowModeGallery(cbSecondaryMenuGlowMode)

        ' Both border galleries get the same five images, whose order matches the ids used by
        ' GetBorderID and GetBorderString.
        FillBorderGallery(ddgPageBorderStyle)
        FillBorderGallery(ddgBreadCrumbBorderStyle)

    End Sub

    ''' <summary>
    ''' Runs after every page load, including the first one and each reload from ImagingChanged. A
    ''' freshly loaded page has none of the designer's styles, so every stylesheet the designer
    ''' holds is applied again.
    ''' </summary>
    Public Sub BrowserLoaded(ByVal Sender As Object, ByVal e As EventArgs) Handles _browser.BrowserLoaded

        ' AllCss pairs a stylesheet name (Key) with its CSS text (Value). ApplyCss receives the
        ' same name-and-text pair that CssChanged sends for a single change.
        For Each toapply In _designer.AllCss
            _browser.ApplyCss(toapply.Key, toapply.Value)
        Next
        AssignRedoUndo()
        If _updateimages Then
            UcImages1.UpdateImages(_browser.Images)
        End If
        ' From the first completed load onward, the document-gradient handler is allowed to act.
        ' It is never set back to False.
        _handlecommands = True
    End Sub

    ''' <summary>
    ''' Clears first, so calling this again on the same gallery does not add duplicates. Items 0 to
    ''' 4 come from ilBorders in the order solid, dotted, dashed, double, groove, as GetBorderID
    ''' defines.
    ''' </summary>
    Public Sub FillBorderGallery(ByVal DropDownGallery As RibbonDropDownGallery)
        DropDownGallery.ItemsSource.Clear()
        DropDownGallery.ItemsSource.Add(New GalleryItemPropertySet With {.ItemImage = _ribbon.ConvertToUIImage(ilBorders.Images(0))})
        DropDownGallery.ItemsSource.Add(New GalleryItemPropertySet With {.ItemImage = _ribbon.ConvertToUIImage(ilBorders.Images(1))})
        DropDownGallery.ItemsSource.Add(New GalleryItemPropertySet With {.ItemImage = _ribbon.ConvertToUIImage(ilBorders.Images(2))})
        DropDownGallery.ItemsSource.Add(New GalleryItemPropertySet With {.ItemImage = _ribbon.ConvertToUIImage(ilBorders.Images(3))})
        DropDownGallery.ItemsSource.Add(New GalleryItemPropertySet With {.ItemImage = _ribbon.ConvertToUIImage(ilBorders.Images(4))})

    End Sub
    ''' <summary>
    ''' The label order fixes the index stored by the glow-mode handlers and read back by
    ''' LoadAllValues. Reordering these lines changes what a stored index means.
    ''' </summary>
    Public Sub FillGlowModeGallery(ByVal ComboBox As RibbonComboBox)

        ComboBox.Categories.Add(New GalleryItemPropertySet With {.Label = "Glow Mode", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Gradient", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Top Glow", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Contrast", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Lighten", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Darken", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Very Light", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Very Dark", .CategoryID = 1})
        ComboBox.ItemsSource.Add(New GalleryItemPropertySet With {.Label = "Solid", .CategoryID = 1})

    End Sub

    ''' <summary>
    ''' Runs whether the form closed normally or from Load after a cancelled dialog. That is why the
    ''' designer is checked for Nothing.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        UcImages1.Unload()
        If _designer IsNot Nothing Then
            _designer.CloseTheme()
        End If
        ' Any exception from DestroyFramework is discarded so that closing carries on. This covers
        ' the early-close path where InitFramework was never called.
        Try
            _ribbon.DestroyFramework()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the outer splitter so the content pane starts just below the ribbon whenever the
    ''' ribbon's height changes, for example when it is minimised.
    ''' </summary>
    Public Sub RibbonHeightUpdated(newHeight As Integer) Implements RibbonLib.IRibbonForm.RibbonHeightUpdated
        SplitContainer1.SplitterDistance = newHeight
    End Sub

    ''' <summary>
    ''' Provides the IWin32Window handle that IRibbonForm needs. It returns the form's own Handle.
    ''' </summary>
    ReadOnly Property WindowHandle As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return Handle
        End Get
    End Property

    REM ###################################################################### Events ########
#Region "Events"
    REM ########################################## Top Menu Color ####################################

    Private Sub cpDocumentBackgroundColor_OnExecute(key As RibbonLib.Interop.PropertyKeyRef, currentValue As RibbonLib.Interop.PropVariantRef, commandExecutionProperties As RibbonLib.Interop.IUISimplePropertySet) Handles cpDocumentBackgroundColor.OnExecute
        ' Every colour handler stores the picker's colour and calls SetColorIcons so the button
        ' shows a swatch. Some handlers do these two steps in the reverse order, which changes
        ' nothing because both only read the picker.
        _designer.DocumentBackgroundColor = cpDocumentBackgroundColor.Color
        SetColorIcons(cpDocumentBackgroundColor)
    End Sub
    ''' <summary>
    ''' Only a confirmed file choice is sent to the designer. Cancelling leaves the current
    ''' background image unchanged.
    ''' </summary>
    Private Sub btnDocumentBackgroundImage_OnExecute(key As RibbonLib.Interop.PropertyKeyRef, currentValue As RibbonLib.Interop.PropVariantRef, commandExecutionProperties As RibbonLib.Interop.IUISimplePropertySet) Handles btnDocumentBackgroundImage.OnExecute
        If ofdImage.ShowDialog = DialogResult.OK Then
            _designer.DocumentBackgroundImage = ofdImage.FileName
        End If

    End Sub

    ''' <summary>
    ''' One handler serves both repeat check boxes. Whichever box changed, the two states are read
    ''' together: both ticked gives Repeat, only horizontal gives RepeatX, only vertical gives
    ''' RepeatY, and neither gives NoRepeat.
    ''' </summary>
    Private Sub chkHorizontalRepeat_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles chkVerticalRepeat.OnExecute, chkHorizontalRepeat.OnExecute
        Dim val As BackgroundRepeat
        If chkHorizontalRepeat.BooleanValue AndAlso chkVerticalRepeat.BooleanValue Then
            val = BackgroundRepeat.Repeat
        ElseIf chkHorizontalRepeat.BooleanValue And Not chkVerticalRepeat.BooleanValue Then
            val = BackgroundRepeat.RepeatX
        ElseIf Not chkHorizontalRepeat.BooleanValue And chkVerticalRepeat.BooleanValue Then
            val = BackgroundRepeat.RepeatY
        Else
            val = BackgroundRepeat.NoRepeat
        End If
        _designer.DocumentBackgroundRepeat = val
    End Sub
    ''' <summary>
    ''' Any of the two colour pickers or three gradient combo boxes rebuilds the whole gradient from
    ''' the current values of all five controls.
    ''' </summary>
    Private Sub cpDocumentBackgroundGradientColor1_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpDocumentBackgroundGradientColor1.OnExecute, cpDocumentBackgroundGradientColor2.OnExecute, cbDocumentBackgroundGradientColor.OnExecute, cbDocumentBackgroundGradientColor1Transparent.OnExecute, cbDocumentBackgroundGradientColor2Transparent.OnExecute
        If _handlecommands Then
            ' Alpha comes from the transparency percentage through ValueFromPercent, and RGB comes
            ' from the picker. For example, 40 % with a picker colour of (10, 20, 30) gives ARGB
            ' (153, 10, 20, 30).
            Dim Color1 As Color = Color.FromArgb(ValueFromPercent(cbDocumentBackgroundGradientColor1Transparent.SelectedItem), cpDocumentBackgroundGradientColor1.Color.R, cpDocumentBackgroundGradientColor1.Color.G, cpDocumentBackgroundGradientColor1.Color.B)
            Dim Color2 As Color = Color.FromArgb(ValueFromPercent(cbDocumentBackgroundGradientColor2Transparent.SelectedItem), cpDocumentBackgroundGradientColor2.Color.R, cpDocumentBackgroundGradientColor2.Color.G, cpDocumentBackgroundGradientColor2.Color.B)

            ' The height list holds 0, 10, … 600, so index 12 gives a gradient height of 120.
            Dim change As New GradientDefinition(Color1, Color2, cbDocumentBackgroundGradientColor.SelectedItem * 10)

            _designer.DocumentBackgroundGradient = change
            SetColorIcons(cpDocumentBackgroundGradientColor1)
            SetColorIcons(cpDocumentBackgroundGradientColor2)
        End If
    End Sub

    ''' <summary>
    ''' Removal is left entirely to the designer. No dialog is shown and no control is reset here.
    ''' </summary>
    Private Sub btnRemoveDocumentBackgroundImage_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles btnRemoveDocumentBackgroundImage.OnExecute
        _designer.RemoveDocumentBackgroundImage()
    End Sub

    ''' <summary>
    ''' GetFont rebuilds a complete CssFont from the control's current state, so all font attributes
    ''' are sent even when only one was changed.
    ''' </summary>
    Private Sub fcFooter_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcFooter.OnExecute
        _designer.FooterFont = GetFont(fcFooter)
    End Sub
    Private Sub cpFooterLink_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpFooterLink.OnExecute
        _designer.FooterLinkColor = cpFooterLink.Color
        SetColorIcons(cpFooterLink)
    End Sub

    Private Sub cpTopMenuColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuColor.OnExecute
        SetColorIcons(cpTopMenuColor)
        _designer.TopMenuBackgroundColor = cpTopMenuColor.Color
    End Sub
    Private Sub cpTopMenuRollOverColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuRollOverColor.OnExecute
        _designer.TopMenuHoverColor = cpTopMenuRollOverColor.Color
        SetColorIcons(cpTopMenuRollOverColor)
    End Sub

    ''' <summary>
    ''' The list holds 0 to 10, so the selected index is sent as the width in the same units.
    ''' </summary>
    Private Sub cbTopMenuSplitterWidth_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbTopMenuSplitterWidth.OnExecute
        _designer.TopMenuSplitterWidth = cbTopMenuSplitterWidth.SelectedItem
    End Sub
    Private Sub cpTopMenuSplitterColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuSplitterColor.OnExecute
        _designer.TopMenuSplitterColor = cpTopMenuSplitterColor.Color
        SetColorIcons(cpTopMenuSplitterColor)
    End Sub

    Private Sub cbTopMenuTopBorderWidth_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbTopMenuTopBorderWidth.OnExecute
        _designer.TopMenuTopBorderWidth = cbTopMenuTopBorderWidth.SelectedItem
    End Sub
    Private Sub cpTopMenuTopBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuTopBorderColor.OnExecute
        _designer.TopMenuTopBorderColor = cpTopMenuTopBorderColor.Color
        SetColorIcons(cpTopMenuTopBorderColor)
    End Sub

    Private Sub cbTopMenuBottomBorderWidth_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbTopMenuBottomBorderWidth.OnExecute
        _designer.TopMenuBottomBorderWidth = cbTopMenuBottomBorderWidth.SelectedItem
    End Sub
    Private Sub cpTopMenuBottomBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuBottomBorderColor.OnExecute
        _designer.TopMenuBottomBorderColor = cpTopMenuBottomBorderColor.Color
        SetColorIcons(cpTopMenuBottomBorderColor)
    End Sub
    Private Sub cbTopMenuHeight_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbTopMenuHeight.OnExecute
        ' Reverses the list's mapping of 30 + 2 × index. For example, index 10 gives 50, and index
        ' 35 gives 100.
        _designer.TopMenuHeight = cbTopMenuHeight.SelectedItem * 2 + 30
    End Sub
    ''' <summary>
    ''' The index is stored as it is. It only means a particular mode because of the label order in
    ''' FillGlowModeGallery.
    ''' </summary>
    Private Sub cbTopMenuGlowMode_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbTopMenuGlowMode.OnExecute
        _designer.TopMenuGlowMode = cbTopMenuGlowMode.SelectedItem
    End Sub
    Private Sub cpTopMenuFontColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuFontColor.OnExecute
        _designer.TopMenuFontColor = cpTopMenuFontColor.Color
        SetColorIcons(cpTopMenuFontColor)
    End Sub
    Private Sub cpTopMenuFontHoverColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpTopMenuFontHoverColor.OnExecute
        _designer.TopMenuFontHoverColor = cpTopMenuFontHoverColor.Color
        SetColorIcons(cpTopMenuFontHoverColor)
    End Sub
    Private Sub cpSecondaryMenuBackgroundColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuBackgroundColor.OnExecute
        SetColorIcons(cpSecondaryMenuBackgroundColor)
        _designer.SecondaryMenuBackgroundColor = cpSecondaryMenuBackgroundColor.Color
    End Sub
    ''' <summary>
    ''' Index 0 maps to Position.Left, and any other index maps to Right. This matches the two-item
    ''' list built in Load.
    ''' </summary>
    Private Sub cbSecondaryMenuPosition_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbSecondaryMenuPosition.OnExecute
        If cbSecondaryMenuPosition.SelectedItem = 0 Then
            _designer.SecondaryMenuPosition = Position.Left
        Else
            _designer.SecondaryMenuPosition = Position.Right
        End If

    End Sub
    Private Sub cbSecondaryMenuLeftPadding_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbSecondaryMenuLeftPadding.OnExecute
        _designer.SecondaryMenuLeftPadding = cbSecondaryMenuLeftPadding.SelectedItem
    End Sub
    Private Sub cbSecondaryMenuRightPadding_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbSecondaryMenuRightPadding.OnExecute
        _designer.SecondaryMenuRightPadding = cbSecondaryMenuRightPadding.SelectedItem
    End Sub
    Private Sub cbSecondaryMenuTopPadding_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbSecondaryMenuTopPadding.OnExecute
        _designer.SecondaryMenuTopPadding = cbSecondaryMenuTopPadding.SelectedItem
    End Sub
    Private Sub chkSecondaryMenuRoundedCorners_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles chkSecondaryMenuRoundedCorners.OnExecute
        _designer.SecondaryMenuRoundedCorners = chkSecondaryMenuRoundedCorners.BooleanValue
    End Sub

    Private Sub cbSecondaryMenuGlowMode_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbSecondaryMenuGlowMode.OnExecute
        _designer.SecondaryMenuGlowMode = cbSecondaryMenuGlowMode.SelectedItem
    End Sub
    Private Sub cpSecondaryMenuHoverBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuHoverBorderColor.OnExecute
        _designer.SecondaryMenuBorderHoverColor = cpSecondaryMenuHoverBorderColor.Color
        SetColorIcons(cpSecondaryMenuHoverBorderColor)
    End Sub

    Private Sub cpSecondaryMenuHoverColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuHoverColor.OnExecute
        _designer.SecondaryMenuHoverColor = cpSecondaryMenuHoverColor.Color
        SetColorIcons(cpSecondaryMenuHoverColor)
    End Sub

    Private Sub fcSecondaryMenuLinks_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcSecondaryMenuLinks.OnExecute
        _designer.SecondaryMenuLinksFont = GetFont(fcSecondaryMenuLinks)
    End Sub

    Private Sub fcSecondaryMenuTitle_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcSecondaryMenuTitle.OnExecute
        _designer.SecondaryMenuTitleFont = GetFont(fcSecondaryMenuTitle)
    End Sub

    Private Sub cpSecondaryMenuTitleBackgroundColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuTitleBackgroundColor.OnExecute
        _designer.SecondaryMenuTitleBackGroundColor = cpSecondaryMenuTitleBackgroundColor.Color
        SetColorIcons(cpSecondaryMenuTitleBackgroundColor)
    End Sub
    Private Sub cpSecondaryMenuBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuBorderColor.OnExecute
        _designer.SecondaryMenuBorderColor = cpSecondaryMenuBorderColor.Color
        SetColorIcons(cpSecondaryMenuBorderColor)
    End Sub
    Private Sub cpSecondaryMenuGradientColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpSecondaryMenuGradientColor.OnExecute
        _designer.SecondaryMenuGradientColor = cpSecondaryMenuGradientColor.Color
        SetColorIcons(cpSecondaryMenuGradientColor)
    End Sub
    Private Sub cpHeaderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpHeaderColor.OnExecute
        SetColorIcons(cpHeaderColor)
        _designer.HeaderColor = cpHeaderColor.Color
    End Sub

    Private Sub fcHeader_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcHeader.OnExecute
        _designer.HeaderFont = GetFont(fcHeader)
    End Sub

    Private Sub cpPageBackgroundColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpPageBackgroundColor.OnExecute
        _designer.PageBackgroundColor = cpPageBackgroundColor.Color
        SetColorIcons(cpPageBackgroundColor)
    End Sub

    ''' <summary>
    ''' The offset list steps by 5, so index 4 gives an offset of 4 × 5 = 20. LoadAllValues reverses
    ''' this with integer division by 5.
    ''' </summary>
    Private Sub cbOffset_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbOffset.OnExecute
        _designer.Offset = cbOffset.SelectedItem * 5
    End Sub
    ''' <summary>
    ''' The padding list is 0 to 9 in steps of 1, so the index is the padding value.
    ''' </summary>
    Private Sub cbPadding_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbPadding.OnExecute
        _designer.Padding = cbPadding.SelectedItem
    End Sub

    ''' <summary>
    ''' Stores the CSS border keyword for the chosen gallery index, then shows the matching
    ''' ilBorders image as the button's small icon.
    ''' </summary>
    Private Sub ddgPageBorderStyle_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles ddgPageBorderStyle.OnExecute
        _designer.PageBorderStyle = GetBorderString(ddgPageBorderStyle.SelectedItem)
        ddgPageBorderStyle.SmallImage = _ribbon.ConvertToUIImage(ilBorders.Images(ddgPageBorderStyle.SelectedItem))
    End Sub
    Private Sub cpPageBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpPageBorderColor.OnExecute
        _designer.PageBorderColor = cpPageBorderColor.Color
        SetColorIcons(cpPageBorderColor)
    End Sub
    Private Sub cbPageBorderWidth_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbPageBorderWidth.OnExecute
        _designer.PageBorderWidth = cbPageBorderWidth.SelectedItem
    End Sub
    Private Sub cpPageLinkColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpPageLinkColor.OnExecute
        _designer.PageLinkColor = cpPageLinkColor.Color
        SetColorIcons(cpPageLinkColor)
    End Sub
    Private Sub cpContainerTopColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpContainerTopColor.OnExecute
        SetColorIcons(cpContainerTopColor)
        _designer.ContainerColor = cpContainerTopColor.Color
    End Sub
    Private Sub cpContainerBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpContainerBorderColor.OnExecute
        SetColorIcons(cpContainerBorderColor)
        _designer.ContainerBorderColor = cpContainerBorderColor.Color
    End Sub
    Private Sub cbContainerGlowMode_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbContainerGlowMode.OnExecute
        _designer.ContainerGlowMode = cbContainerGlowMode.SelectedItem
    End Sub
    Private Sub chkContainerRoundedCorners_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles chkContainerRoundedCorners.OnExecute
        _designer.ContainerRoundedCorners = chkContainerRoundedCorners.BooleanValue
    End Sub
    Private Sub cpBreadCrumbBackgroundColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpBreadCrumbBackgroundColor.OnExecute
        SetColorIcons(cpBreadCrumbBackgroundColor)
        _designer.BreadCrumbBackgroundColor = cpBreadCrumbBackgroundColor.Color
    End Sub
    Private Sub fcBreadCrumb_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcBreadCrumb.OnExecute
        _designer.BreadCrumbFont = GetFont(fcBreadCrumb)
    End Sub
    Private Sub fcBreadCrumbLink_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcBreadCrumbLink.OnExecute
        _designer.BreadCrumbLinkFont = GetFont(fcBreadCrumbLink)
    End Sub
    Private Sub ddgBreadCrumbBorderStyle_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles ddgBreadCrumbBorderStyle.OnExecute
        _designer.BreadCrumbBorderStyle = GetBorderString(ddgBreadCrumbBorderStyle.SelectedItem)
        ddgBreadCrumbBorderStyle.SmallImage = _ribbon.ConvertToUIImage(ilBorders.Images(ddgBreadCrumbBorderStyle.SelectedItem))
    End Sub
    Private Sub cpBreadCrumbBorderColor_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cpBreadCrumbBorderColor.OnExecute
        _designer.BreadCrumbBorderColor = cpBreadCrumbBorderColor.Color
        SetColorIcons(cpBreadCrumbBorderColor)
    End Sub
    Private Sub cbBreadCrumbBorderWidth_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbBreadCrumbBorderWidth.OnExecute
        _designer.BreadCrumbBorderWidth = cbBreadCrumbBorderWidth.SelectedItem
    End Sub
    Private Sub fcRightPanelTitle_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles fcRightPanelTitle.OnExecute
        _designer.RightPanelTitleFont = GetFont(fcRightPanelTitle)
    End Sub
    ''' <summary>
    ''' Index and position are equal because the list runs 0 to 70 in steps of 1.
    ''' </summary>
    Private Sub cbRightPanelPosition_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles cbRightPanelPosition.OnExecute
        _designer.RightPanelPosition = cbRightPanelPosition.SelectedItem
    End Sub

    ''' <summary>
    ''' The undo and redo buttons call the designer without refreshing their own enabled state.
    ''' AssignRedoUndo does that when CssChanged or BrowserLoaded fires.
    ''' </summary>
    Private Sub btnRedo_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles btnRedo.OnExecute
        _designer.Redo()
    End Sub

    Private Sub btnUndo_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles btnUndo.OnExecute
        _designer.Undo()
    End Sub
    ''' <summary>
    ''' Enables each button only while the designer has a step to undo or redo.
    ''' </summary>
    Private Sub AssignRedoUndo()
        btnRedo.Enabled = _designer.CanRedo()
        btnUndo.Enabled = _designer.CanUndo()
    End Sub

    Private Sub btnSave_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles btnSave.OnExecute
        Me.Cursor = Cursors.WaitCursor
        ' With _enablevents off, the CssChanged and ImagingChanged handlers leave the preview
        ' alone while the designer saves; a failed save turns them back on as well.
        _enablevents = False
        Try
            _designer.Save()
        Finally
            _enablevents = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnExit_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles btnExit.OnExecute
        End
    End Sub
    ''' <summary>
    ''' Unticking collapses the image side panel and stops BrowserLoaded from refreshing it. Ticking
    ''' shows the panel and immediately reloads it from the browser's current images.
    ''' </summary>
    Private Sub chkManageIcons_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles chkManageIcons.OnExecute
        scbrowserSidePanel.Panel2Collapsed = Not chkManageIcons.BooleanValue
        _updateimages = chkManageIcons.BooleanValue
        If _updateimages Then
            UcImages1.UpdateImages(_browser.Images)
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the preview control's status bar, and changes nothing in the designer.
    ''' </summary>
    Private Sub chkStatusBar_OnExecute(key As PropertyKeyRef, currentValue As PropVariantRef, commandExecutionProperties As IUISimplePropertySet) Handles chkStatusBar.OnExecute
        _browser.StatusBarVisible = chkStatusBar.BooleanValue
    End Sub

    ''' <summary>
    ''' Exports only after a folder is confirmed. The designer receives the selected folder path.
    ''' </summary>
    Private Sub btnExport_OnExecute(key As RibbonLib.Interop.PropertyKeyRef, currentValue As RibbonLib.Interop.PropVariantRef, commandExecutionProperties As RibbonLib.Interop.IUISimplePropertySet) Handles btnExport.OnExecute
        If fbdExport.ShowDialog = DialogResult.OK Then
            _designer.ExportTheme(fbdExport.SelectedPath)
        End If
    End Sub

    REM Events from the designer

    Private Sub _designer_CssChanged(Sender As Object, e As Business.CssChangedEventArgs) Handles _designer.CssChanged
        ' Sends one named stylesheet to the preview, then updates the undo and redo buttons, since
        ' the change may have altered the designer's history.
        If _enablevents Then
            _browser.ApplyCss(e.Name, e.Text)
            AssignRedoUndo()
        End If

    End Sub

    ''' <summary>
    ''' Reloads the preview page instead of patching styles. The reload raises BrowserLoaded, which
    ''' reapplies every stylesheet and refreshes the images.
    ''' </summary>
    Private Sub _designer_ImagingChanged(Sender As Object, e As System.EventArgs) Handles _designer.ImagingChanged
        If _enablevents Then
            _browser.Renavigate()
        End If
    End Sub

    ''' <summary>
    ''' Sets every ribbon control from the designer's current values, with the index mappings the
    ''' handlers state. Values set from code raise no OnExecute.
    ''' </summary>
    Private Sub LoadAllValues()
        ' SetColorPicker sets the colour and the swatch icons together, so loaded pickers look the
        ' same as ones the user has changed.
        SetColorPicker(cpDocumentBackgroundColor, _designer.DocumentBackgroundColor)
        ApplyBackgroundRepeat(chkHorizontalRepeat, chkVerticalRepeat, _designer.DocumentBackgroundRepeat)
        Dim gradient As GradientDefinition = _designer.DocumentBackgroundGradient
        SetColorPicker(cpDocumentBackgroundGradientColor1, gradient.Color1)
        SetColorPicker(cpDocumentBackgroundGradientColor2, gradient.Color2)
        ' Integer division maps a height to its list index. For example, 125 \ 10 gives index 12,
        ' which is shown as 120.
        cbDocumentBackgroundGradientColor.SelectedItem = gradient.Height \ 10
        ' Alpha is turned back into a transparency percentage. For example, alpha 153 gives 100 −
        ' 60 = 40.
        cbDocumentBackgroundGradientColor1Transparent.SelectedItem = PercentFromValue(gradient.Color1.A)
        cbDocumentBackgroundGradientColor2Transparent.SelectedItem = PercentFromValue(gradient.Color2.A)

        ApplyFont(fcFooter, _designer.FooterFont)
        SetColorPicker(cpFooterLink, _designer.FooterLinkColor)

        SetColorPicker(cpPageBackgroundColor, _designer.PageBackgroundColor)
        cbPadding.SelectedItem = _designer.Padding
        ' Reverses the offset handler's multiplication by 5. For example, an offset of 20 gives
        ' index 4.
        cbOffset.SelectedItem = _designer.Offset \ 5
        SetColorPicker(cpPageBorderColor, _designer.PageBorderColor)
        cbPageBorderWidth.SelectedItem = _designer.PageBorderWidth
        ' An unknown border keyword maps to index 0 (solid), so the gallery always has a valid
        ' selection and icon.
        ddgPageBorderStyle.SelectedItem = GetBorderID(_designer.PageBorderStyle)
        ddgPageBorderStyle.SmallImage = _ribbon.ConvertToUIImage(ilBorders.Images(ddgPageBorderStyle.SelectedItem))
        SetColorPicker(cpHeaderColor, _designer.HeaderColor)
        ApplyFont(fcHeader, _designer.HeaderFont)
        SetColorPicker(cpPageLinkColor, _designer.PageLinkColor)

        SetColorPicker(cpTopMenuColor, _designer.TopMenuBackgroundColor)
        SetColorPicker(cpTopMenuRollOverColor, _designer.TopMenuHoverColor)
        ' Inverse of the height handler. For example, a height of 41 gives (41 − 30) \ 2 = 5,
        ' which is shown as 40.
        cbTopMenuHeight.SelectedItem = (_designer.TopMenuHeight - 30) \ 2
        cbTopMenuSplitterWidth.SelectedItem = _designer.TopMenuSplitterWidth
        SetColorPicker(cpTopMenuSplitterColor, _designer.TopMenuSplitterColor)
        cbTopMenuTopBorderWidth.SelectedItem = _designer.TopMenuTopBorderWidth
        SetColorPicker(cpTopMenuTopBorderColor, _designer.TopMenuTopBorderColor)
        cbTopMenuBottomBorderWidth.SelectedItem = _designer.TopMenuBottomBorderWidth
        SetColorPicker(cpTopMenuBottomBorderColor, _designer.TopMenuBottomBorderColor)
        ' The stored glow mode is used directly as the index, matching how
        ' cbTopMenuGlowMode_OnExecute saves it.
        cbTopMenuGlowMode.SelectedItem = _designer.TopMenuGlowMode
        SetColorPicker(cpTopMenuFontColor, _designer.TopMenuFontColor)
        SetColorPicker(cpTopMenuFontHoverColor, _designer.TopMenuFontHoverColor)

        SetColorPicker(cpSecondaryMenuBackgroundColor, _designer.SecondaryMenuBackgroundColor)
        SetColorPicker(cpSecondaryMenuTitleBackgroundColor, _designer.SecondaryMenuTitleBackGroundColor)
        SetColorPicker(cpSecondaryMenuBorderColor, _designer.SecondaryMenuBorderColor)
        SetColorPicker(cpSecondaryMenuGradientColor, _designer.SecondaryMenuGradientColor)
        ' Left maps to index 0, and every other position maps to 1, mirroring
        ' cbSecondaryMenuPosition_OnExecute.
        cbSecondaryMenuPosition.SelectedItem = If(_designer.SecondaryMenuPosition = Position.Left, 0, 1)
        cbSecondaryMenuLeftPadding.SelectedItem = _designer.SecondaryMenuLeftPadding
        cbSecondaryMenuRightPadding.SelectedItem = _designer.SecondaryMenuRightPadding
        cbSecondaryMenuTopPadding.SelectedItem = _designer.SecondaryMenuTopPadding
        SetColorPicker(cpSecondaryMenuHoverColor, _designer.SecondaryMenuHoverColor)
        SetColorPicker(cpSecondaryMenuHoverBorderColor, _designer.SecondaryMenuBorderHoverColor)
        chkSecondaryMenuRoundedCorners.BooleanValue = _designer.SecondaryMenuRoundedCorners
        cbSecondaryMenuGlowMode.SelectedItem = _designer.SecondaryMenuGlowMode
        ApplyFont(fcSecondaryMenuTitle, _designer.SecondaryMenuTitleFont)
        ApplyFont(fcSecondaryMenuLinks, _designer.SecondaryMenuLinksFont)

        SetColorPicker(cpContainerTopColor, _designer.ContainerColor)
        SetColorPicker(cpContainerBorderColor, _designer.ContainerBorderColor)
        chkContainerRoundedCorners.BooleanValue = _designer.ContainerRoundedCorners
        cbContainerGlowMode.SelectedItem = _designer.ContainerGlowMode

        SetColorPicker(cpBreadCrumbBackgroundColor, _designer.BreadCrumbBackgroundColor)
        ApplyFont(fcBreadCrumb, _designer.BreadCrumbFont)
        ApplyFont(fcBreadCrumbLink, _designer.BreadCrumbLinkFont)
        ddgBreadCrumbBorderStyle.SelectedItem = GetBorderID(_designer.BreadCrumbBorderStyle)
        ddgBreadCrumbBorderStyle.SmallImage = _ribbon.ConvertToUIImage(ilBorders.Images(ddgBreadCrumbBorderStyle.SelectedItem))
        cbBreadCrumbBorderWidth.SelectedItem = _designer.BreadCrumbBorderWidth
        SetColorPicker(cpBreadCrumbBorderColor, _designer.BreadCrumbBorderColor)

        ApplyFont(fcRightPanelTitle, _designer.RightPanelTitleFont)
        cbRightPanelPosition.SelectedItem = _designer.RightPanelPosition
    End Sub

    REM Functions for helping the data load
    Private Sub SetColorIcons(ByVal ColorPicker As RibbonDropDownColorPicker)
        ' Toolbox builds the large and small swatch bitmaps from the picker's current colour, and
        ' the ribbon converts them to images it can display.
        ColorPicker.LargeImage = _ribbon.ConvertToUIImage(Toolbox.GetLargeColorIcon(ColorPicker.Color))
        ColorPicker.SmallImage = _ribbon.ConvertToUIImage(Toolbox.GetSmallColorIcon(ColorPicker.Color))
    End Sub

    ''' <summary>
    ''' Only FontUnderlineSingle counts as True. Every other underline value, including None, gives
    ''' False. The bold and italic fields use the same FontUnderline type.
    ''' </summary>
    Private Function ToBoolean(ByVal FontUnderline As FontUnderline) As Boolean
        If FontUnderline = RibbonLib.Interop.FontUnderline.FontUnderlineSingle Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True maps to FontUnderlineSingle and False maps to FontUnderlineNone. ApplyFont uses this
    ''' mapping for bold, italic and underline alike.
    ''' </summary>
    Private Function ToRibbonBoolean(ByVal value As Boolean) As FontUnderline
        If value Then
            Return RibbonLib.Interop.FontUnderline.FontUnderlineSingle
        Else
            Return RibbonLib.Interop.FontUnderline.FontUnderlineNone
        End If
    End Function
    REM A transparency value between 0 and 255 is used internally, in the Ribbon that is a value between
    REM 0 and 100, so we have to switch that around
    Private Function ValueFromPercent(ByVal Percent As Integer) As Integer
        ' Percent × 2.55 is a Double, and the result is rounded to an Integer. For example, 0 %
        ' gives 255 (opaque), 100 % gives 0, and 50 % gives 127.5, which rounds to 128.
        Return 255 - (Percent * 2.55)


    End Function
    Private Function PercentFromValue(ByVal Value As Integer) As Integer
        ' Inverse of ValueFromPercent. For example, 128 / 2.55 ≈ 50.2, which gives 49.8 and rounds
        ' to 50, so a 50 % setting comes back unchanged.
        Return 100 - (Value / 2.55)
    End Function

    ''' <summary>
    ''' Maps a CSS border keyword to its gallery index. The match is exact and case-sensitive, and
    ''' any other string falls through to 0.
    ''' </summary>
    Private Function GetBorderID(ByVal border As String) As Integer
        Select Case border
            Case "solid"
                Return 0
            Case "dotted"
                Return 1
            Case "dashed"
                Return 2
            Case "double"
                Return 3
            Case "groove"
                Return 4
        End Select
        Return 0
    End Function
    ''' <summary>
    ''' Inverse of GetBorderID for the indices 0 to 4. Any other index gives "solid".
    ''' </summary>
    Private Function GetBorderString(ByVal ID As Integer) As String
        Select Case ID
            Case 0
                Return "solid"
            Case 1
                Return "dotted"
            Case 2
                Return "dashed"
            Case 3
                Return "double"
            Case 4
                Return "groove"
        End Select
        Return "solid"
    End Function

    ''' <summary>
    ''' Sets the colour before rebuilding the icons, because SetColorIcons reads the picker's
    ''' colour.
    ''' </summary>
    Private Sub SetColorPicker(ByVal Picker As RibbonDropDownColorPicker, ByVal Color As Color)
        Picker.Color = Color
        SetColorIcons(Picker)
    End Sub


    ''' <summary>
    ''' Copies size, colour, bold, underline, italic and family onto the ribbon control. The boolean
    ''' attributes go through ToRibbonBoolean.
    ''' </summary>
    Private Sub ApplyFont(ByVal control As RibbonFontControl, ByVal Font As CssFont)
        control.Size = Font.FontSize
        control.ForegroundColor = Font.Color
        control.Bold = ToRibbonBoolean(Font.Bold)
        control.Underline = ToRibbonBoolean(Font.Underline)
        control.Italic = ToRibbonBoolean(Font.Italic)
        control.Family = Font.FontFamily
    End Sub
    Private Function GetFont(ByVal Control As RibbonFontControl) As CssFont
        ' The ribbon's font size is converted to a whole number, which rounds to nearest even on a
        ' tie, so 10.5 becomes 10. The arguments are given in the order size, family, bold,
        ' italic, underline, colour.
        Return New BrabeRel.SkinDesigner.Business.CssFont(Convert.ToInt32(Control.Size), Control.Family, ToBoolean(Control.Bold), ToBoolean(Control.Italic), ToBoolean(Control.Underline), Control.ForegroundColor)
    End Function

    ''' <summary>
    ''' Both boxes are cleared first, so NoRepeat, or any value not listed below, leaves them both
    ''' unticked. This is the exact inverse of the repeat handler's table.
    ''' </summary>
    Private Sub ApplyBackgroundRepeat(ByVal RepeatX As RibbonCheckBox, ByVal RepeatY As RibbonCheckBox, ByVal BackgroundRepeat As BackgroundRepeat)
        RepeatX.BooleanValue = False
        RepeatY.BooleanValue = False
        Select Case BackgroundRepeat
            Case Business.BackgroundRepeat.RepeatX
                RepeatX.BooleanValue = True
            Case Business.BackgroundRepeat.RepeatY
                RepeatY.BooleanValue = True
            Case Business.BackgroundRepeat.Repeat
                RepeatX.BooleanValue = True
                RepeatY.BooleanValue = True
        End Select
    End Sub

#End Region

End Class
