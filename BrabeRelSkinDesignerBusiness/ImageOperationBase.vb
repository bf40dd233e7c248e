' Base for a single drawing step on a bitmap. A step may replace g and b through the ByRef
' parameters.
Imports System.Drawing

Namespace ImageOperations
Public MustInherit Class ImageOperationBase

    Public MustOverride Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)

End Class
End Namespace
