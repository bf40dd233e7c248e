' Stand-in for the BoneSoft.CSS term: one space-separated part of a declaration's value.

Public Enum TermType
    ' A keyword, or anything not read as one of the others, kept as written.
    Other
    [String]
    Number
    Url
    ' A #rgb or #rrggbb colour.
    Color
    [Function]
End Enum

Public Enum Unit
    None
    px
    pt
    pc
    em
    ex
    rem
    ch
    vw
    vh
    vmin
    vmax
    cm
    mm
    [in]
    ' Written as "%".
    Percent
    deg
    rad
    grad
    turn
    ms
    s
    Hz
    kHz
    dpi
    dpcm
    dppx
End Enum

Public Class Term
    ' The text of the term; for a number without its unit, for a url its address alone.
    Public Property Value As String
    Public Property Type As TermType
    Public Property Unit As Unit

    Private Shared ReadOnly RgbPattern As New Regex("^rgb\(\s*(\d+)\s*,\s*(\d+)\s*,\s*(\d+)\s*\)$", RegexOptions.IgnoreCase)

    Public ReadOnly Property IsColor As Boolean
        Get
            If Type = TermType.Number OrElse Type = TermType.Url OrElse String.IsNullOrEmpty(Value) Then Return False
            Return Regex.IsMatch(Value, "^#([0-9a-f]{3}|[0-9a-f]{6})$", RegexOptions.IgnoreCase) _
                OrElse RgbPattern.IsMatch(Value) OrElse Color.FromName(Value).IsKnownColor
        End Get
    End Property

    Public Function ToColor() As Color
        Dim m = RgbPattern.Match(Value)
        If m.Success Then Return Color.FromArgb(m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value)
        If Regex.IsMatch(Value, "^#[0-9a-f]{3}$", RegexOptions.IgnoreCase) Then
            Return ColorTranslator.FromHtml(Regex.Replace(Value, "[0-9a-f]", "$0$0", RegexOptions.IgnoreCase))
        End If
        Return ColorTranslator.FromHtml(Value)
    End Function

    Public Overrides Function ToString() As String
        If Type = TermType.Url Then Return "url('" & Value & "')"
        Select Case Unit
            Case Unit.None
                Return Value
            Case Unit.Percent
                Return Value & "%"
            Case Else
                Return Value & Unit.ToString
        End Select
    End Function

    Friend Shared Function Parse(ByVal text As String) As Term
        Dim t As New Term With {.Value = text}
        Dim m = Regex.Match(text, "^url\(\s*(['""]?)(.*)\1\s*\)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            t.Type = TermType.Url
            t.Value = m.Groups(2).Value
            Return t
        End If
        m = Regex.Match(text, "^([+-]?(?:\d+\.?\d*|\.\d+))(%|[a-z]*)$", RegexOptions.IgnoreCase)
        If m.Success Then
            Dim u As Unit = Unit.None
            Dim unitText = m.Groups(2).Value
            If unitText = "%" Then
                u = Unit.Percent
            ElseIf unitText <> "" AndAlso Not ([Enum].TryParse(unitText, True, u) AndAlso u <> Unit.None AndAlso u <> Unit.Percent) Then
                Return t
            End If
            t.Type = TermType.Number
            t.Value = m.Groups(1).Value
            t.Unit = u
        ElseIf Regex.IsMatch(text, "^#[0-9a-f]+$", RegexOptions.IgnoreCase) Then
            t.Type = TermType.Color
        ElseIf Regex.IsMatch(text, "^(['""]).*\1$", RegexOptions.Singleline) Then
            t.Type = TermType.String
        ElseIf Regex.IsMatch(text, "^[\w-]+\(.*\)$", RegexOptions.Singleline) Then
            t.Type = TermType.Function
        End If
        Return t
    End Function
End Class
