Imports System.Drawing.Imaging

''' <summary>
''' Wraps one Bitmap: Lock copies its pixels into a 32-bit ARGB buffer, SetPixel writes into that
''' buffer, and Unlock(True) copies the buffer back into the bitmap before releasing it.
''' </summary>
Public Class FastPixel

    Private ReadOnly _bitmap As Bitmap
    Private _data As BitmapData
    Private _pixels As Byte()

    Public Sub New(ByVal bitmap As Bitmap)
        _bitmap = bitmap
    End Sub

    Public Sub Lock()
        _data = _bitmap.LockBits(New Rectangle(0, 0, _bitmap.Width, _bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        _pixels = New Byte(_data.Stride * _bitmap.Height - 1) {}
        Runtime.InteropServices.Marshal.Copy(_data.Scan0, _pixels, 0, _pixels.Length)
    End Sub

    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByVal color As Color)
        ' Format32bppArgb keeps each pixel as the bytes B, G, R, A.
        Dim i = (y * _data.Stride) + (x * 4)
        _pixels(i) = color.B
        _pixels(i + 1) = color.G
        _pixels(i + 2) = color.R
        _pixels(i + 3) = color.A
    End Sub

    Public Sub Unlock(ByVal setPixels As Boolean)
        If setPixels Then
            Runtime.InteropServices.Marshal.Copy(_pixels, 0, _data.Scan0, _pixels.Length)
        End If
        _bitmap.UnlockBits(_data)
    End Sub

End Class
