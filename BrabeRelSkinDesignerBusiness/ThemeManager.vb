Imports System.Drawing
Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Keeps the theme being edited in the working folder under the temp folder: its style sheets and
''' images, their default copies, and the settings file that holds the theme's name and every value
''' the designer stores. A .wsd file is that folder zipped.
''' </summary>
Public Class ThemeManager

    ''' <summary>
    ''' Relative to the working directory, as DefaultIconCommand reads it.
    ''' </summary>
    Private Const TemplatePath As String = "ThemeTemplates/1.0.2"

    Private Shared Function WorkPath() As String
        Return Toolbox.TempPath() + "TemporaryFiles"
    End Function

#Region "Themes"

    ''' <summary>
    ''' Fills the working folder from the template, the theme's own folder from its defaults, and
    ''' writes the new theme to FileName.
    ''' </summary>
    Public Shared Sub CreateTheme(ByVal FileName As String, ByVal ThemeName As String)
        Cleanup(True)
        Toolbox.CopyDirectory(TemplatePath, WorkPath)
        Toolbox.CopyDirectory(WorkPath() + "/App_Themes/Default", WorkPath() + "/App_Themes/theme")
        SaveTheme(FileName, ThemeName)
    End Sub

    ''' <summary>
    ''' Fills the working folder from a .wsd file and returns the theme's name.
    ''' </summary>
    Public Shared Function LoadTheme(ByVal FileName As String) As String
        Cleanup(True)
        ZipFile.ExtractToDirectory(FileName, WorkPath)
        Return GetSetting("themename", "")
    End Function

    Public Shared Sub SaveTheme(ByVal FileName As String, ByVal ThemeName As String)
        SaveSetting("themename", ThemeName)
        File.Delete(FileName)
        ZipFile.CreateFromDirectory(WorkPath, FileName)
    End Sub

    ''' <summary>
    ''' Copies the theme's style sheets and images into Destination, in the folders their
    ''' ../Images/ links expect.
    ''' </summary>
    Public Shared Sub ExportTheme(ByVal Destination As String)
        Toolbox.CopyDirectory(Toolbox.StylesPath, Path.Combine(Destination, "Css"), True)
        Toolbox.CopyDirectory(Toolbox.TempPath() + My.Settings.ImagePath, Path.Combine(Destination, "Images"), True)
    End Sub

    ''' <summary>
    ''' Removes the working files. Where ThrowErrors is False, a file that can't be removed is left.
    ''' </summary>
    Public Shared Sub Cleanup(ByVal ThrowErrors As Boolean)
        Try
            If Directory.Exists(WorkPath) Then Directory.Delete(WorkPath, True)
        Catch ex As Exception
            If ThrowErrors Then Throw
        End Try
    End Sub

#End Region

#Region "Settings"

    Public Shared Function GetSetting(ByVal Key As String, ByVal DefaultValue As String) As String
        Dim element = XDocument.Load(Toolbox.SettingsPath).Root.Element(Key)
        If element Is Nothing Then Return DefaultValue
        Return element.Value
    End Function

    Public Shared Sub SaveSetting(ByVal Key As String, ByVal Value As String)
        Dim doc = XDocument.Load(Toolbox.SettingsPath)
        doc.Root.SetElementValue(Key, Value)
        doc.Save(Toolbox.SettingsPath)
    End Sub

    Public Shared Function GetSettingsColor(ByVal Key As String, ByVal DefaultValue As String) As Color
        Return Toolbox.GetColor(GetSetting(Key, DefaultValue))
    End Function

    ''' <summary>
    ''' KeepAlpha stores the colour as #AARRGGBB, so that its transparency is kept.
    ''' </summary>
    Public Shared Sub SaveSettingsColor(ByVal Key As String, ByVal Value As Color, ByVal KeepAlpha As Boolean)
        SaveSetting(Key, If(KeepAlpha, Toolbox.GetHexAlphaColor(Value), Toolbox.GetHexColor(Value)))
    End Sub

    ''' <summary>
    ''' A font is stored as "size;family;bold;italic;underline;#color".
    ''' </summary>
    Public Shared Function GetSettingsFont(ByVal Key As String) As CssFont
        Dim parts = GetSetting(Key, "").Split(";"c)
        Return New CssFont(CInt(parts(0)), parts(1), CBool(parts(2)), CBool(parts(3)), CBool(parts(4)), Toolbox.GetColor(parts(5)))
    End Function

    Public Shared Sub SaveSettingsFont(ByVal Key As String, ByVal Value As CssFont)
        SaveSetting(Key, String.Join(";", Value.FontSize, Value.FontFamily, Value.Bold, Value.Italic, Value.Underline, Toolbox.GetHexColor(Value.Color)))
    End Sub

    ''' <summary>
    ''' Reads a mode stored by name or by number.
    ''' </summary>
    Public Shared Function GetSettingsGlowMode(ByVal Key As String, ByVal DefaultValue As GlowMode) As GlowMode
        Return [Enum].Parse(GetType(GlowMode), GetSetting(Key, DefaultValue.ToString))
    End Function

    Public Shared Function GetSettingsBackgroundRepeat(ByVal Key As String, ByVal DefaultValue As BackgroundRepeat) As BackgroundRepeat
        Return [Enum].Parse(GetType(BackgroundRepeat), GetSetting(Key, DefaultValue.ToString))
    End Function

    Public Shared Function GetSettingsGradientDefinition(ByVal Key As String) As GradientDefinition
        Return New GradientDefinition(GetSettingsColor(Key + "color1", "#FFFFFFFF"), GetSettingsColor(Key + "color2", "#FFFFFFFF"), CInt(GetSetting(Key + "height", "0")))
    End Function

    ''' <summary>
    ''' The two colours keep their transparency.
    ''' </summary>
    Public Shared Sub SaveSettingGradientDefinition(ByVal Key As String, ByVal Value As GradientDefinition)
        SaveSettingsColor(Key + "color1", Value.Color1, True)
        SaveSettingsColor(Key + "color2", Value.Color2, True)
        SaveSetting(Key + "height", Value.Height)
    End Sub

#End Region

End Class
