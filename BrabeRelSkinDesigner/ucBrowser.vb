Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' The live preview of a portal page. The page text is fetched here and handed to the browser with
''' the designer's style sheets in place of the ones it links, so no browser event is needed.
''' </summary>
Public Class ucBrowser
    ''' <summary>
    ''' Raised once each time the page text has arrived (New and Renavigate), not for ApplyCss.
    ''' </summary>
    Public Event BrowserLoaded(ByVal Sender As Object, ByVal e As EventArgs)

    Dim _url As String
    Dim _page As String
    ''' <summary>
    ''' The applied style sheet texts by file name, e.g. "Skin.css"; kept across page loads.
    ''' </summary>
    Dim _css As New Dictionary(Of String, String)
    Dim _statusbarvisible As Boolean = True

    Public Sub New(ByVal Url As String)
        ' This call is required by the designer.
        InitializeComponent()

        _url = Url
        tsslUrl.Text = Url
        Renavigate()
    End Sub

    ''' <summary>
    ''' Fetches the page text again in the background; a failure is shown in the status bar only.
    ''' </summary>
    Public Async Sub Renavigate()
        tsslStatus.Text = "Loading..."
        Dim page As String
        Try
            Using wc As New WebClient With {.Encoding = System.Text.Encoding.UTF8}
                page = Await wc.DownloadStringTaskAsync(_url)
            End Using
        Catch ex As Exception
            tsslStatus.Text = ex.Message
            Exit Sub
        End Try
        ' The base makes the page's relative links point to the portal.
        _page = New Regex("<head[^>]*>", RegexOptions.IgnoreCase).Replace(page, Function(m) m.Value & "<base href=""" & _url & """ />", 1)
        tsslStatus.Text = "Done"
        ShowPage()
        RaiseEvent BrowserLoaded(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Shows the page with Text in place of the linked style sheet whose address ends with Name.
    ''' </summary>
    Public Sub ApplyCss(ByVal Name As String, ByVal Text As String)
        _css(Name) = Text
        ShowPage()
    End Sub

    Private Sub ShowPage()
        If _page IsNot Nothing Then wbPreview.DocumentText = PageText()
    End Sub

    ''' <summary>
    ''' The page with each applied style sheet in a style element where its link was.
    ''' </summary>
    Private Function PageText() As String
        Dim html As String = _page
        For Each css In _css
            Dim link As String = "<link[^>]*\bhref\s*=\s*[""']([^""']*/)?" & Regex.Escape(css.Key) & "[""'][^>]*>"
            html = Regex.Replace(html, link, Function(m) "<style type=""text/css"">" & css.Value & "</style>", RegexOptions.IgnoreCase)
        Next
        Return html
    End Function

    ''' <summary>
    ''' The local image files that the applied style sheets use, as paths without the "file:///"
    ''' and "?guid=" parts, each once.
    ''' </summary>
    Public ReadOnly Property Images As List(Of String)
        Get
            Dim list As New List(Of String)
            For Each sheet As String In _css.Values
                For Each m As Match In Regex.Matches(sheet, "url\(\s*[""']?file:///([^""'?)]*)", RegexOptions.IgnoreCase)
                    If Not list.Contains(m.Groups(1).Value) Then list.Add(m.Groups(1).Value)
                Next
            Next
            Return list
        End Get
    End Property

    Public Property StatusBarVisible As Boolean
        Get
            Return _statusbarvisible
        End Get
        Set(ByVal value As Boolean)
            _statusbarvisible = value
            ssStatus.Visible = value
        End Set
    End Property
End Class
