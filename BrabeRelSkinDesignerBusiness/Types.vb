''' <summary>
''' Enumerations for the skin designer's choices: side, CSS file kind, border side, corner,
''' background repeat and glow style.
''' </summary>
Public Enum Position
    Left
    Right
End Enum

Public Enum CssFileType
    Containers
    Grids
    Menus
    Skin
    SkinLayout
End Enum

Public Enum BorderType
    Left
    Top
    Right
    Bottom
End Enum

Public Enum CornerType
    LeftTop
    RightTop
    LeftBottom
    RightBottom
End Enum

Public Enum BackgroundRepeat
    RepeatX
    RepeatY
    Repeat
    NoRepeat
End Enum


Public Enum GlowMode
    Gradient
    TopGlow
    Contrast
    Lighten
    Darken
    VeryLight
    VeryDark
    Solid
End Enum
