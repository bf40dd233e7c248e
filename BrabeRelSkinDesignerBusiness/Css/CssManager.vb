' Owns the skin's stylesheets, one CssFile per CssFileType, all created in the constructor, and
' forwards save and image-path calls to every one of them. Designer hands the Files dictionary to
' its CommandFactory, so both work with these same CssFile instances.
Namespace Css

    Public Class CssManager

#Region "Constructor(s)"

        Public Sub New()
            _files.Add(CssFileType.Containers, New CssFile("Containers.css", False))
            _files.Add(CssFileType.Grids, New CssFile("Grids.css", False))
            _files.Add(CssFileType.Menus, New CssFile("Menus.css", False))
            _files.Add(CssFileType.Skin, New CssFile("Skin.css", False))
            _files.Add(CssFileType.SkinLayout, New CssFile("SkinLayout.css", False))
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Initialised at declaration, so the dictionary exists before the constructor body adds
        ''' its five entries.
        ''' </summary>
        Private _files As New Dictionary(Of CssFileType, CssFile)
        Friend ReadOnly Property Files() As Dictionary(Of CssFileType, CssFile)
            Get
                Return _files
            End Get
        End Property

#End Region

#Region "Public methods"
        Public Sub SaveCss()
            For Each CurrentFile As CssFile In _files.Values
                CurrentFile.Save()
            Next
        End Sub

        Public Sub ResetImages(ByVal Path As String)
            For Each CurrentFile As CssFile In _files.Values
                CurrentFile.ReplaceImages(Path)
            Next
        End Sub

#End Region

    End Class

End Namespace
