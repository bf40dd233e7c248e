''' <summary>
''' Carries a CSS file's name and its full text after a command has changed it.
''' </summary>
Public Class CssChangedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal Name As String, ByVal Text As String)
        Me.Name = Name
        Me.Text = Text
    End Sub

    Public Property Name() As String
    Public Property Text() As String
End Class
