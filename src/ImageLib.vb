''' <summary>
''' Decodes DXT1, DXT2/3 and DXT4/5 block-compressed bitmaps and 16-bit ones into 32-bit pixels in
''' the byte order of Format32bppArgb (B, G, R, A), and writes text over a preview.
''' </summary>
Public Class ImageLib

    Public Function DecodeDXT1(ByVal h As Integer, ByVal w As Integer, ByVal data() As Byte) As Byte()
        Return DecodeBlocks(h, w, data, 1)
    End Function

    Public Function DecodeDXT23(ByVal h As Integer, ByVal w As Integer, ByVal data() As Byte) As Byte()
        Return DecodeBlocks(h, w, data, 3)
    End Function

    Public Function DecodeDXT45(ByVal h As Integer, ByVal w As Integer, ByVal data() As Byte) As Byte()
        Return DecodeBlocks(h, w, data, 5)
    End Function

    ''' <summary>
    ''' Each 4x4 block is 8 bytes (DXT1) or 16 bytes (an alpha half, then a colour half). Blocks
    ''' run left to right, then top to bottom; pixels past the end of data stay blank.
    ''' </summary>
    Private Function DecodeBlocks(ByVal h As Integer, ByVal w As Integer, ByVal data() As Byte, ByVal dxt As Integer) As Byte()
        Dim outBin(w * h * 4 - 1) As Byte
        Dim blockSize As Integer = IIf(dxt = 1, 8, 16)
        Dim pos As Integer = 0
        Dim alpha(15) As Integer
        Dim levels(7) As Integer
        Dim colours(3, 2) As Integer
        Dim bx, by, i, k, c, c0, c1, indices, index, o As Integer
        Dim bits As Long
        For by = 0 To h - 1 Step 4
            For bx = 0 To w - 1 Step 4
                If pos + blockSize > data.Length Then Return outBin
                For i = 0 To 15
                    alpha(i) = 255
                Next
                If dxt = 3 Then
                    ' 4-bit explicit alpha, two pixels a byte, low nibble first.
                    For i = 0 To 15
                        alpha(i) = ((CInt(data(pos + i \ 2)) >> ((i Mod 2) * 4)) And 15) * 17
                    Next
                ElseIf dxt = 5 Then
                    ' Two alpha levels, interpolated into eight (or six plus 0 and 255), and a
                    ' 3-bit index a pixel.
                    levels(0) = data(pos)
                    levels(1) = data(pos + 1)
                    For i = 2 To 7
                        If levels(0) > levels(1) Then
                            levels(i) = ((8 - i) * levels(0) + (i - 1) * levels(1)) \ 7
                        ElseIf i < 6 Then
                            levels(i) = ((6 - i) * levels(0) + (i - 1) * levels(1)) \ 5
                        Else
                            levels(i) = (i - 6) * 255
                        End If
                    Next
                    bits = 0
                    For i = 0 To 5
                        bits = bits Or (CLng(data(pos + 2 + i)) << (8 * i))
                    Next
                    For i = 0 To 15
                        alpha(i) = levels(CInt((bits >> (3 * i)) And 7))
                    Next
                End If
                c = pos + blockSize - 8
                c0 = data(c) Or (CInt(data(c + 1)) << 8)
                c1 = data(c + 2) Or (CInt(data(c + 3)) << 8)
                SetColour(colours, 0, c0)
                SetColour(colours, 1, c1)
                For k = 0 To 2
                    ' DXT1 with c0 <= c1 has three colours and transparent black.
                    If c0 > c1 Or dxt <> 1 Then
                        colours(2, k) = (2 * colours(0, k) + colours(1, k)) \ 3
                        colours(3, k) = (colours(0, k) + 2 * colours(1, k)) \ 3
                    Else
                        colours(2, k) = (colours(0, k) + colours(1, k)) \ 2
                        colours(3, k) = 0
                    End If
                Next
                indices = BitConverter.ToInt32(data, c + 4)
                For i = 0 To 15
                    If bx + i Mod 4 < w And by + i \ 4 < h Then
                        index = (indices >> (2 * i)) And 3
                        o = ((by + i \ 4) * w + bx + i Mod 4) * 4
                        outBin(o) = colours(index, 0)
                        outBin(o + 1) = colours(index, 1)
                        outBin(o + 2) = colours(index, 2)
                        outBin(o + 3) = IIf(dxt = 1 And c0 <= c1 And index = 3, 0, alpha(i))
                    End If
                Next
                pos += blockSize
            Next
        Next
        Return outBin
    End Function

    ''' <summary>
    ''' Spreads an RGB565 colour into blue, green and red bytes.
    ''' </summary>
    Private Sub SetColour(ByVal colours(,) As Integer, ByVal index As Integer, ByVal c As Integer)
        colours(index, 0) = ((c And 31) << 3) Or ((c And 31) >> 2)
        colours(index, 1) = (((c >> 5) And 63) << 2) Or (((c >> 5) And 63) >> 4)
        colours(index, 2) = (((c >> 11) And 31) << 3) Or (((c >> 11) And 31) >> 2)
    End Sub

    ''' <summary>
    ''' Spreads 16-bit R5G6B5 (format 6) or A4R4G4B4 (format 9) pixels into 32-bit ones.
    ''' </summary>
    Public Function Decode16(ByVal data() As Byte, ByVal format As Integer) As Byte()
        Dim outBin(data.Length * 2 - 1) As Byte
        Dim colours(0, 2) As Integer
        Dim i, k, c As Integer
        For i = 0 To data.Length \ 2 - 1
            c = data(2 * i) Or (CInt(data(2 * i + 1)) << 8)
            If format = frmMain.bitmEnum.BITM_FORMAT_A4R4G4B4 Then
                For k = 0 To 3
                    outBin(4 * i + k) = ((c >> (4 * k)) And 15) * 17
                Next
            Else
                SetColour(colours, 0, c)
                For k = 0 To 2
                    outBin(4 * i + k) = colours(0, k)
                Next
                outBin(4 * i + 3) = 255
            End If
        Next
        Return outBin
    End Function

    ''' <summary>
    ''' Draws text over the bitmap, at its top left or centred, with or without a dark shadow.
    ''' </summary>
    Public Function Overlay(ByVal w As Integer, ByVal h As Integer, ByVal b As Bitmap, ByVal text As String, ByVal f As Font, ByVal colour As Color, ByVal centred As Boolean, ByVal shadowed As Boolean) As Bitmap
        Dim g As Graphics = Graphics.FromImage(b)
        Dim layout As New RectangleF(0, 0, w, h)
        Dim format As New StringFormat
        If centred Then
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
        End If
        If shadowed Then g.DrawString(text, f, Brushes.Black, New RectangleF(1, 1, w, h), format)
        g.DrawString(text, f, New SolidBrush(colour), layout, format)
        g.Dispose()
        Return b
    End Function
End Class
