''' <summary>
''' Puts and reads the pixels of a bitmap through an array opened with LockBits, which is much
''' faster than Bitmap.SetPixel and Bitmap.GetPixel.
''' </summary>
Public Class FastPixel
    Private ReadOnly _bitmap As Bitmap
    Private ReadOnly _width As Integer
    Private _data As BitmapData
    Private _pixels() As Integer

    Public Sub New(ByVal bitmap As Bitmap)
        _bitmap = bitmap
        _width = bitmap.Width
        ReDim _pixels(bitmap.Width * bitmap.Height - 1)
    End Sub

    ''' <summary>Opens the bitmap's pixels and copies them into the array.</summary>
    Public Sub Lock()
        _data = _bitmap.LockBits(New Rectangle(0, 0, _bitmap.Width, _bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Marshal.Copy(_data.Scan0, _pixels, 0, _pixels.Length)
    End Sub

    ''' <summary>Closes the bitmap, writing the array back into it first when setPixels is True.</summary>
    Public Sub Unlock(ByVal setPixels As Boolean)
        If setPixels Then Marshal.Copy(_pixels, 0, _data.Scan0, _pixels.Length)
        _bitmap.UnlockBits(_data)
    End Sub

    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByVal colour As Color)
        _pixels(y * _width + x) = colour.ToArgb()
    End Sub

    Public Function GetPixel(ByVal x As Integer, ByVal y As Integer) As Color
        Return Color.FromArgb(_pixels(y * _width + x))
    End Function

    Public Sub Clear(ByVal colour As Color)
        Dim argb As Integer = colour.ToArgb()
        For i As Integer = 0 To _pixels.Length - 1
            _pixels(i) = argb
        Next
    End Sub
End Class
