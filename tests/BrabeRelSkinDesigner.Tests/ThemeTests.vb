''' <summary>
''' Creating, opening, saving, exporting and closing themes, undo and redo, and the image panel's
''' Replace and Default, as dialSettings, frmMain and ucImages call them.
''' </summary>
Public Class ThemeTests
    Inherits ThemeTestBase

    <Fact>
    Public Sub CreateFromTemplate()
        ' A theme created from the template has five sheets, #Content at 784px, a top menu 30 high
        ' with Contrast glow, and a generated top_menu_bkg.gif in the temporary images folder.
        Assert.True(File.Exists(ThemeFile))
        Assert.Equal(5, Designer.AllCss.Count)
        Assert.Contains("width: 784px;", Rule("SkinLayout.css", "#Content"))
        Assert.Equal(30, Designer.TopMenuHeight)
        Assert.Equal(GlowMode.Contrast, Designer.TopMenuGlowMode)
        Assert.True(File.Exists(ImageFolder + "top_menu_bkg.gif"))
    End Sub

    <Fact>
    Public Sub OpenSaved()
        ' Save followed by CloseTheme must remove TemporaryFiles. LoadTheme returns the theme
        ' name, and a new Designer reads the red link colour back both as a Color and as #FF0000
        ' in the A rule.
        Designer.PageLinkColor = Color.Red
        Designer.Save()
        Designer.CloseTheme()
        Assert.False(Directory.Exists(Toolbox.TempPath() + "TemporaryFiles"))

        Assert.Equal("Test", ThemeManager.LoadTheme(ThemeFile))
        Designer = New Designer(ThemeFile, "Test")
        Assert.Equal(Color.Red.ToArgb, Designer.PageLinkColor.ToArgb)
        Assert.Contains("color: #FF0000;", Rule("Skin.css", "A"))
    End Sub

    <Fact>
    Public Sub SaveAndSaveAs()
        ' After SaveAs with 25 and then Save with 30, the copy must still hold 25. The original
        ' must hold 30, which shows as margin-top: 30px in #SkinOutline.
        Designer.Offset = 25
        Dim copy = Path.Combine(Folder, "copy.wsd")
        Designer.SaveAs(copy)
        Designer.Offset = 30
        Designer.Save()

        ThemeManager.LoadTheme(copy)
        Assert.Equal(25, New Designer(copy, "Test").Offset)
        ThemeManager.LoadTheme(ThemeFile)
        Designer = New Designer(ThemeFile, "Test")
        Assert.Equal(30, Designer.Offset)
        Assert.Contains("margin-top: 30px;", Rule("SkinLayout.css", "#SkinOutline"))

        ' A save that fails, here into a folder that is gone, leaves frmMain taking changes again.
        Const Hidden = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        ' The designer points into a folder that does not exist, so the private save handler
        ' throws. Reflection wraps that exception in a TargetInvocationException.
        Dim form As New frmMain With {._designer = New Designer(Path.Combine(Folder, "gone", "theme.wsd"), "Test")}
        Dim save = GetType(frmMain).GetMethod("btnSave_OnExecute", Hidden)
        Assert.Throws(Of Reflection.TargetInvocationException)(Function() save.Invoke(form, {Nothing, Nothing, Nothing}))
        form._designer.CloseTheme()
        Assert.True(CBool(GetType(frmMain).GetField("_enablevents", Hidden).GetValue(form)))
        Assert.Equal(Cursors.Default, form.Cursor)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub Export()
        ' Export after Save writes the five sheets under Css and the images under Images. Links
        ' must read ../Images/ with no file: URLs, and the changed height must appear as 34px.
        Designer.TopMenuHeight = 34
        Designer.Save()
        Dim target = Path.Combine(Folder, "export")
        Directory.CreateDirectory(target)
        Designer.ExportTheme(target)

        For Each sheet In {"Containers.css", "Grids.css", "Menus.css", "Skin.css", "SkinLayout.css"}
            Assert.True(File.Exists(Path.Combine(target, "Css", sheet)), sheet)
        Next
        Dim layout = File.ReadAllText(Path.Combine(target, "Css", "SkinLayout.css"))
        Assert.Contains("url('../Images/header_bkg.gif')", layout)
        Assert.DoesNotContain("file:", layout)
        Assert.Contains("height: 34px;", layout)
        Assert.True(File.Exists(Path.Combine(target, "Images", "top_menu_bkg.gif")))
    End Sub

    <Fact>
    Public Sub UndoAndRedo()
        ' Undo and redo switch the #Breadcrumb background between the template's #F9FDFF and
        ' #FF0000.
        Designer.BreadCrumbBackgroundColor = Color.Red
        Assert.True(Designer.CanUndo)
        Designer.Undo()
        Assert.Contains("background: #F9FDFF;", Rule("SkinLayout.css", "#Breadcrumb"))
        Assert.True(Designer.CanRedo)
        Designer.Redo()
        Assert.Contains("background: #FF0000;", Rule("SkinLayout.css", "#Breadcrumb"))

        ' Setting the height to 50 regenerates top_menu_bkg.gif 50 px high. Undo must restore the
        ' 30px rule and the exact bytes of the earlier image.
        Dim before = File.ReadAllBytes(ImageFolder + "top_menu_bkg.gif")
        Designer.TopMenuHeight = 50
        Assert.Equal(50, Toolbox.GetImageHeight("top_menu_bkg.gif"))
        Designer.Undo()
        Assert.Contains("height: 30px;", Rule("SkinLayout.css", "#TopMenu"))
        Assert.Equal(before, File.ReadAllBytes(ImageFolder + "top_menu_bkg.gif"))
    End Sub

    <Fact>
    Public Sub ReplaceAndRestoreImage()
        Dim image = ImageFolder + "header_bkg.gif"
        Dim template = File.ReadAllBytes(image)
        Dim replacement = Path.Combine(Folder, "new.gif")
        Using b As New Bitmap(3, 3)
            b.Save(replacement, Imaging.ImageFormat.Gif)
        End Using
        Dim changed As String = Nothing
        ' Records the path that ImagingChanged reports, so the test can check that it names the
        ' image that was replaced.
        AddHandler Designer.ImagingChanged, Sub(s, e) changed = CType(e, ImagingChangedEventArgs).ImagePath

        ' Replace copies the new file's bytes over the image. Default then brings back the
        ' template bytes, and Undo returns to the replacement, the state before Default ran.
        CommandManager.Instance.ExecuteCommand(New ReplaceImageCommand(image, replacement))
        Assert.Equal(File.ReadAllBytes(replacement), File.ReadAllBytes(image))
        Assert.Equal(image, changed)

        CommandManager.Instance.ExecuteCommand(New DefaultIconCommand(image))
        Assert.Equal(template, File.ReadAllBytes(image))
        CommandManager.Instance.Undo()
        Assert.Equal(File.ReadAllBytes(replacement), File.ReadAllBytes(image))
    End Sub

    <Fact>
    Public Sub DefaultRestoresABlankDocumentBackground()
        ' After the theme has its own background image, Default must copy in the template's
        ' docbackground.png. Undo must bring back the user's own file.
        Dim own = Path.Combine(Folder, "own.png")
        Using b As New Bitmap(4, 4)
            b.Save(own, Imaging.ImageFormat.Png)
        End Using
        Designer.DocumentBackgroundImage = own
        Dim image = ImageFolder + "docbackground.png"

        CommandManager.Instance.ExecuteCommand(New DefaultIconCommand(image))
        Assert.Equal(File.ReadAllBytes("ThemeTemplates/1.0.2/App_Themes/Default/images/docbackground.png"), File.ReadAllBytes(image))
        CommandManager.Instance.Undo()
        Assert.Equal(File.ReadAllBytes(own), File.ReadAllBytes(image))
    End Sub

End Class
