Imports BrabeRel.SkinDesigner.Business.Css
Imports BrabeRel.SkinDesigner.Business.ImageOperations

''' <summary>
''' The rules the jobs rest on: CssFile's term edits and the command history.
''' </summary>
Public Class CssFileTests
    Inherits ThemeTestBase

    ''' <summary>
    ''' Writes the text as Test.css in the theme's styles folder and loads it by name, so each test
    ''' edits a sheet of known content.
    ''' </summary>
    Private Function Sheet(ByVal Text As String) As CssFile
        File.WriteAllText(Toolbox.StylesPath + "Test.css", Text)
        Return New CssFile("Test.css")
    End Function

    <Fact>
    Public Sub TermEditsKeepUnits()
        ' Values given without a unit keep the existing one: "11" becomes 11pt, and index 0 of
        ' margin turns 0 into 4px while 1px stays. GetCssValue returns the number without its unit
        ' ("20"). Index 2 of the two-term margin gives Nothing.
        Dim css = Sheet("#A { width: 12px; size: 10pt; margin: 0 1px; background: url('../Images/a.gif'); }")
        css.SetCssValue("#A", "width", "20px")
        css.SetCssValue("#A", "size", "11")
        css.SetCssValue("#A", "margin", "4", 0)
        css.SetCssValue("#A", "background", "url('file:///x/b.gif')")
        Assert.Equal("20", css.GetCssValue("#A", "width").Value)
        Assert.Matches("width: 20px;\s+size: 11pt;\s+margin: 4px 1px;\s+background: url\('file:///x/b.gif'\);", css.Text)
        Assert.Null(css.GetCssValue("#A", "margin", 2))
    End Sub

    <Fact>
    Public Sub MissingDeclarationsAreCreated()
        Dim css = Sheet("#A { color: red; }")
        ' A missing property is added to an existing rule. An unknown id or class selector gets a
        ' new rule. #123456 reads back as RGB 18, 52, 86.
        css.SetCssValue("#A", "float", "left")
        css.SetCssValue("#New", "color", "#123456")
        css.SetCssValue(".Cls", "color", "#654321")
        Assert.Equal("left", css.GetCssValue("#A", "float").Value)
        Assert.Equal(Color.FromArgb(255, 18, 52, 86).ToArgb, css.GetCssColorValue("#New", "color").ToArgb)
        Assert.Matches("\.Cls \{\s+color: #654321;", css.Text)
    End Sub

    <Fact>
    Public Sub RemovingTheLastTermDropsTheDeclaration()
        Dim css = Sheet("#A { border: solid 1px; color: red; }")
        ' Removing one term of the two-term border leaves the other ("1"). Removing the only term
        ' of color drops the whole declaration, so "color" no longer appears in the text.
        css.RemoveCssValue("#A", "border", "solid")
        Assert.Equal("1", css.GetCssValue("#A", "border").Value)
        css.RemoveCssValue("#A", "color", "red")
        Assert.DoesNotContain("color", css.Text)
    End Sub

    <Fact>
    Public Sub SaveWritesImageLinksBack()
        ' On load, the relative images link is rewritten to CssImageDir. After ReplaceImages and
        ' Save, the file on disk holds ../Images/a.gif with a guid query, while the text in memory
        ' keeps the CssImageDir links.
        Dim css = Sheet("#A { background-image: url('../images/a.gif'); }")
        Assert.Contains(Toolbox.CssImageDir + "a.gif", css.Text)
        css.ReplaceImages(Toolbox.TempPath + "TemporaryFiles\App_Themes\theme\images\A.GIF")
        css.Save()
        Dim saved = File.ReadAllText(Toolbox.StylesPath + "Test.css")
        Assert.Matches("url\('../Images/a.gif\?guid=[0-9a-f-]+'\)", saved)
        Assert.Contains(Toolbox.CssImageDir, css.Text)
    End Sub

    <Fact>
    Public Sub UndoRestoresOrRemoves()
        Dim css = Sheet("#A { color: red; }")
        ' Undo runs newest first: the added float is removed, and then color goes back from blue
        ' to red.
        Dim change As New CssCommand(css, "#A", "color", "blue")
        Dim add As New CssCommand(css, "#A", "float", "left")
        CommandManager.Instance.ExecuteCommand(change)
        CommandManager.Instance.ExecuteCommand(add)
        CommandManager.Instance.Undo()
        CommandManager.Instance.Undo()
        Assert.Equal("red", css.GetCssValue("#A", "color").Value)
        Assert.Null(css.GetCssValue("#A", "float"))
    End Sub

    <Fact>
    Public Sub DefaultCommandRestoresTheTemplateValue()
        ' Works on the template's Skin.css. Default puts color back to the template's #0153A4 and
        ' removes cursor. It leaves clip absent, the same as before the command.
        Dim css = New CssFile("Skin.css")
        css.SetCssValue("A", "color", "#000000")
        css.SetCssValue("A", "cursor", "pointer")
        CommandManager.Instance.ExecuteCommand(New DefaultCssCommand(css, "A", "color"))
        CommandManager.Instance.ExecuteCommand(New DefaultCssCommand(css, "A", "cursor"))
        CommandManager.Instance.ExecuteCommand(New DefaultCssCommand(css, "A", "clip"))
        Assert.Equal("#0153A4", css.GetCssValue("A", "color").Value)
        Assert.Null(css.GetCssValue("A", "cursor"))
        Assert.Null(css.GetCssValue("A", "clip"))
    End Sub

End Class

Public Class CommandManagerTests
    Inherits ThemeTestBase

    ''' <summary>
    ''' VB runs the base constructor before field initialisers, so this loads Skin.css from the
    ''' theme the base class has just created.
    ''' </summary>
    Private ReadOnly css As CssFile = New CssFile("Skin.css")

    Private Function Command(ByVal Value As Integer) As CommandBase
        Return New CssCommand(css, "A", "z-index", Value)
    End Function

    <Fact>
    Public Sub KeepsAtMostTwentyCommands()
        ' Twenty-one commands against a history of twenty means the first one can no longer be
        ' undone. Twenty undos bring z-index back to command 1's value, and the remaining undos
        ' find nothing, leaving CanUndo false.
        For i = 1 To 21
            CommandManager.Instance.ExecuteCommand(Command(i))
        Next
        For i = 1 To 25
            CommandManager.Instance.Undo()
        Next
        Assert.Equal("1", css.GetCssValue("A", "z-index").Value)
        Assert.False(CommandManager.Instance.CanUndo)
    End Sub

    <Fact>
    Public Sub NewCommandClearsRedo()
        ' Undo makes a redo available, and executing any new command discards it.
        CommandManager.Instance.ExecuteCommand(Command(1))
        CommandManager.Instance.Undo()
        Assert.True(CommandManager.Instance.CanRedo)
        CommandManager.Instance.ExecuteCommand(Command(2))
        Assert.False(CommandManager.Instance.CanRedo)
    End Sub

    <Fact>
    Public Sub AtomicCommandIsUndoneAtOnce()
        ' Inside the atomic block, executed commands are not applied yet, so z-index still reads
        ' "1". EndAtomicCommand applies all three and raises CssChanged once for each. A single
        ' Undo then reverts the whole block: z-index goes back to 1 and color to the template's
        ' #0153A4.
        CommandManager.Instance.ExecuteCommand(Command(1))
        Dim changes = 0
        Dim count As CommandManager.CssChangedEventHandler = Sub(s, e) changes += 1
        AddHandler CommandManager.Instance.CssChanged, count
        CommandManager.Instance.StartAtomicCommand()
        CommandManager.Instance.ExecuteCommand(Command(2))
        CommandManager.Instance.ExecuteCommand(Command(3))
        CommandManager.Instance.ExecuteCommand(New CssCommand(css, "A", "color", "#FFFFFF"))
        Assert.Equal("1", css.GetCssValue("A", "z-index").Value)
        CommandManager.Instance.EndAtomicCommand()
        RemoveHandler CommandManager.Instance.CssChanged, count
        Assert.Equal(3, changes)
        Assert.Equal("#FFFFFF", css.GetCssValue("A", "color").Value)
        CommandManager.Instance.Undo()
        Assert.Equal("1", css.GetCssValue("A", "z-index").Value)
        Assert.Equal("#0153A4", css.GetCssValue("A", "color").Value)
    End Sub

End Class
