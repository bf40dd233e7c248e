Imports BrabeRel.SkinDesigner.Business.ImageOperations

''' <summary>
''' The image operations the generated images are drawn with, and GlowFactory's modes.
''' </summary>
Public Class ImageOperationTests

    ''' <summary>
    ''' Runs every operation, in the order given, through one Graphics on a new bitmap, so later
    ''' operations paint over earlier ones. The Graphics is disposed before the bitmap is returned.
    ''' The caller owns the bitmap.
    ''' </summary>
    Private Shared Function Draw(ByVal Width As Integer, ByVal Height As Integer, ByVal ParamArray Operations() As ImageOperationBase) As Bitmap
        Dim b As New Bitmap(Width, Height)
        Dim g = Graphics.FromImage(b)
        For Each o In Operations
            o.ExecuteExtension(g, b)
        Next
        g.Dispose()
        Return b
    End Function

    ''' <summary>
    ''' Reads only column 0, so the tests draw 1-pixel-wide images in which each row is a single
    ''' sample.
    ''' </summary>
    Private Shared Function Brightness(ByVal b As Bitmap, ByVal y As Integer) As Single
        Return b.GetPixel(0, y).GetBrightness
    End Function

    <Fact>
    Public Sub GradientRunsFromTopToBottom()
        ' Forty rows run from black to white. Row 0 must be near black (brightness under 0.1), and
        ' brightness must rise downward, compared at rows 10 and 30.
        Dim b = Draw(1, 40, New GradientOperation(Color.Black, Color.White))
        Assert.True(Brightness(b, 0) < 0.1)
        Assert.True(Brightness(b, 10) < Brightness(b, 30))
    End Sub

    <Fact>
    Public Sub TopGlowFadesTheTopQuarterOnly()
        ' A quarter of 40 rows is rows 0 to 9. Row 0 must be brighter than row 9. From row 10 to
        ' the last row, 39, each pixel must equal Navy exactly, so nothing below the quarter is
        ' faded.
        Dim b = Draw(1, 40, New TopGlowOperation(Color.Navy))
        Assert.True(Brightness(b, 0) > Brightness(b, 9))
        Assert.Equal(Color.Navy.ToArgb, b.GetPixel(0, 10).ToArgb)
        Assert.Equal(Color.Navy.ToArgb, b.GetPixel(0, 39).ToArgb)
    End Sub

    <Fact>
    Public Sub ContrastIsLightAboveDarkBelow()
        ' Of 30 rows, row 2 lies in the upper part and row 20 in the lower part, and the upper one
        ' must be brighter.
        Dim b = Draw(1, 30, New ContrastGlowOperation(Color.SteelBlue))
        Assert.True(Brightness(b, 2) > Brightness(b, 20))
    End Sub

    <Fact>
    Public Sub BordersSitOnTheirSides()
        ' The white gradient fills the 10×10 image first, so untouched pixels read white. The 1-px
        ' red left border covers column 0 and the 1-px lime bottom border covers row 9. The 2-px
        ' blue right border covers columns 8 and 9. A top border of width 0 must leave row 0
        ' white.
        Dim b = Draw(10, 10, New GradientOperation(Color.White, Color.White),
                     New BorderOperation(1, Color.Red, BorderType.Left), New BorderOperation(1, Color.Lime, BorderType.Bottom),
                     New BorderOperation(2, Color.Blue, BorderType.Right), New BorderOperation(0, Color.Black, BorderType.Top))
        Assert.Equal(Color.Red.ToArgb, b.GetPixel(0, 5).ToArgb)
        Assert.Equal(Color.Lime.ToArgb, b.GetPixel(5, 9).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, b.GetPixel(8, 5).ToArgb)
        Assert.Equal(Color.White.ToArgb, b.GetPixel(5, 0).ToArgb)
    End Sub

    <Fact>
    Public Sub RoundedCornerFillsOutsideTheArc()
        ' The 12-px RightTop corner must paint the outer corner pixel (19,0) red. It must leave
        ' the opposite corner (0,0) and the middle (10,10) white. The blue colour is not checked.
        Dim b = Draw(20, 20, New GradientOperation(Color.White, Color.White), New RoundedCornerOperation(12, Color.Red, Color.Blue, CornerType.RightTop))
        Assert.Equal(Color.Red.ToArgb, b.GetPixel(19, 0).ToArgb)
        Assert.Equal(Color.White.ToArgb, b.GetPixel(0, 0).ToArgb)
        Assert.Equal(Color.White.ToArgb, b.GetPixel(10, 10).ToArgb)
    End Sub

    <Fact>
    Public Sub AddedRectangleGrowsTheImage()
        ' The 6×20 image must grow by the 5-row rectangle to 25 rows. Row 19 stays white from the
        ' gradient, and row 21 falls inside the red band on rows 20 to 24. The bottom border drawn
        ' afterwards lands on the new last row, 24.
        Dim b = Draw(6, 20, New GradientOperation(Color.White, Color.White), New AddRectangleOperation(Color.Red, New Rectangle(0, 0, 6, 5)), New BorderOperation(1, Color.Blue, BorderType.Bottom))
        Assert.Equal(25, b.Height)
        Assert.Equal(Color.White.ToArgb, b.GetPixel(3, 19).ToArgb)
        Assert.Equal(Color.Red.ToArgb, b.GetPixel(3, 21).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, b.GetPixel(3, 24).ToArgb)
    End Sub

    <Fact>
    Public Sub GlowModes()
        ' One mid-tone colour leaves every mode room both to lighten and to darken.
        Dim c = Color.FromArgb(255, 60, 100, 160)
        Dim solid = Draw(1, 20, GlowFactory.GetGlowOperation(c, GlowMode.Solid))
        ' Solid must give the same pixel on the first and the last row.
        Assert.Equal(solid.GetPixel(0, 0).ToArgb, solid.GetPixel(0, 19).ToArgb)
        Assert.IsType(GetType(TopGlowOperation), GlowFactory.GetGlowOperation(c, GlowMode.TopGlow))
        Assert.IsType(GetType(ContrastGlowOperation), GlowFactory.GetGlowOperation(c, GlowMode.Contrast))
        ' Each of these modes must end brighter on row 19 than on row 0. The mode name is the
        ' failure message.
        For Each m In {GlowMode.Gradient, GlowMode.Lighten, GlowMode.VeryLight}
            Dim b = Draw(1, 20, GlowFactory.GetGlowOperation(c, m))
            Assert.True(Brightness(b, 19) > Brightness(b, 0), m.ToString)
        Next
        ' The dark modes run the other way and end darker on row 19 than on row 0.
        For Each m In {GlowMode.Darken, GlowMode.VeryDark}
            Dim b = Draw(1, 20, GlowFactory.GetGlowOperation(c, m))
            Assert.True(Brightness(b, 19) < Brightness(b, 0), m.ToString)
        Next
        Dim veryLight = Draw(1, 20, GlowFactory.GetGlowOperation(c, GlowMode.VeryLight))
        Dim light = Draw(1, 20, GlowFactory.GetGlowOperation(c, GlowMode.Lighten))
        ' VeryLight must end brighter at the bottom than Lighten does for the same colour.
        Assert.True(Brightness(veryLight, 19) > Brightness(light, 19))
    End Sub

End Class

''' <summary>
''' Toolbox's hex colours and the recent lists dialSettings and dialUrl show.
''' </summary>
Public Class ToolboxTests

    <Fact>
    Public Sub HexColoursArePadded()
        ' Each channel is two hex digits, so 10 becomes 0A. The alpha form puts alpha 128 (80)
        ' first, and GetColor must parse that eight-digit text back to the same ARGB value.
        Assert.Equal("#0AFF00", Toolbox.GetHexColor(Color.FromArgb(10, 255, 0)))
        Assert.Equal("#800AFF00", Toolbox.GetHexAlphaColor(Color.FromArgb(128, 10, 255, 0)))
        Assert.Equal(Color.FromArgb(128, 10, 255, 0).ToArgb, Toolbox.GetColor("#800AFF00").ToArgb)
    End Sub

    <Fact>
    Public Sub RecentThemesKeepOrderAndLimit()
        ' The list is read once before it is cleared, and it is cleared again at the end, so the
        ' shared settings start and end empty.
        Toolbox.GetRecentThemes()
        Business.My.MySettings.Default.RecentThemes.Clear()
        ' Eleven adds against a limit of ten drop the oldest, T1. Adding T5 again must not
        ' duplicate it; it becomes the last key instead.
        For i = 1 To 11
            Toolbox.AddRecentTheme("T" & i, "/t" & i & ".wsd")
        Next
        Toolbox.AddRecentTheme("T5", "/t5.wsd")
        Dim themes = Toolbox.GetRecentThemes()
        Assert.Equal(10, themes.Count)
        Assert.False(themes.ContainsKey("T1"))
        Assert.Equal("T5", themes.Keys.Last)
        Toolbox.RemoveRecentTheme("T5", "/t5.wsd")
        ' Reload rereads the stored settings, so the next check shows that the removal was saved,
        ' not only made in memory.
        Business.My.MySettings.Default.Reload()
        Assert.False(Toolbox.GetRecentThemes().ContainsKey("T5"))
        Business.My.MySettings.Default.RecentThemes.Clear()
    End Sub

    <Fact>
    Public Sub RecentThemesOfOneNameKeepTheLaterPath()
        Toolbox.GetRecentThemes()
        Business.My.MySettings.Default.RecentThemes.Clear()
        ' Two adds under one name leave a single entry, and it holds the later path.
        Toolbox.AddRecentTheme("Ocean", "/a.wsd")
        Toolbox.AddRecentTheme("Ocean", "/b.wsd")
        Dim themes = Toolbox.GetRecentThemes()
        Assert.Equal("/b.wsd", themes.Single.Value)
        Business.My.MySettings.Default.RecentThemes.Clear()
    End Sub

    <Fact>
    Public Sub RecentSitesAreNotRepeated()
        Toolbox.GetRecentSites()
        Business.My.MySettings.Default.RecentSites.Clear()
        ' Sites s1 to s11 with a limit of ten leave s2 to s11. Adding s5 again keeps the count at
        ' ten and keeps s11 last, so a repeated site is not appended a second time.
        For i = 1 To 11
            Toolbox.AddRecentSite("http://s" & i)
        Next
        Toolbox.AddRecentSite("http://s5")
        Dim sites = Toolbox.GetRecentSites()
        Assert.Equal(10, sites.Length)
        Assert.Equal("http://s2", sites.First)
        Assert.Equal("http://s11", sites.Last)
        Business.My.MySettings.Default.RecentSites.Clear()
    End Sub

End Class
