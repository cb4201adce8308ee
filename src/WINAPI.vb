Imports System.Runtime.InteropServices

''' <summary>
''' Copies managed bytes into unmanaged memory, as the Windows call of that name does.
''' </summary>
Public Class WINAPI
    ''' <summary>
    ''' Like the Windows call it does not throw: it stops at the end of the source array.
    ''' </summary>
    Public Sub CopyMemory(ByVal destination As IntPtr, ByVal source() As Byte, ByVal count As Integer)
        Marshal.Copy(source, 0, destination, Math.Min(count, source.Length))
    End Sub
End Class
