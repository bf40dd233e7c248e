' Stand-in for the BoneSoft.CSS style sheet parser: reads CSS text into rule sets, selectors, declarations and terms.

''' <summary>
''' Reads a style sheet as written: shorthands stay one declaration, values split into their
''' space-separated terms. Comments are dropped; @-rules are kept whole as text.
''' </summary>
Public Class CSSParser

    Public Function ParseText(ByVal text As String) As CSSDocument
        Dim doc As New CSSDocument
        text = Regex.Replace(text, "/\*.*?\*/", " ", RegexOptions.Singleline)
        Dim i As Integer = 0
        Do
            While i < text.Length AndAlso Char.IsWhiteSpace(text(i))
                i += 1
            End While
            If i >= text.Length Then Exit Do

            If text(i) = "@"c Then
                ' @import ...; or @media ... { ... }
                Dim e = Scan(text, i, ";{")
                If e < text.Length AndAlso text(e) = "{"c Then e = Scan(text, e + 1, "}")
                doc.RuleSets.Add(New RuleSet With {.AtRule = text.Substring(i, Math.Min(e + 1, text.Length) - i).Trim})
                i = e + 1
            Else
                Dim open = Scan(text, i, "{")
                If open >= text.Length Then Exit Do
                Dim close = Scan(text, open + 1, "}")
                Dim rs As New RuleSet
                For Each sel In Split(text.Substring(i, open - i), ",")
                    rs.Selectors.Add(Selector.Parse(sel))
                Next
                For Each dec In Split(text.Substring(open + 1, Math.Min(close, text.Length) - open - 1), ";")
                    Dim d = Declaration.Parse(dec)
                    If d IsNot Nothing Then rs.Declarations.Add(d)
                Next
                doc.RuleSets.Add(rs)
                i = close + 1
            End If
        Loop
        Return doc
    End Function

    ''' <summary>
    ''' Index of the first of the stop characters at or after From that is outside quotes,
    ''' brackets and nested braces; the text's length if there is none.
    ''' </summary>
    Private Shared Function Scan(ByVal text As String, ByVal From As Integer, ByVal Stops As String) As Integer
        Dim quote As Char = Nothing
        Dim depth As Integer = 0
        For i = From To text.Length - 1
            Dim c = text(i)
            If quote <> Nothing Then
                If c = "\"c Then
                    i += 1
                ElseIf c = quote Then
                    quote = Nothing
                End If
            ElseIf c = """"c OrElse c = "'"c Then
                quote = c
            ElseIf depth = 0 AndAlso Stops.IndexOf(c) >= 0 Then
                Return i
            ElseIf "([{".IndexOf(c) >= 0 Then
                depth += 1
            ElseIf ")]}".IndexOf(c) >= 0 AndAlso depth > 0 Then
                depth -= 1
            End If
        Next
        Return text.Length
    End Function

    ''' <summary>
    ''' Splits at any of the separators outside quotes and brackets, dropping empty parts.
    ''' </summary>
    Friend Shared Function Split(ByVal text As String, ByVal Separators As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim i As Integer = 0
        While i <= text.Length
            Dim e = Scan(text, i, Separators)
            Dim part = text.Substring(i, e - i).Trim
            If part <> "" Then parts.Add(part)
            i = e + 1
        End While
        Return parts
    End Function

End Class
