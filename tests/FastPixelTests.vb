''' <summary>
''' Checks that FastPixel's array and the bitmap share pixels only through Lock and Unlock. Lock
''' fills the array from the bitmap. Unlock(True) writes the array back, and Unlock(False) drops it.
''' Each test locks before it reads or writes.
''' </summary>
Public Class FastPixelTests
    <Fact>
    Public Sub SetPixelAndClearReachTheBitmapOnUnlockTrue()
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)
        ' An alpha of 128 shows that ToArgb keeps the alpha channel through the array.
        Dim halfRed As Color = Color.FromArgb(128, 200, 10, 20)
        SFP.Lock()
        SFP.Clear(Color.Black)
        SFP.SetPixel(3, 200, halfRed)
        Assert.Equal(halfRed.ToArgb(), SFP.GetPixel(3, 200).ToArgb())
        ' Index y*256+x puts (3,200) at 51203 and (200,3) at 968, so swapped coordinates would
        ' fail here.
        Assert.Equal(Color.Black.ToArgb(), SFP.GetPixel(200, 3).ToArgb())
        SFP.Unlock(True)
        Assert.Equal(halfRed.ToArgb(), bm.GetPixel(3, 200).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), bm.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), bm.GetPixel(255, 255).ToArgb())
    End Sub

    <Fact>
    Public Sub LockReadsTheBitmapAndUnlockFalseLeavesIt()
        Dim bm As New Bitmap(256, 256)
        bm.SetPixel(5, 6, Color.Red)
        Dim SFP As New FastPixel(bm)
        SFP.Lock()
        Assert.Equal(Color.Red.ToArgb(), SFP.GetPixel(5, 6).ToArgb())
        SFP.Clear(Color.White)
        SFP.Unlock(False)
        Assert.Equal(Color.Red.ToArgb(), bm.GetPixel(5, 6).ToArgb())
        ' A new Bitmap starts as ARGB 0, so this shows Clear(White) never reached the bitmap.
        Assert.Equal(0, bm.GetPixel(0, 0).ToArgb())
    End Sub
End Class
