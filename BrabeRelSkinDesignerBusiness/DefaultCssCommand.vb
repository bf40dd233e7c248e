Imports BrabeRel.SkinDesigner.Business.Css
Imports BoneSoft.CSS

Friend Class DefaultCssCommand
    Inherits CssCommandBase

    Public Sub New(ByVal File As CssFile, ByVal Selector As String, ByVal Declaration As String, Optional Term As Integer = 0)
        MyBase.New(File, Selector, Declaration, Term)
    End Sub
    Friend Overrides Sub ChangeCss()
        ' Looks up the same selector, declaration and term index in the default stylesheet.
        Dim defaultTerm As BoneSoft.CSS.Term = _file.DefaultFile.GetCssValue(_selector, _declaration, _term)
        If defaultTerm IsNot Nothing Then
            _file.SetCssValue(_selector, _declaration, defaultTerm.Value, _term)
        Else

            ' remove value
            Dim value As String = _file.GetCssValue(_selector, _declaration, _term)?.Value
            ' With no default to restore, the property is dropped instead, passing its current
            ' value at this term; where it has none, nothing is dropped.
            _file.RemoveCssValue(_selector, _declaration, value)
        End If
    End Sub

End Class
