Public MustInherit Class CommandBase
    '
    'Public events raised when css or imaging are changed.
    '
    Event CssChanged(ByVal Sender As Object, ByVal E As CssChangedEventArgs)
    Event ImagingChanged(ByVal Sender As Object, ByVal E As ImagingChangedEventArgs)

    ''' <summary>
    ''' Because these are Friend MustOverride, only classes in this assembly can derive from
    ''' CommandBase. Undo is expected to reverse what Execute did.
    ''' </summary>
    Friend MustOverride Sub Execute()
    Friend MustOverride Sub Undo()

    '==============================================================================================
    '
    ' All derived classes should implement the events like here and
    '	these protected methods should be called when the events occur.
    '
    Protected Sub onCssChanged(ByVal sender As Object, ByVal e As CssChangedEventArgs)
        ' The caller's sender is passed on rather than Me. Raising with no handlers attached
        ' does nothing.
        RaiseEvent CssChanged(sender, e)
    End Sub

    Protected Sub onImagingChanged(ByVal sender As Object, ByVal e As ImagingChangedEventArgs)
        RaiseEvent ImagingChanged(sender, e)
    End Sub
End Class

Public Class ImagingChangedEventArgs
    Inherits EventArgs

    Private _ImagePath As String
    Public Property ImagePath() As String
        Get
            Return _ImagePath
        End Get
        Set(ByVal Value As String)
            _ImagePath = Value
        End Set
    End Property


    Public Sub New(ImagePath As String)
        ' The path is stored as given, with no check for Nothing or empty.
        Me.ImagePath = ImagePath
    End Sub
End Class
