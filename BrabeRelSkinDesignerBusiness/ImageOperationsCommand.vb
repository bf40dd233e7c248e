''' <summary>
''' Starts from a blank bitmap of the given size and applies the operations in order to the shared g
''' and b before the image is saved.
''' </summary>
Public Class ImageOperationsCommand : Inherits NewImageCommand

    Private _operations() As ImageOperationBase

    Public Sub New(ByVal ImageName As String, ByVal Width As Integer, ByVal Height As Integer, ByVal ParamArray Operations() As ImageOperationBase)
        MyBase.New(ImageName, Width, Height)
        _operations = Operations
    End Sub

    Public Overrides Sub ManipulateBitmap()
        For Each o As ImageOperationBase In _operations
            ' Because g and b go ByRef, an operation that replaces them, as AddRectangleOperation
            ' does, hands the new ones to later operations and to saving.
            o.ExecuteExtension(g, b)
        Next
    End Sub
End Class
