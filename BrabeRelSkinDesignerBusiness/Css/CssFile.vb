' Loads one CSS stylesheet, parses it with the BoneSoft CSS parser, and lets callers read, set and
' remove single declaration terms by selector text and property name. While the file is in memory,
' relative "../Images/" references are rewritten to Toolbox.CssImageDir. Save undoes that rewrite,
' writes the text to a temp path, then applies it again, so the in-memory document always carries
' the rewritten paths. Each edit works on the one _doc instance, and Text serializes it back to
' CSS. Lookups compare each selector's ToString output, so the selector text a caller passes must
' match the parser's formatting exactly.
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Css
Class CssFile

    ''' <summary>
    ''' Parsed stylesheet; UpdateImages and RevertImages replace this whole object by re-parsing its
    ''' serialized text.
    ''' </summary>
    Private _doc As BoneSoft.CSS.CSSDocument
    Private _parser As New BoneSoft.CSS.CSSParser

    Private _name As String

    ''' <summary>
    ''' Name is appended directly to the chosen folder path, and it is kept as-is for Save and
    ''' DefaultFile.
    ''' </summary>
    Friend Sub New(ByVal Name As String, Optional ByVal LoadDefault As Boolean = False)
        Dim text As String = String.Empty

        If LoadDefault = True Then
            text = File.ReadAllText(Toolbox.DefaultStylesPath + Name)
        Else
            text = File.ReadAllText(Toolbox.StylesPath + Name)
        End If
        _doc = _parser.ParseText(text)
        ' The image-path rewrite happens right after the first parse, so callers never see the
        ' original relative paths.
        UpdateImages()
        _name = Name
    End Sub

#Region "Support"

    Private Sub UpdateImages()
        ' Only the "../Images/" and "../images/" spellings are rewritten; any other casing stays
        ' relative.
        _doc = _parser.ParseText(_doc.ToString.Replace("../Images/", Toolbox.CssImageDir).Replace("../images/", Toolbox.CssImageDir))
    End Sub

    Private Sub RevertImages()
        ' Reverting always writes "../Images/" with a capital I, so a file loaded with
        ' "../images/" is saved with the capitalized form.
        _doc = _parser.ParseText(_doc.ToString.Replace(Toolbox.CssImageDir, "../Images/"))
    End Sub

#End Region

#Region "used by templates"

    ''' <summary>
    ''' Finds or creates the term through GetTerm, then formats Value according to the term's
    ''' current type and unit.
    ''' </summary>
    Friend Sub SetCssValue(ByVal SelectorName As String, _
                           ByVal Declaration As String, _
                           ByVal Value As String, _
                           Optional ByVal termID As Integer = 0)

        Dim Term = GetTerm(SelectorName, Declaration, termID)
        If Term.Type = BoneSoft.CSS.TermType.Url Then
            ' Keeps only the path inside url('...'); a Value not in that form is stored unchanged.
            Term.Value = Regex.Replace(Value, "url\(\'(?<url>.*)\'\)", "${url}")
        ElseIf Term.Type = BoneSoft.CSS.TermType.Number Then
            ' "px" is stripped before the unit is checked, so px and pt terms store the bare
            ' number.
            Value = Value.Replace("px", "")
            Select Case Term.Unit
                Case BoneSoft.CSS.Unit.px
                    Term.Value = Value

                Case BoneSoft.CSS.Unit.pt
                    Term.Value = Value

                ' For other units, "12px" becomes "12", parses as an integer and is stored as
                ' "12px"; "1.5" fails Integer.Parse and is stored as "1.5".
                Case Else
                    Try
                        Value = Integer.Parse(Value)
                        Term.Value = Value & "px"
                    Catch ex As Exception
                        Term.Value = Value
                    End Try
            End Select
        Else
            Term.Value = Value
        End If
    End Sub

    ''' <summary>
    ''' Returns the TermID-th term of the first matching declaration, or creates a new declaration
    ''' and returns its single new term.
    ''' </summary>
    Private Function GetTerm(ByVal SelectorName As String, _
                             ByVal Declaration As String, _
                             ByVal TermID As Integer) As BoneSoft.CSS.Term

        Dim terms = (From rs In _doc.RuleSets _
                     From s In rs.Selectors _
                     From d In rs.Declarations _
                     Where s.ToString = SelectorName AndAlso d.Name = Declaration _
                     Select d.Expression).ToList

        ' No matching declaration exists, so one is added to the first rule set with this
        ' selector, or to a new rule set if there is none.
        If terms.Count = 0 Then
            Dim rss = (From rs In _doc.RuleSets _
                     From s In rs.Selectors _
                     Where s.ToString = SelectorName _
                     Select rs).ToList

            Dim RuleSet As BoneSoft.CSS.RuleSet
            Dim Selector As BoneSoft.CSS.Selector
            Dim SimpleSelector As BoneSoft.CSS.SimpleSelector = New BoneSoft.CSS.SimpleSelector
            If rss.Count = 0 Then
                RuleSet = New BoneSoft.CSS.RuleSet
                Selector = New BoneSoft.CSS.Selector
                SimpleSelector = New BoneSoft.CSS.SimpleSelector

                ' The first character decides the selector kind: "#main" sets ID "main", ".box"
                ' sets Class "box", and anything else is an element name. An empty SelectorName
                ' throws here.
                Select Case SelectorName.Substring(0, 1)
                    Case "#"
                        SimpleSelector.ID = SelectorName.Remove(0, 1)
                    Case "."
                        SimpleSelector.Class = SelectorName.Remove(0, 1)
                    Case Else
                        SimpleSelector.ElementName = SelectorName
                End Select

                _doc.RuleSets.Add(RuleSet)
                RuleSet.Selectors.Add(Selector)
                Selector.SimpleSelectors.Add(SimpleSelector)
            Else
                RuleSet = rss(0)
            End If

            Dim newDeclaration As New BoneSoft.CSS.Declaration
            Dim newExpression As New BoneSoft.CSS.Expression
            Dim newTerm As New BoneSoft.CSS.Term

            RuleSet.Declarations.Add(newDeclaration)
            newExpression.Terms.Add(newTerm)
            newDeclaration.Name = Declaration
            newDeclaration.Expression = newExpression

            ' The new term is returned whatever TermID was, and its value is set later by the
            ' caller.
            Return newTerm
        Else
            ' TermID must be less than the number of terms in the existing expression.
            Return terms(0).Terms(TermID)
        End If
    End Function

    ''' <summary>
    ''' Read-only lookup that returns Nothing when no declaration matches or TermId is out of range;
    ''' it never creates anything.
    ''' </summary>
    Friend Function GetCssValue(ByVal SelectorName As String, _
                                ByVal Declaration As String, Optional ByVal TermId As Integer = 0) As BoneSoft.CSS.Term

        Dim terms = (From rs In _doc.RuleSets _
                     From s In rs.Selectors _
                     From d In rs.Declarations _
                     Where s.ToString = SelectorName AndAlso d.Name = Declaration _
                     Select d.Expression).ToList

        If terms.Count > 0 AndAlso terms(0).Terms.Count > TermId Then
            Return terms(0).Terms(TermId)
        Else
            Return Nothing
        End If
    End Function

    Friend Function GetCssColorValue(ByVal SelectorName As String, _
                                    ByVal Declaration As String, Optional ByVal TermId As Integer = 0) As Color

        Dim terms = (From rs In _doc.RuleSets _
                     From s In rs.Selectors _
                     From d In rs.Declarations _
                     Where s.ToString = SelectorName AndAlso d.Name = Declaration _
                     Select d.Expression).ToList

        If terms.Count > 0 AndAlso terms(0).Terms.Count > TermId Then
            ' Non-color terms are parsed as HTML colors such as "red" or "#ff0000". When nothing
            ' matches, Nothing gives the default Color value.
            If terms(0).Terms(TermId).IsColor = False Then
                Return ColorTranslator.FromHtml(terms(0).Terms(TermId).Value)
            Else
                Return terms(0).Terms(TermId).ToColor
            End If
        Else
            Return Nothing
        End If
    End Function

    Friend Sub RemoveCssValue(ByVal SelectorName As String, _
                              ByVal Declaration As String, _
                              ByVal Value As String)
        ' Values must match exactly. Distinct drops duplicates of the same term reached through
        ' several selectors of one rule set.
        Dim terms = (From rs In _doc.RuleSets _
                     From s In rs.Selectors _
                     From d In rs.Declarations _
                     From t In d.Expression.Terms _
                     Where s.ToString = SelectorName AndAlso d.Name = Declaration AndAlso _
                     t.Value = Value _
                     Select t).Distinct.ToList

        For Each term In terms
            Dim dec = GetTermParent(term)
            ' Removing the last term removes the whole declaration, so no empty declaration is
            ' left behind.
            If dec.Expression.Terms.Count = 1 Then
                GetDeclarationParent(dec).Declarations.Remove(dec)
            Else
                dec.Expression.Terms.Remove(term)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Finds the owner by reference identity, so the term must already belong to _doc.
    ''' </summary>
    Private Function GetTermParent(ByVal Term As BoneSoft.CSS.Term) As BoneSoft.CSS.Declaration
        Dim declarations = (From rs In _doc.RuleSets _
                            From d In rs.Declarations _
                            From t In d.Expression.Terms _
                            Where t Is Term _
                            Select d).ToList

        Return declarations(0)
    End Function

    Private Function GetDeclarationParent(ByVal Declaration As BoneSoft.CSS.Declaration) As BoneSoft.CSS.RuleSet
        Dim rulesets = (From rs In _doc.RuleSets _
                        From d In rs.Declarations _
                        Where d Is Declaration _
                        Select rs).ToList

        Return rulesets(0)
    End Function

    Friend ReadOnly Property Text() As String
        Get
            Return _doc.ToString
        End Get
    End Property

    Friend ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Reads a fresh copy from the default-styles folder on each access.
    ''' </summary>
    Friend ReadOnly Property DefaultFile() As CssFile
        Get
            Return New CssFile(Name, True)
        End Get
    End Property

#End Region

#Region "used by editfile"

    ''' <summary>
    ''' Backslashes are normalized and the comparison ignores case, so "Img\Logo.png" matches
    ''' "img/logo.png".
    ''' </summary>
    Friend Sub ReplaceImages(ByVal Path As String)
        Path = Path.Replace("\", "/")
        Dim terms = (From rs In _doc.RuleSets _
                     From d In rs.Declarations _
                     From t In d.Expression.Terms _
                     Where t.Type = BoneSoft.CSS.TermType.Url AndAlso t.Value.ToLower.Contains(Path.ToLower) _
                     Select t).ToList

        For Each term In terms
            term.Value = term.Value & "?guid=" & Guid.NewGuid.ToString
            ' Keeps only the newest guid: "a.png?guid=X?guid=Y" becomes "a.png?guid=Y".
            term.Value = Regex.Replace(term.Value, "\?guid=.*\?guid=", "?guid=")
        Next
    End Sub

    Friend Sub Save()
        ' Reverting first puts relative image paths in the saved text; UpdateImages afterwards
        ' restores the in-memory form.
        RevertImages()
        Dim savetext = _doc.ToString
        ' Joins a split decimal before "em", for example "1. 5em" becomes "1.5em".
        savetext = Regex.Replace(savetext, "(?<digit>\d)\.+\s(?<digit2>\d)em", "${digit}.${digit2}em")
        ' The target is the temp path plus My.Settings.StylesPath, not the Toolbox.StylesPath
        ' folder the file was read from.
        File.WriteAllText(Toolbox.TempPath & My.Settings.StylesPath & Name, savetext)
        UpdateImages()
    End Sub

#End Region

End Class
End Namespace
