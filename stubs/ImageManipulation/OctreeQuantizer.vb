' Stand-in for the ImageManipulation library's octree quantizer: reduces a bitmap to an 8-bit palette.

''' <summary>
''' Reduces a bitmap to at most maxColors colours, chosen by an octree over the top maxColorBits bits
''' of each channel. Fully transparent pixels share one transparent palette entry, counted in maxColors.
''' </summary>
Public Class OctreeQuantizer
    Private ReadOnly _maxColors As Integer
    Private ReadOnly _maxColorBits As Integer

    Private Class Node
        Public Children(7) As Node
        Public IsLeaf As Boolean
        Public Count, R, G, B As Long
        Public Index As Integer
    End Class

    Private _root As Node
    Private _reducible() As List(Of Node)
    Private _leafCount As Integer

    Public Sub New(ByVal maxColors As Integer, ByVal maxColorBits As Integer)
        ' Out-of-range arguments are clamped here, to 1–256 colours and 1–8 bits. The library's
        ' constructor instead throws ArgumentOutOfRangeException when maxColors is above 255 or
        ' maxColorBits is outside 1 to 8.
        _maxColors = Math.Max(1, Math.Min(maxColors, 256))
        _maxColorBits = Math.Max(1, Math.Min(maxColorBits, 8))
    End Sub

    Public Function Quantize(ByVal source As Bitmap) As Bitmap
        Dim w As Integer = source.Width, h As Integer = source.Height
        Dim argb(w * h - 1) As Integer
        Using copy As New Bitmap(w, h, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(copy)
                g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                g.DrawImage(source, New Rectangle(0, 0, w, h))
            End Using
            Dim data As BitmapData = copy.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To h - 1
                Marshal.Copy(data.Scan0 + y * data.Stride, argb, y * w, w)
            Next
            copy.UnlockBits(data)
        End Using

        ' Build the tree from the opaque pixels, then fold the deepest nodes until the leaves fit.
        _root = New Node()
        _leafCount = 0
        ReDim _reducible(_maxColorBits - 1)
        For i As Integer = 0 To _maxColorBits - 1
            _reducible(i) = New List(Of Node)
        Next
        Dim hasTransparent As Boolean = False
        For Each c As Integer In argb
            If (c >> 24 And &HFF) = 0 Then hasTransparent = True Else AddColor(c)
        Next
        Dim colors As Integer = If(hasTransparent, _maxColors - 1, _maxColors)
        While _leafCount > Math.Max(1, colors)
            Reduce()
        End While

        Dim palette As New List(Of Color)
        AssignIndexes(_root, palette)
        Dim transparentIndex As Integer = palette.Count
        If hasTransparent Then palette.Add(Color.FromArgb(0, 0, 0, 0))

        Dim result As New Bitmap(w, h, PixelFormat.Format8bppIndexed)
        Dim pal As ColorPalette = result.Palette
        For i As Integer = 0 To pal.Entries.Length - 1
            pal.Entries(i) = If(i < palette.Count, palette(i), Color.Black)
        Next
        result.Palette = pal

        Dim outData As BitmapData = result.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
        Dim bytes(outData.Stride * h - 1) As Byte
        For y As Integer = 0 To h - 1
            For x As Integer = 0 To w - 1
                Dim c As Integer = argb(y * w + x)
                bytes(y * outData.Stride + x) = CByte(If((c >> 24 And &HFF) = 0, transparentIndex, FindIndex(c)))
            Next
        Next
        Marshal.Copy(bytes, 0, outData.Scan0, bytes.Length)
        result.UnlockBits(outData)
        _root = Nothing
        _reducible = Nothing
        Return result
    End Function

    ' The child slot at a level is made of that level's bit of red, green and blue.
    Private Shared Function ChildIndex(ByVal c As Integer, ByVal level As Integer) As Integer
        Dim shift As Integer = 7 - level
        Return ((c >> (16 + shift)) And 1) << 2 Or ((c >> (8 + shift)) And 1) << 1 Or ((c >> shift) And 1)
    End Function

    Private Sub AddColor(ByVal c As Integer)
        Dim node As Node = _root
        Dim level As Integer = 0
        While Not node.IsLeaf AndAlso level < _maxColorBits
            Dim i As Integer = ChildIndex(c, level)
            If node.Children(i) Is Nothing Then
                Dim child As New Node()
                If level + 1 = _maxColorBits Then
                    child.IsLeaf = True
                    _leafCount += 1
                Else
                    _reducible(level + 1).Add(child)
                End If
                node.Children(i) = child
            End If
            node = node.Children(i)
            level += 1
        End While
        node.Count += 1
        node.R += (c >> 16) And &HFF
        node.G += (c >> 8) And &HFF
        node.B += c And &HFF
    End Sub

    ' Turns the last added node of the deepest level that has one into a leaf holding its children's sums.
    Private Sub Reduce()
        Dim level As Integer = _maxColorBits - 1
        While level > 0 AndAlso _reducible(level).Count = 0
            level -= 1
        End While
        Dim node As Node
        If level = 0 Then
            node = _root
        Else
            node = _reducible(level)(_reducible(level).Count - 1)
            _reducible(level).RemoveAt(_reducible(level).Count - 1)
        End If
        Dim merged As Integer = 0
        For i As Integer = 0 To 7
            Dim child As Node = node.Children(i)
            If child IsNot Nothing Then
                node.Count += child.Count : node.R += child.R : node.G += child.G : node.B += child.B
                node.Children(i) = Nothing
                merged += 1
            End If
        Next
        node.IsLeaf = True
        _leafCount -= merged - 1
    End Sub

    Private Sub AssignIndexes(ByVal node As Node, ByVal palette As List(Of Color))
        If node.IsLeaf Then
            node.Index = palette.Count
            palette.Add(Color.FromArgb(CInt(node.R \ node.Count), CInt(node.G \ node.Count), CInt(node.B \ node.Count)))
        Else
            For Each child As Node In node.Children
                If child IsNot Nothing Then AssignIndexes(child, palette)
            Next
        End If
    End Sub

    Private Function FindIndex(ByVal c As Integer) As Integer
        Dim node As Node = _root
        Dim level As Integer = 0
        While Not node.IsLeaf
            node = node.Children(ChildIndex(c, level))
            level += 1
        End While
        Return node.Index
    End Function
End Class
