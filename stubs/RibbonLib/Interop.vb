' Stand-in for the Windows Ribbon framework wrapper (RibbonLib): the interop types its callers name.

Namespace Interop

    ''' <summary>
    ''' Stands for the property key passed with OnExecute; this stand-in passes Nothing.
    ''' </summary>
    Public Class PropertyKeyRef
    End Class

    ''' <summary>
    ''' Stands for the value passed with OnExecute; this stand-in passes Nothing. Read the control's
    ''' own property instead.
    ''' </summary>
    Public Class PropVariantRef
    End Class

    Public Interface IUISimplePropertySet
    End Interface

    ''' <summary>
    ''' The font control's on/off states for bold, italic and underline.
    ''' </summary>
    Public Enum FontUnderline
        FontUnderlineNone = 0
        FontUnderlineSingle = 1
    End Enum

End Namespace
