Imports System.Text.RegularExpressions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test works on a theme created from the template, as dialSettings creates one.
''' </summary>
Public MustInherit Class ThemeTestBase
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "designer-tests", Guid.NewGuid.ToString)
    Protected ReadOnly ThemeFile As String = Path.Combine(Folder, "theme.wsd")
    Protected Designer As Designer

    Public Sub New()
        Directory.SetCurrentDirectory(Path.GetDirectoryName(GetType(ThemeTestBase).Assembly.Location))
        Directory.CreateDirectory(Folder)
        ThemeManager.CreateTheme(ThemeFile, "Test")
        Designer = New Designer(ThemeFile, "Test")
    End Sub

    Protected Shared ReadOnly Property ImageFolder As String
        Get
            Return Toolbox.TempPath() + "TemporaryFiles/App_Themes/theme/images/"
        End Get
    End Property

    ''' <summary>
    ''' The text of one rule of a style sheet as the designer holds it now.
    ''' </summary>
    Protected Function Rule(ByVal Sheet As String, ByVal Selector As String) As String
        Dim text = Designer.AllCss.Single(Function(p) p.Key = Sheet).Value
        Return Regex.Match(text, "(?m)^" + Regex.Escape(Selector) + " \{[^}]*\}").Value
    End Function

    Protected Shared Function Pixel(ByVal Image As String, ByVal x As Integer, ByVal y As Integer) As Integer
        Return Toolbox.GetImageColor(Image, x, y).ToArgb
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Designer.CloseTheme()
        Directory.Delete(Folder, True)
    End Sub
End Class
