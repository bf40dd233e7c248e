Imports System.Net
Imports System.Threading

''' <summary>
''' The portal address check of dialUrl and the live preview, against the portal stand-in's page
''' served on this machine, and the image panel's icons under the pointer.
''' </summary>
Public Class FrontEndTests
    Inherits ThemeTestBase

    ''' <summary>
    ''' Plays the portal on a loopback port for the life of each test instance; Dispose closes it.
    ''' </summary>
    Private ReadOnly Portal As New HttpListener
    Private ReadOnly Url As String
    Private ReadOnly Page As Byte() = File.ReadAllBytes("portal/index.html")

    Public Sub New()
        ' Binding to port 0 lets the system pick a free port; the probe stops at once so the
        ' HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Portal.Prefixes.Add(Url)
        Portal.Start()
        ' Starts the accept loop; Serve re-arms it for each request.
        Portal.BeginGetContext(AddressOf Serve, Nothing)
    End Sub

    ''' <summary>
    ''' Answers the stand-in's page at the root and an empty page elsewhere.
    ''' </summary>
    Private Sub Serve(ByVal Result As IAsyncResult)
        ' The empty Catch absorbs the exception EndGetContext raises once Dispose has closed the
        ' listener.
        Try
            Dim context = Portal.EndGetContext(Result)
            ' Re-arming before writing the response lets the next request be accepted while this
            ' one is answered.
            Portal.BeginGetContext(AddressOf Serve, Nothing)
            Dim body = If(context.Request.Url.AbsolutePath = "/", Page, New Byte() {})
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub PortalAddressIsCheckedAndSaved()
        ' The root page yields 1.0.2, while an empty page and a port with nothing listening both
        ' yield an empty string.
        Assert.Equal("1.0.2", UrlChecker.GetVersion(Url))
        Assert.Equal("", UrlChecker.GetVersion(Url + "other"))
        Assert.Equal("", UrlChecker.GetVersion("http://127.0.0.1:1/"))

        Dim dialog As New dialUrl
        dialog.Show()
        dialog.cbUrls.Text = Url
        dialog.chkDefault.Checked = True
        dialog.btnOk.PerformClick()
        Try
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            Assert.Equal(Url, Toolbox.PreferredUrl)
            Assert.Contains(Url, Toolbox.GetRecentSites())
        Finally
            ' Cleared so the saved preference does not carry into later runs.
            Toolbox.PreferredUrl = ""
        End Try
    End Sub

    <Fact>
    Public Sub PreviewTakesTheStyleSheetsAndListsTheirImages()
        ' Counts BrowserLoaded events; the handler reapplies every stylesheet on each load, so the
        ' second load after Renavigate gets them as well.
        Dim loads = 0
        Dim browser As New ucBrowser(Url)
        AddHandler browser.BrowserLoaded, Sub(s, e)
                                              loads += 1
                                              For Each sheet In Designer.AllCss
                                                  browser.ApplyCss(sheet.Key, sheet.Value)
                                              Next
                                          End Sub
        WaitFor(Function() loads = 1)
        Assert.Contains(ImageFolder + "top_menu_bkg.gif", browser.Images)
        Assert.All(browser.Images, Sub(image) Assert.True(File.Exists(image), image))

        browser.ApplyCss("SkinLayout.css", "BODY { background-image: url('file:///elsewhere/a.gif?guid=1'); }")
        Assert.Contains("elsewhere/a.gif", browser.Images)
        Assert.DoesNotContain(ImageFolder + "header_bkg.gif", browser.Images)
        browser.Renavigate()
        WaitFor(Function() loads = 2)
        browser.Dispose()
    End Sub

    <Fact>
    Public Sub IconUnderThePointerKeepsItsBorderUntilThePointerLeaves()
        Dim panel As New ucImages
        Dim form As New Form With {.ClientSize = panel.Size}
        form.Controls.Add(panel)
        form.Show()
        panel.UpdateImages(New List(Of String) From {ImageFolder + "header_bkg.gif", ImageFolder + "top_menu_bkg.gif"})
        Dim icon As ucIcon = panel.flpImages.Controls(0)
        Dim leaves = 0
        AddHandler icon.MouseLeave, Sub(s, e) leaves += 1

        ' Moves the real pointer onto the icon, which should then get a single border without any
        ' MouseLeave.
        Cursor.Position = icon.PointToScreen(New Point(20, 20))
        WaitFor(Function() icon.BorderStyle = BorderStyle.FixedSingle)
        ' Under Mono the new border re-creates the icon's window while the pointer rests on it.
        For i = 1 To 25
            ' Gives about half a second (25 pumps, 20 ms apart) for any MouseLeave caused by the
            ' re-created window to arrive.
            Application.DoEvents()
            Thread.Sleep(20)
        Next
        Assert.Equal(0, leaves)
        Assert.Equal(BorderStyle.FixedSingle, icon.BorderStyle)

        ' Moving near the form's bottom-right corner must raise exactly one MouseLeave and clear
        ' the border.
        Cursor.Position = form.PointToScreen(New Point(form.ClientSize.Width - 5, form.ClientSize.Height - 5))
        WaitFor(Function() leaves = 1)
        Assert.Equal(BorderStyle.None, icon.BorderStyle)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Pumps Windows Forms messages every 20 ms until the condition holds or 10 seconds pass; the
    ''' final assertion fails the test on timeout.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(10)
        While Not Condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Assert.True(Condition())
    End Sub

    Public Overrides Sub Dispose()
        Portal.Close()
        MyBase.Dispose()
    End Sub
End Class
