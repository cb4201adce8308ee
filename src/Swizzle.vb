''' <summary>
''' Finds texels in an Xbox-swizzled texture, whose index takes its bits in turn from x, y and
''' z (x first); once a side has no bits left, the others' remaining bits follow.
''' </summary>
Public Class Swizzle
    Private width, height, depth As Integer

    Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal depth As Integer)
        Me.width = width
        Me.height = height
        Me.depth = depth
    End Sub

    ''' <summary>
    ''' The swizzled index of texel (x, y, z); a depth of -1 is a flat texture, with z unused.
    ''' </summary>
    Public Function Index(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer) As Integer
        Dim result, bit, xb, yb, zb As Integer
        Do While (1 << xb) < width Or (1 << yb) < height Or (1 << zb) < depth
            If (1 << xb) < width Then
                result = result Or (((x >> xb) And 1) << bit)
                xb += 1 : bit += 1
            End If
            If (1 << yb) < height Then
                result = result Or (((y >> yb) And 1) << bit)
                yb += 1 : bit += 1
            End If
            If (1 << zb) < depth Then
                result = result Or (((z >> zb) And 1) << bit)
                zb += 1 : bit += 1
            End If
        Loop
        Return result
    End Function
End Class
