' Static helpers for the skin designer. They copy a directory tree recursively and build working
' paths by appending My.Settings entries to the user's temp folder. They keep the preferred URL
' and lists of up to ten recent sites and recent themes in My.Settings, saving after each change.
' They also convert between Color and hex strings, draw solid color icons, and read pixels or
' heights from images in the temp image folder. The recent-list getters create their collections
' when they are unset, and the add and remove methods rely on that having happened.
Imports System.IO
Imports System.Drawing

Public Class Toolbox

    ''' <summary> 
    ''' Copy contents of one directory to another 
    ''' </summary> 
    ''' <param name="SourcePath">Source directory path</param> 
    ''' <param name="DestPath">Destination directory path</param> 
    ''' <param name="Overwrite">Overwrite files in destination directory if they exist</param> 
    Public Shared Sub CopyDirectory(ByVal SourcePath As String, ByVal DestPath As String, Optional ByVal Overwrite As Boolean = False)

        ' Failures come in a fixed order: a missing source throws first, then a missing
        ' destination parent. Only the last level of DestPath is created here.
        Dim SourceDirectory As DirectoryInfo = New DirectoryInfo(SourcePath)
        Dim DestinationDirectory As DirectoryInfo = New DirectoryInfo(DestPath)

        ' the source directory must exist, otherwise throw an exception 
        If SourceDirectory.Exists Then

            ' if destination SubDir's parent SubDir does not exist throw an exception 
            If Not DestinationDirectory.Parent.Exists Then Throw New DirectoryNotFoundException _
                ("Destination directory does not exist: " + DestinationDirectory.Parent.FullName)

            If Not DestinationDirectory.Exists Then DestinationDirectory.Create()

            ' copy all the files of the current directory 
            Dim ChildFile As FileInfo
            For Each ChildFile In SourceDirectory.GetFiles()
                If Overwrite Then
                    ChildFile.CopyTo(Path.Combine(DestinationDirectory.FullName, _
                      ChildFile.Name), True)
                Else
                    ' if Overwrite = false, copy the file only if it does not exist 
                    ' this is done to avoid an IOException if a file already exists 
                    ' this way the other files can be copied anyway...
                    If Not File.Exists(Path.Combine(DestinationDirectory.FullName, ChildFile.Name)) Then
                        ChildFile.CopyTo(Path.Combine(DestinationDirectory.FullName, ChildFile.Name), False)
                    End If
                End If
            Next

            ' copy all the sub-directories by recursively calling this same routine 
            Dim SubDir As DirectoryInfo
            For Each SubDir In SourceDirectory.GetDirectories()
                ' Each recursive call finds its destination parent already in place, because
                ' DestinationDirectory was created above. Passing Overwrite down applies one rule
                ' to the whole tree.
                CopyDirectory(SubDir.FullName, Path.Combine(DestinationDirectory.FullName, SubDir.Name), Overwrite)
            Next
        Else
            Throw New DirectoryNotFoundException("Source directory does not exist: " + SourceDirectory.FullName)
        End If

    End Sub

    Public Shared Function TempPath() As String
        Return Path.GetTempPath()
    End Function

    Public Shared Function StylesPath() As String
        ' The parts are joined by plain concatenation, not Path.Combine. GetTempPath ends in a
        ' separator, so the setting is appended exactly as stored.
        Return TempPath() + My.Settings.StylesPath
    End Function

    Public Shared Function SettingsPath() As String
        Return TempPath() + My.Settings.SettingsPath
    End Function

    Public Shared Function DefaultStylesPath() As String
        Return TempPath() + My.Settings.DefaultStylesPath
    End Function

    Public Shared Function CssImageDir() As String
        Return "file:///" + (TempPath() + My.Settings.ImagePath).Replace("\", "/")
    End Function

    ''' <summary>
    ''' The portal address the designer opens without asking; empty until one is saved.
    ''' </summary>
    Public Shared Property PreferredUrl() As String
        Get
            Return My.Settings.PreferredUrl
        End Get
        Set(ByVal value As String)
            ' Saving right away means the value survives a restart of the application.
            My.Settings.PreferredUrl = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Function GetRecentSites() As String()
        ' This creates the collection when the setting is unset, so AddRecentSite has a collection
        ' to work on.
        If My.Settings.RecentSites Is Nothing Then
            My.Settings.RecentSites = New Specialized.StringCollection()

        End If
        If My.Settings.RecentSites.Count > 0 Then
            ' VB array bounds are upper indexes, so Count - 1 allocates exactly Count slots. An
            ' empty list returns an empty array, not Nothing.
            Dim tmp(My.Settings.RecentSites.Count - 1) As String
            My.Settings.RecentSites.CopyTo(tmp, 0)
            Return tmp
        End If
        Return {}
    End Function

    Public Shared Function GetRecentThemes() As Dictionary(Of String, String)

        If My.Settings.RecentThemes Is Nothing Then
            My.Settings.RecentThemes = New Specialized.StringCollection()
        End If

        If My.Settings.RecentThemes.Count > 0 Then
            Dim dict As New Dictionary(Of String, String)

            For Each item As String In My.Settings.RecentThemes
                ' Entries are stored as "theme;path"; text after a second semicolon is
                ' dropped, an entry without one throws, and a repeated theme name keeps the
                ' later entry's path.
                dict(item.Split(";")(0)) = item.Split(";")(1)
            Next

            Return dict
        End If

        Return New Dictionary(Of String, String)

    End Function

    Public Shared Sub AddRecentTheme(ByVal Theme As String, ByVal Path As String)
        Dim entry As String = Theme + ";" + Path
        ' Removing the exact entry first moves a repeated theme and path pair to the end, so the
        ' list stays ordered oldest first with no duplicates. RecentThemes must already exist,
        ' which GetRecentThemes ensures.
        My.Settings.RecentThemes.Remove(entry)
        My.Settings.RecentThemes.Add(entry)
        ' Each call adds only one entry, so a single RemoveAt(0) keeps the list at ten by dropping
        ' the oldest.
        If (My.Settings.RecentThemes.Count > 10) Then
            My.Settings.RecentThemes.RemoveAt(0)
        End If
        My.Settings.Save()
    End Sub

    Public Shared Sub RemoveRecentTheme(ByVal Theme As String, ByVal Path As String)
        Dim entry As String = Theme + ";" + Path
        My.Settings.RecentThemes.Remove(entry)
        My.Settings.Save()
    End Sub


    Public Shared Sub AddRecentSite(ByVal Site As String)
        ' Sites are compared and stored in lower case. A site that is already present is neither
        ' moved nor saved again.
        If My.Settings.RecentSites.Contains(Site.ToLower) = False Then
            My.Settings.RecentSites.Add(Site.ToLower)
            If (My.Settings.RecentSites.Count > 10) Then
                My.Settings.RecentSites.RemoveAt(0)
            End If
            My.Settings.Save()
        End If
    End Sub

    Friend Shared Function GetHexColor(ByVal colorObj As Color) As String
        ' Hex adds no leading zero, so Complete pads each channel to two digits. For example,
        ' R=10, G=255, B=0 gives A, FF, 0 and then #0AFF00. Alpha is ignored.
        Return "#" & Complete(Hex(colorObj.R)) & Complete(Hex(colorObj.G)) & Complete(Hex(colorObj.B))
    End Function

    Friend Shared Function GetHexAlphaColor(ByVal colorObj As Color) As String
        ' This works like GetHexColor with alpha placed first, giving #AARRGGBB, so opaque white
        ' is #FFFFFFFF.
        Return "#" & Complete(Hex(colorObj.A)) & Complete(Hex(colorObj.R)) & Complete(Hex(colorObj.G)) & Complete(Hex(colorObj.B))
    End Function

    Friend Shared Function GetColor(ByVal hex As String) As Color
        Return System.Drawing.ColorTranslator.FromHtml(hex)
    End Function

    ''' <summary>
    ''' Hex of a byte is one or two characters, and only a one-character input gets the leading
    ''' zero.
    ''' </summary>
    Private Shared Function Complete(ByVal input As String)
        If input.Length = 1 Then input = "0" + input
        Return input
    End Function

    Public Shared Function GetSmallColorIcon(ByVal color As Color) As Bitmap
        Return GetColorIcon(16, 16, color)
    End Function

    Public Shared Function GetLargeColorIcon(ByVal color As Color) As Bitmap
        Return GetColorIcon(32, 32, color)
    End Function

    Private Shared Function GetColorIcon(ByVal Width As Integer, ByVal Height As Integer, ByVal color As Color) As Bitmap
        ' The caller owns the returned bitmap. The Graphics is disposed here before returning.
        Dim bit As New Bitmap(Width, Height)
        Dim grap As Graphics = Graphics.FromImage(bit)
        Using br As New SolidBrush(color)
            grap.FillRectangle(br, New Rectangle(0, 0, Width, Height))
        End Using
        grap.Dispose()
        Return bit
    End Function

    Public Shared Function GetImageColor(ByVal ImageName As String, ByVal x As Integer, ByVal y As Integer) As Color

        ' A missing image yields White instead of an error. GetPixel still throws if x or y lies
        ' outside the image.
        If File.Exists(Toolbox.TempPath() + My.Settings.ImagePath + ImageName) Then
            Dim map As New Bitmap(Toolbox.TempPath() + My.Settings.ImagePath + ImageName)
            Dim col As Color = map.GetPixel(x, y)
            Try
                ' Disposing releases the file lock the Bitmap holds, so the image can be replaced
                ' afterwards. The pixel value is already held in col.
                map.Dispose()
            Catch ex As Exception

            End Try
            Return col
        End If
        Return Color.White

    End Function

    Public Shared Function GetImageHeight(ByVal ImageName As String) As Integer

        ' A missing image yields 0 instead of an error. The bitmap is opened only to read its
        ' height.
        If File.Exists(Toolbox.TempPath() + My.Settings.ImagePath + ImageName) Then
            Dim map As New Bitmap(Toolbox.TempPath() + My.Settings.ImagePath + ImageName)
            Dim height As Integer = map.Height
            Try
                map.Dispose()
            Catch ex As Exception

            End Try
            Return height
        End If
        Return 0

    End Function

End Class
