' Carries one font's size, family, bold, italic, underline and colour; Designer reads and saves it
' as a theme setting and spreads its six values into the matching font command. The setters store
' whatever they are given, so a Nothing family or a zero or negative size passes through
' unchanged.
Imports System.Drawing

Public Class CssFont
    ''' <summary>
    ''' Each argument is assigned through its property rather than the field, so any check placed in
    ''' a setter also applies to newly built objects.
    ''' </summary>
    Public Sub New(ByVal FontSize As Integer, ByVal FontFamily As String, ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Color As Color)
        Me.FontSize = FontSize
        Me.FontFamily = FontFamily
        Me.Bold = Bold
        Me.Italic = Italic
        Me.Underline = Underline
        Me.Color = Color
    End Sub
    Private _FontSize As Integer

    Public Property FontSize() As Integer
        Get
            Return _FontSize
        End Get
        Set(ByVal Value As Integer)
            _FontSize = value
        End Set
    End Property
    Private _FontFamily As String

    Public Property FontFamily() As String
        Get
            Return _FontFamily
        End Get
        Set(ByVal value As String)
            _FontFamily = value
        End Set
    End Property
    Private _Bold As Boolean

    Public Property Bold() As Boolean
        Get
            Return _Bold
        End Get
        Set(ByVal Value As Boolean)
            _Bold = value
        End Set
    End Property
    Private _Italic As Boolean

    Public Property Italic() As Boolean
        Get
            Return _Italic
        End Get
        Set(ByVal value As Boolean)
            _Italic = value
        End Set
    End Property
    Private _Underline As Boolean

    Public Property Underline() As Boolean
        Get
            Return _Underline
        End Get
        Set(ByVal value As Boolean)
            _Underline = value
        End Set
    End Property
    ''' <summary>
    ''' Color is a structure, so the getter hands back a copy of the stored value.
    ''' </summary>
    Private _Color As Color

    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)
            _Color = Value
        End Set
    End Property
End Class
