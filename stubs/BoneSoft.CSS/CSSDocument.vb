' Stand-in for the BoneSoft.CSS object model: a style sheet's rule sets, selectors, declarations and terms, written back as CSS text.

Public Class CSSDocument
    Public Property RuleSets As New List(Of RuleSet)

    Public Overrides Function ToString() As String
        Return String.Join(Environment.NewLine & Environment.NewLine, RuleSets) & Environment.NewLine
    End Function
End Class

Public Class RuleSet
    Public Property Selectors As New List(Of Selector)
    Public Property Declarations As New List(Of Declaration)
    ' An @-rule kept as written; such a rule set has no selectors or declarations.
    Friend Property AtRule As String

    Public Overrides Function ToString() As String
        If AtRule IsNot Nothing Then Return AtRule
        Dim sb As New StringBuilder(String.Join(", ", Selectors) & " {" & Environment.NewLine)
        For Each d In Declarations
            sb.Append("    ").Append(d.ToString).Append(";").Append(Environment.NewLine)
        Next
        Return sb.Append("}").ToString
    End Function
End Class

''' <summary>
''' One selector of a rule: its space-separated parts, written back with single spaces.
''' </summary>
Public Class Selector
    Public Property SimpleSelectors As New List(Of SimpleSelector)

    Public Overrides Function ToString() As String
        Return String.Join(" ", SimpleSelectors)
    End Function

    Friend Shared Function Parse(ByVal text As String) As Selector
        Dim s As New Selector
        For Each part In Regex.Split(text.Trim, "\s+")
            ' The groups are consecutive from the start, so together they give the part back.
            Dim m = Regex.Match(part, "^(?<el>[\w-]+|\*)?(?:#(?<id>[\w-]+))?(?:\.(?<cls>[\w-]+))?(?<rest>.*)$", RegexOptions.Singleline)
            Dim ss As New SimpleSelector With {.Rest = m.Groups("rest").Value}
            If m.Groups("el").Success Then ss.ElementName = m.Groups("el").Value
            If m.Groups("id").Success Then ss.ID = m.Groups("id").Value
            If m.Groups("cls").Success Then ss.Class = m.Groups("cls").Value
            s.SimpleSelectors.Add(ss)
        Next
        Return s
    End Function
End Class

Public Class SimpleSelector
    Public Property ElementName As String
    Public Property ID As String
    Public Property [Class] As String
    ' Whatever follows: further classes, pseudo-classes, attributes or a combinator, as written.
    Friend Property Rest As String

    Public Overrides Function ToString() As String
        Return ElementName & If(ID Is Nothing, "", "#" & ID) & If([Class] Is Nothing, "", "." & [Class]) & Rest
    End Function
End Class

Public Class Declaration
    Public Property Name As String
    Public Property Expression As New Expression
    Public Property Important As Boolean

    Public Overrides Function ToString() As String
        Return Name & ": " & Expression.ToString & If(Important, " !important", "")
    End Function

    ''' <summary>
    ''' Reads "name: term term ...", or gives Nothing where there is no name.
    ''' </summary>
    Friend Shared Function Parse(ByVal text As String) As Declaration
        Dim colon = text.IndexOf(":"c)
        If colon <= 0 Then Return Nothing
        Dim d As New Declaration With {.Name = text.Substring(0, colon).Trim}
        Dim value = text.Substring(colon + 1)
        Dim m = Regex.Match(value, "!\s*important\s*$", RegexOptions.IgnoreCase)
        If m.Success Then
            d.Important = True
            value = value.Substring(0, m.Index)
        End If
        For Each t In CSSParser.Split(value, " " & vbTab & vbCr & vbLf)
            d.Expression.Terms.Add(Term.Parse(t))
        Next
        Return d
    End Function
End Class

Public Class Expression
    Public Property Terms As New List(Of Term)

    Public Overrides Function ToString() As String
        Return String.Join(" ", Terms)
    End Function
End Class
