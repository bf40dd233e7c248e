Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Tells a BrabeRel portal by the generator tag of its page, e.g.
''' &lt;meta name="generator" content="BrabeRel 1.0.2" /&gt;.
''' </summary>
Public Class UrlChecker
    ''' <summary>
    ''' The portal's version, e.g. "1.0.2"; "" where the address gives no answer within five
    ''' seconds or its page has no such tag.
    ''' </summary>
    Public Shared Function GetVersion(ByVal Url As String) As String
        Try
            Using client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(5)}
                Dim page As String = client.GetStringAsync(Url).Result
                Return Regex.Match(page, "<meta\s+name=[""']generator[""']\s+content=[""']BrabeRel\s+([^""']+)[""']", RegexOptions.IgnoreCase).Groups(1).Value
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
