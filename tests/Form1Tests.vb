Public Class Form1Tests
    <Fact>
    Public Sub EntryPointOpensForm1()
        Dim opened As Form = Nothing
        Dim closeFirst As EventHandler = Sub()
                                             If opened Is Nothing Then opened = Application.OpenForms(0) : opened.Close()
                                         End Sub
        AddHandler Application.Idle, closeFirst
        Try
            GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        Finally
            RemoveHandler Application.Idle, closeFirst
        End Try
        Assert.IsType(Of Form1)(opened)
    End Sub

    ''' <summary>
    ''' Clicks the button on a shown Form1, checks the time and Fps that it writes into the label
    ''' and returns every pixel of the last frame, row by row.
    ''' </summary>
    Private Shared Function Run(ByVal button As String, ByVal label As String) As List(Of Color)
        Using form As New Form1()
            form.Show()
            CType(form.Controls(button), Button).PerformClick()
            Assert.Matches("^[\d,]+\.\d\d sec - [\d,]+\.\d\d Fps$", form.Controls(label).Text)
            Assert.Equal(Color.DarkGreen, form.Controls(label).ForeColor)
            Dim frame As Bitmap = CType(form.Controls("PB1"), PictureBox).Image
            Dim pixels As New List(Of Color)
            For y As Integer = 0 To 255
                For x As Integer = 0 To 255
                    pixels.Add(frame.GetPixel(x, y))
                Next
            Next
            Return pixels
        End Using
    End Function

    Private Shared Function IsBlack(ByVal c As Color) As Boolean
        Return c.ToArgb() = Color.Black.ToArgb()
    End Function

    <Fact>
    Public Sub SinWarpDrawsSquaredWavesOverTheWholeFrame()
        Dim pixels = Run("Button1", "Label1")
        Assert.True(pixels.All(Function(c) c.A = 255 And c.R >= 1 And c.G >= 1 And c.R <= 243 And c.G <= 243 And c.B <= 243))
        Assert.True(pixels.Select(Function(c) c.ToArgb()).Distinct().Count() > 10000)
    End Sub

    <Fact>
    Public Sub SinMoveLeavesFadingDotsOfItsFiveColours()
        Dim pixels = Run("Button2", "Label3")
        ' White, blue, red, green and yellow keep their channel pattern as they fade.
        Assert.True(pixels.All(Function(c) c.A = 255 And ((c.R = c.G And (c.B = c.R Or c.B = 0)) Or
                                                          (c.R = 0 And c.G = 0) Or (c.G = 0 And c.B = 0) Or (c.R = 0 And c.B = 0))))
        Assert.False(pixels.All(AddressOf IsBlack))
    End Sub

    <Fact>
    Public Sub ClsGravityDrawsDotsOnBlack()
        Dim pixels = Run("Button3", "Label2")
        Dim colours = {Color.Black, Color.DarkCyan, Color.Green, Color.Orange, Color.White}.Select(Function(c) c.ToArgb())
        Assert.True(pixels.All(Function(c) colours.Contains(c.ToArgb())))
        Assert.False(pixels.All(AddressOf IsBlack))
    End Sub

    <Fact>
    Public Sub BlurredGravityLeavesFadingTrails()
        Dim pixels = Run("Button4", "Label4")
        ' Brown, red, orange and yellow all have red >= green >= blue, and fading keeps that order.
        Assert.True(pixels.All(Function(c) c.A = 255 And c.R >= c.G And c.G >= c.B))
        Assert.True(pixels.Select(Function(c) c.ToArgb()).Distinct().Count() > 5)
    End Sub

    <Fact>
    Public Sub FluidDynamicsStirsColourIntoGrey()
        Dim pixels = Run("Button5", "Label5")
        Assert.False(pixels.Any(AddressOf IsBlack))
        Assert.True(pixels.Where(Function(c) c.R = c.G And c.G = c.B).Count() > 16384)
        Assert.True(pixels.Select(Function(c) c.ToArgb()).Distinct().Count() > 1000)
        ' The grid starts at 100 and the brushes paint 129..255; backtracing only interpolates, so
        ' no channel falls below 100 outside the last row and column, which blend with the padding.
        Assert.True(pixels.Where(Function(c, n) n Mod 256 < 255 And n < 255 * 256).All(Function(c) c.R >= 100 And c.G >= 100 And c.B >= 100))
    End Sub

    <Fact>
    Public Sub PixelFillingFillsTheFrameWithOneColour()
        Dim pixels = Run("Button6", "Label6")
        Assert.Equal(255, pixels(0).A)
        Assert.True(pixels.All(Function(c) c = pixels(0)))
    End Sub
End Class
