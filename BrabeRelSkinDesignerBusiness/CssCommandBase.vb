' Undoable CSS edits. Execute first saves the term's current value from the CssFile, then lets the
' subclass change it, then reports the file's new text. Undo puts the saved value back, or removes
' the value when none existed before. CssCommand sets a declaration's term to a fixed value.
Imports BrabeRel.SkinDesigner.Business.Css

Friend MustInherit Class CssCommandBase : Inherits CommandBase

    Protected _file As CssFile
    Protected _selector As String
    Protected _previousvalue As String
    Protected _declaration As String
    Protected _term As Integer
    Protected _value As String

    Public Sub New(ByVal File As CssFile, ByVal Selector As String, ByVal Declaration As String, Optional ByVal Term As Integer = 0)
        _file = File
        _selector = Selector
        _declaration = Declaration
        _term = Term
    End Sub

    Friend NotOverridable Overrides Sub Execute()
        'save for undoing
        Dim t As BoneSoft.CSS.Term = _file.GetCssValue(_selector, _declaration, _term)
        ' A missing term leaves the saved value as Nothing, which makes Undo remove the value
        ' instead of restoring one.
        If t IsNot Nothing Then
            _previousvalue = t.Value
        Else
            _previousvalue = Nothing
        End If
        ChangeCss()
        ' Raised after the change, with the file's name and full text, so listeners can reload it.
        onCssChanged(Me, New CssChangedEventArgs(_file.Name, _file.Text))
    End Sub

    Friend NotOverridable Overrides Sub Undo()
        If _previousvalue = Nothing Then
            _file.RemoveCssValue(_selector, _declaration, _value)
        Else
            _file.SetCssValue(_selector, _declaration, _previousvalue, _term)
        End If
        onCssChanged(Me, New CssChangedEventArgs(_file.Name, _file.Text))
    End Sub

    ''' <summary>
    ''' Subclasses supply only the change. Saving, undoing and raising events stay in the sealed
    ''' Execute and Undo.
    ''' </summary>
    Friend MustOverride Sub ChangeCss()

End Class

Friend Class CssCommand : Inherits CssCommandBase

    Public Sub New(ByVal File As CssFile, ByVal Selector As String, ByVal Declaration As String, ByVal Value As String, Optional ByVal Term As Integer = 0)
        MyBase.New(File, Selector, Declaration, Term)
        _value = Value
    End Sub

    Friend Overrides Sub ChangeCss()
        ' The value and term index come from the constructor, with the term defaulting to 0.
        _file.SetCssValue(_selector, _declaration, _value, _term)
    End Sub



End Class
