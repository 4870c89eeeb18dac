''' <summary>
''' Runs six independent animation benchmarks, one per button, and each one draws into a new 256×256
''' bitmap through a FastPixel object. Every handler follows the same order: it builds its state,
''' stamps the start time, and then loops a fixed number of frames. In each frame it calls SFP.Lock,
''' writes (and sometimes reads) pixels, calls SFP.Unlock(True), assigns the bitmap to PB1.Image and
''' calls PB1.Refresh. At the end it writes the elapsed seconds and frames per second to its own
''' label. The effects are a plasma, 500 orbiting points with fading trails, two 600-particle
''' attraction simulations, a 128×128 grid fluid with two moving dye emitters, and a solid fill.
''' Apart from the xm…yd2 fields, which only the fluid effect uses, the handlers share no state, and
''' each runs on the UI thread until its loop ends.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Incremented by one on every Timer1 tick; the frame timings below come from DateTime.Now, not
    ''' from this counter.
    ''' </summary>
    Dim millisecs As Long
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Emitter state for Button5_Click: (xm, ym) and (xm2, ym2) are the grid positions of the two
    ''' emitters, and (xd, yd) and (xd2, yd2) are the velocity each adds to its 3×3 patch. All are
    ''' recomputed at the start of every frame.
    ''' </summary>
    Dim xm, ym, xd, yd, xm2, ym2, xd2, yd2 As Single

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '□Easy to understand and implement demoeffect.
        '□This is to see clearly how easy is writting a demoeffect with VisualBasic.NET
        '□This implements a function at Real-time (usually the best). Let us modify the function, test it and see the results immediately.
        'Unlike in Pascal or other language, here we don't need to compile, just press F5.
        '□We use classes and you can see how fast can be

        'Create new bitmap and a FastPixel Class to be able to put pixels fast (we don't use SetPixel function, which is slow)
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)

        Dim b, g, r As Byte
        Dim zr, zg, zb, zp, zv As Single

        Dim cInicio As Color
        Dim tm As Single
        Dim tc, t, ty As Single
        Dim tt As Double

        ' The stamp is minute × 60 + second + millisecond / 1000, that is, seconds into the
        ' current hour; the end stamp uses the same formula, so the difference is the elapsed
        ' time.
        tt = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tt + (DateTime.Now.Millisecond / 1000)
        For c As Integer = 0 To 249   '250 loop frames

            ' zp and zv advance by 0.1 and 0.17 radians per frame and tc by 1/47, so the layers of
            ' the pattern slide at different speeds.
            zp += 0.1
            zv += 0.17
            tc = c / 47
            SFP.Lock()
            For x As Integer = 0 To 255
                ' Dividing by 47 maps pixels 0..255 to about 0..5.43 radians, a little under one
                ' sine period across the image for terms with coefficient 1.
                t = x / 47
                For y As Integer = 0 To 255
                    ty = y / 47
                    ' Each channel is 8 plus terms whose amplitudes sum to less than 8: red 4 +
                    ' 2.8 = 6.8, green 3.1 + 3.9 = 7.0, blue 3.9 + 3.7 = 7.6. So zr, zg and zb
                    ' stay within about 0.4..15.6.
                    zr = 8 + Math.Sin(Math.Sin(ty + tc) * 4 + t * 2) * Math.Sin(ty + zv) * 4 + Math.Cos(Math.Cos(ty + zp) * 4 + t) * 2.8
                    zg = 8 + Math.Sin(Math.Sin(ty) * 2 + ty * 1.2 + zv) * 3.1 + Math.Cos(Math.Sin(zp + t + ty) * 2 + tc + ty) * 3.9
                    zb = 8 + Math.Sin(Math.Cos(t + zv) * 4 + (ty + zp) * 2) * Math.Cos(t + zp) * 3.9 + Math.Sin(Math.Cos(ty + tc - zv) * 4 + t) * 3.7
                    ' Squaring stays inside the byte range: the largest case, 15.6², is 243.36,
                    ' which CByte rounds to 243. A value reaching 16 would give 256, and CByte
                    ' would throw OverflowException.
                    r = CByte(zr * zr)
                    g = CByte(zg * zg)
                    b = CByte(zb * zb)

                    'Best speed. Create a new color (faster than creating color via Properties 'Color.B...')
                    cInicio = Color.FromArgb(r, g, b)
                    SFP.SetPixel(x, y, cInicio) 'best
                Next
            Next
            ' The bitmap is handed to PB1 only after Unlock, and Refresh repaints at once because
            ' the loop never returns to the message loop between frames.
            SFP.Unlock(True)
            PB1.Image = bm
            PB1.Refresh()

        Next

        tt = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        Dim tresultado As Single = (tt + (DateTime.Now.Millisecond / 1000)) - tm
        If tresultado < 0 Then tresultado += 3600 ' A run past the top of an hour wraps the minute and second stamps.
        ' The rate is the fixed frame count over the elapsed seconds; for example, 250 frames in
        ' 5.00 sec shows 50.00 Fps.
        Label1.Text = tresultado.ToString("N2") & " sec - " & (250 / tresultado).ToString("N2") & " Fps"
        Label1.ForeColor = Color.DarkGreen
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Just a simple example, a marvelous and fast demoeffect. Write simple FX with easy and well known language.
        'As you see, you can also use new and fast NET classes and many functions if you want additional speed at "our own" fastpixel class.
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)

        Dim c As Color
        Dim FrameTotales As Integer
        Dim posPuntos(,) As Integer
        ' Column 0 holds each point's screen x and column 1 its y for the current frame; points
        ' use indices 1 to 500.
        ReDim posPuntos(500, 1)

        Dim FrameConstante, f, AnguloTemporalPosicionx As Single
        Dim nPuntos As Integer

        Dim tm, t As Double

        Dim cIterar() As Color
        Dim ncolor As Integer
        ReDim cIterar(500)

        nPuntos = 1
        Do
            ' Int(Rnd() * 5) yields 0 to 4, so each point gets one of the five colours with equal
            ' odds.
            ncolor = Int(Rnd() * 5)
            Select Case ncolor
                Case 0 : cIterar(nPuntos) = Color.White
                Case 1 : cIterar(nPuntos) = Color.Blue
                Case 2 : cIterar(nPuntos) = Color.Red
                Case 3 : cIterar(nPuntos) = Color.Green
                Case 4 : cIterar(nPuntos) = Color.Yellow
            End Select
            nPuntos += 1
        Loop While nPuntos < 501

        ' ¿cutre random init? You can use Rnd(255) function instead, but not a problem if you don't want different images at every execution.
        Dim rtparam(,) As Single
        ' Six factors per point, each (Rnd() - Rnd()) * 3 and so within -3..3, set the speeds of
        ' that point's sine and cosine terms, giving every point its own path.
        ReDim rtparam(500, 5)

        For nPuntos = 1 To 500
            rtparam(nPuntos, 0) = (Rnd() - Rnd()) * 3
            rtparam(nPuntos, 1) = (Rnd() - Rnd()) * 3
            rtparam(nPuntos, 2) = (Rnd() - Rnd()) * 3
            rtparam(nPuntos, 3) = (Rnd() - Rnd()) * 3
            rtparam(nPuntos, 4) = (Rnd() - Rnd()) * 3
            rtparam(nPuntos, 5) = (Rnd() - Rnd()) * 3
        Next


        'Control ending of the script
        tm = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tm + (DateTime.Now.Millisecond / 1000)
        For FrameTotales = 0 To 249

            ' FrameConstante runs from 0 to 2.49 across the 250 frames and is the time variable in
            ' both position formulas.
            FrameConstante = FrameTotales / 100

            SFP.Lock()
            For nPuntos = 1 To 500
                'For optimization reasons you can use a 'Double sin/cos tabble'
                posPuntos(nPuntos, 0) = 127 - (Math.Sin(AnguloTemporalPosicionx + (FrameConstante * rtparam(nPuntos, 0)) - Math.Cos(FrameConstante + AnguloTemporalPosicionx + f) * 4) * Math.Sin(rtparam(nPuntos, 1) * FrameConstante + f * rtparam(nPuntos, 2)) * 125)
                posPuntos(nPuntos, 1) = 127 + (Math.Sin(f + FrameConstante * rtparam(nPuntos, 3)) * Math.Cos(rtparam(nPuntos, 4) * FrameConstante + AnguloTemporalPosicionx * rtparam(nPuntos, 5) - Math.Cos(FrameConstante - AnguloTemporalPosicionx + f) * 6) * 125)
                ' The bitmap is never cleared, so points are drawn over the previous frame's faded
                ' image and leave trails.
                SFP.SetPixel(posPuntos(nPuntos, 0), posPuntos(nPuntos, 1), cIterar(nPuntos))
            Next

            'Make some kind of flash effect. Enoph with a few pixels...
            For x As Integer = 0 To 255
                ' The fade runs after the points are drawn, so a fresh point is already at 70%
                ' when it is shown.
                For y As Integer = 0 To 255
                    c = SFP.GetPixel(x, y)
                    ' Each channel is scaled by 0.7 and the Double result is rounded back to an
                    ' integer, so white fades 255 → 178.5 → 178 and so on. A channel of 1 stays at
                    ' 1, because 0.7 rounds up.
                    c = Color.FromArgb(c.R * 0.7, c.G * 0.7, c.B * 0.7)
                    SFP.SetPixel(x, y, c)
                Next
            Next

            SFP.Unlock(True) '0.13sg frame 'Better than false in this case
            PB1.Image = bm
            PB1.Refresh()
        Next

        t = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        t = (t + (DateTime.Now.Millisecond / 1000)) - tm
        If t < 0 Then t += 3600
        ' 250 frames again, so the rate is 250 over the elapsed seconds.
        Label3.Text = t.ToString("N2") & " sec - " & (250 / t).ToString("N2") & " Fps"
        Label3.ForeColor = Color.DarkGreen
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)
        Dim i, d As Integer
        Dim zdist, x, y, xDist, yDist, Dd, peso, rp As Single

        Dim F1, F2, F3 As Single
        F1 = 10
        F2 = 19
        F3 = 24

        Dim RangoGotasX As Integer
        ' The Integer assignment rounds, so each range falls in 30..128. Starting offsets Rnd × R
        ' − Rnd × R then lie within ±R, and the later +128 centring keeps them inside 0..256.
        RangoGotasX = 30 + (Rnd() * 98)
        Dim RangoGotasY As Integer
        RangoGotasY = 30 + (Rnd() * 98)

        Dim gotas(,) As Single
        ReDim gotas(600, 4)

        Dim gcolor() As Color
        ReDim gcolor(600)

        gotas(0, 0) = 0 'X
        gotas(0, 1) = 0 'Y
        gotas(0, 4) = 1200 'Gravity

        For i = 1 To 600  'nº gotas
            gotas(i, 0) = (Rnd() * RangoGotasX) - (Rnd() * RangoGotasX)
            gotas(i, 1) = (Rnd() * RangoGotasY) - (Rnd() * RangoGotasY)
            ' Starting velocities are within -1..1 pixel per frame on each axis.
            gotas(i, 2) = ((Rnd() * 10) - (Rnd() * 10)) / 10 'velocidad en X
            gotas(i, 3) = ((Rnd() * 10) - (Rnd() * 10)) / 10  'velocidad en Y
            ' rp lies in 3..30, giving weights of 0.6 to 6. The colour bands split rp at 10, 19 and 24.
            rp = (Rnd() * 27) + 3
            gotas(i, 4) = rp / 5 'peso
            ' Select Case True takes the first case that is true; for example, rp = 19 fails the
            ' first two cases and becomes Orange.
            Select Case True
                Case rp < F1
                    gcolor(i) = Color.DarkCyan
                Case rp >= F1 And rp < F2
                    gcolor(i) = Color.Green
                Case rp >= F2 And rp < F3
                    gcolor(i) = Color.Orange
                Case rp >= F3
                    gcolor(i) = Color.White
            End Select
        Next

        Dim tm As Double
        Dim t As Double
        Dim xacum, yacum As Single
        Dim pt, nFrame As Integer
        tm = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tm + (DateTime.Now.Millisecond / 1000)
        For nFrame = 0 To 999
            SFP.Lock()
            ' Clearing every frame means only the current positions are visible, with no trails.
            SFP.Clear(Color.Black) 'I reuse fastpixel code. Much faster, less code written and more comfortable. Before i made 4 lines of code, just for clear the NG screen.
            For i = 1 To 600  'nº gotas
                xacum = 0
                yacum = 0
                ' Particles are updated in place, in index order, so particles later in the loop
                ' already see the new positions of those with lower indices.
                x = gotas(i, 0)
                y = gotas(i, 1)
                peso = gotas(i, 4)
                For d = 1 To 600
                    If i <> d Then
                        xDist = x - gotas(d, 0)

                        yDist = y - gotas(d, 1)
                        Dd = (xDist * xDist) + (yDist * yDist)
                        ' Dd is the squared distance, so xDist × zdist = 2.9 × m_d × m_i × xDist /
                        ' Dd, and the pull falls off as one over the distance rather than its
                        ' square.
                        zdist = (2.9 * gotas(d, 4) * peso) / Dd
                        ' Subtracting pulls the sum toward particle d. Scaling the running sum by
                        ' 0.95 after each neighbour shrinks earlier terms: a neighbour about 20
                        ' places before the end keeps roughly 0.95^20 ≈ 0.36 of its share, so the
                        ' highest-indexed particles dominate every sum.
                        xacum = (xacum - (xDist * zdist)) * 0.95
                        yacum = (yacum - (yDist * zdist)) * 0.95
                    End If
                Next
                ' The summed pull is divided by 600 and added to the velocity, and the velocity is
                ' then added to the position: one Euler step per frame.
                gotas(i, 2) = gotas(i, 2) + xacum / 600
                gotas(i, 3) = gotas(i, 3) + yacum / 600
                gotas(i, 0) = x + gotas(i, 2)
                gotas(i, 1) = y + gotas(i, 3)
                ' Int floors, so a position of -0.5 maps to column 127 and 0.5 maps to column 128.
                pt = 128 + Int(gotas(i, 0))
                Dim pt2 As Integer = 128 + Int(gotas(i, 1))
                ' Outside 0..256 a velocity component flips sign and loses 5%. The position is not
                ' pulled back, so the particle re-enters only as its reversed velocity carries it
                ' in.
                If pt > 256 Or pt < 0 Then gotas(i, 2) = -gotas(i, 2) * 0.95
                If pt2 > 256 Or pt2 < 0 Then gotas(i, 3) = -gotas(i, 3) * 0.95
                ' A particle is drawn only when it is strictly inside 1..255 on both axes, which
                ' keeps SetPixel within the 256×256 bitmap.
                If pt < 256 And pt > 0 And pt2 < 256 And pt2 > 0 Then SFP.SetPixel(pt, pt2, gcolor(i))
            Next
            SFP.Unlock(True)
            PB1.Image = bm
            PB1.Refresh()
        Next

        t = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        t = (t + (DateTime.Now.Millisecond / 1000)) - tm
        If t < 0 Then t += 3600
        ' This effect renders 1000 frames, so the rate divides 1000 by the elapsed seconds.
        Label2.Text = t.ToString("N2") & " sec - " & (1000 / t).ToString("N2") & " Fps"
        Label2.ForeColor = Color.DarkGreen
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' This is the same particle system as Button3_Click with a warmer palette. Instead of
        ' clearing, each frame fades the whole bitmap, so moving particles leave trails.
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)
        Dim i, d As Integer
        Dim zdist, x, y, xDist, yDist, Dd, peso, rp As Single

        Dim F1, F2, F3 As Single
        F1 = 10
        F2 = 19
        F3 = 24

        Dim RangoGotasX As Integer
        RangoGotasX = 30 + (Rnd() * 98)
        Dim RangoGotasY As Integer
        RangoGotasY = 30 + (Rnd() * 98)

        Dim gotas(,) As Single
        ReDim gotas(600, 4)

        Dim gcolor() As Color
        ReDim gcolor(600)

        gotas(0, 0) = 0 'X
        gotas(0, 1) = 0 'Y
        gotas(0, 4) = 1200 'Gravity

        For i = 1 To 600  'nº gotas 600 fixed
            gotas(i, 0) = (Rnd() * RangoGotasX) - (Rnd() * RangoGotasX)
            gotas(i, 1) = (Rnd() * RangoGotasY) - (Rnd() * RangoGotasY)

            gotas(i, 2) = ((Rnd() * 10) - (Rnd() * 10)) / 10 'speed vx
            gotas(i, 3) = ((Rnd() * 10) - (Rnd() * 10)) / 10  'speed vy

            rp = (Rnd() * 27) + 3
            gotas(i, 4) = rp / 5 'weight
            Select Case True
                Case rp < F1
                    gcolor(i) = Color.Brown
                Case rp >= F1 And rp < F2
                    gcolor(i) = Color.Red
                Case rp >= F2 And rp < F3
                    gcolor(i) = Color.Orange
                Case rp >= F3
                    gcolor(i) = Color.Yellow
            End Select
        Next

        'Check ending
        Dim tm As Double
        Dim t As Double

        Dim xacum, yacum As Single
        Dim pt, nFrame As Integer

        tm = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tm + (DateTime.Now.Millisecond / 1000)
        For nFrame = 0 To 999
            SFP.Lock()

            For i = 1 To 600  'nº gotas
                xacum = 0
                yacum = 0
                x = gotas(i, 0)
                y = gotas(i, 1)
                peso = gotas(i, 4)
                For d = 1 To 600
                    If i <> d Then

                        xDist = x - gotas(d, 0)
                        yDist = y - gotas(d, 1)
                        Dd = (xDist * xDist) + (yDist * yDist)
                        zdist = (2.9 * gotas(d, 4) * peso) / Dd
                        xacum = (xacum - (xDist * zdist)) * 0.95
                        yacum = (yacum - (yDist * zdist)) * 0.95
                    End If
                Next

                gotas(i, 2) = gotas(i, 2) + xacum / 600
                gotas(i, 3) = gotas(i, 3) + yacum / 600
                gotas(i, 0) = x + gotas(i, 2)
                gotas(i, 1) = y + gotas(i, 3)
                pt = 128 + Int(gotas(i, 0))
                Dim pt2 As Integer = 128 + Int(gotas(i, 1))
                If pt > 256 Or pt < 0 Then gotas(i, 2) = -gotas(i, 2) * 0.95
                If pt2 > 256 Or pt2 < 0 Then gotas(i, 3) = -gotas(i, 3) * 0.95
                If pt < 256 And pt > 0 And pt2 < 256 And pt2 > 0 Then SFP.SetPixel(pt, pt2, gcolor(i))
            Next
            '1 scan

            Dim c As Color
            ' The fade runs after the particles are drawn, so this frame's particles are already
            ' 6% dimmer when shown.
            For sx As Integer = 0 To 255
                For sy As Integer = 0 To 255
                    c = SFP.GetPixel(sx, sy)
                    ' Each channel is scaled by 0.94 and rounded, so 255 becomes 240 after one
                    ' frame. A channel at 8 or below rounds back to itself (8 × 0.94 = 7.52 → 8),
                    ' so trails settle at a faint floor rather than black.
                    c = Color.FromArgb(c.R * 0.94, c.G * 0.94, c.B * 0.94)
                    If c <> Color.Black Then SFP.SetPixel(sx, sy, c) ' ¿Slowly?...
                Next
            Next

            SFP.Unlock(True)
            PB1.Image = bm
            PB1.Refresh()


        Next

        t = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        t = (t + (DateTime.Now.Millisecond / 1000)) - tm
        If t < 0 Then t += 3600
        ' 1000 frames here as well.
        Label4.Text = t.ToString("N2") & " sec - " & (1000 / t).ToString("N2") & " Fps"
        Label4.ForeColor = Color.DarkGreen

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' IMAX and JMAX are the last cell index of a 128×128 grid; each cell later becomes a 2×2
        ' block of the bitmap.
        Const IMAX As Double = 127 '256x256effect
        Const JMAX As Double = 127

        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)

        ' Sizing the arrays IMAX + 1 leaves a spare row and column, so interpolation can read k +
        ' 1 and l + 1 when a point is clamped to 127. The last index picks a layer: 0 holds the
        ' working field and 1 the advected copy.
        Dim Vx(IMAX + 1, JMAX + 1, 2), Vy(IMAX + 1, JMAX + 1, 2) As Single
        Dim i, j, k, l, k1, l1, nFrame As Integer
        Dim x, y, fx, fy, fx1, fy1 As Single
        Dim siindice, cosindice As Single()
        ' Sine and cosine lookup tables indexed by whole degree, 0..359.
        ReDim siindice(359)
        ReDim cosindice(359)
        Dim p(IMAX + 1, JMAX + 1, 2) As Integer
        Dim pp(IMAX + 1, JMAX + 1, 2) As Integer
        Dim ppp(IMAX + 1, JMAX + 1, 2) As Integer

        For i = 0 To 359
            siindice(i) = Math.Sin(i / 180 * Math.PI)
            cosindice(i) = Math.Cos(i / 180 * Math.PI)
        Next i

        ' Every colour channel starts at 100, a uniform grey, and every velocity starts at zero.
        For i = 0 To 127
            For j = 0 To 127
                For k = 0 To 2
                    p(i, j, k) = 100
                    pp(i, j, k) = 100
                    ppp(i, j, k) = 100
                    Vx(i, j, k) = 0
                    Vy(i, j, k) = 0
                Next
            Next
        Next

        Dim nox1, noy1, nox2, noy2, nx1 As Single
        nox1 = 15 + Rnd() * 8
        noy1 = 15 + Rnd() * 8

        nox2 = 15 + Rnd() * 8
        noy2 = 15 + Rnd() * 8

        Dim rcolor, gcolor, bcolor As Integer
        Dim h1 As Single = JMAX
        ' h1 = 127 scales the divergence step and dx = 1/127 the gradient step; nx1 = 0.02 × 127 ×
        ' 0.3 = 0.762 turns velocity into cells travelled per frame.
        Dim dx As Single = 1 / h1

        nx1 = (0.02 * h1) * 0.3

        Dim tm As Double
        Dim t As Double
        Dim ang1, ang2, ang3 As Integer
        Dim vincw, vincw2 As Single

        tm = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tm + (DateTime.Now.Millisecond / 1000)
            For nFrame = 0 To 499 'framequantity
                ' The angles advance 4, 2 and 3 degrees per frame, and Mod 360 keeps each one a
                ' valid table index.
                ang1 = (nFrame * 4) Mod 360
                ang2 = (nFrame * 2) Mod 360
                ang3 = (nFrame * 3) Mod 360

                vincw = siindice(ang1)
                vincw2 = cosindice(ang2)

                ' The first emitter spirals out from cell (64, 64) as the radius nFrame / 8 grows.
                ' At frame 100, ang1 = 40, so xm ≈ 64 + 0.643 × 12.5 ≈ 72.0. At frame 499 the
                ' radius is 62.4, so the 3×3 patch stays inside the arrays.
                xm = 64 + vincw * nFrame / 8
                ym = 64 + vincw2 * nFrame / 8
                xd = -vincw2
                yd = vincw
                If xm <> 0 Or ym <> 0 Then
                    ' The Single bounds are rounded to Integer, so the loop covers the 3×3 cells
                    ' around the rounded emitter position and adds the emitter's push to their
                    ' velocity.
                    For j = ym - 1 To ym + 1
                        For i = xm - 1 To xm + 1
                            Vx(i, j, 0) += xd
                            Vy(i, j, 0) += yd
                        Next
                    Next
                End If
                For j = ym - 1 To ym + 1
                    For i = xm - 1 To xm + 1
                        If i >= 0 And i < IMAX And j >= 0 And j < JMAX Then
                            ' Dye is set to 192 ± 63, that is, 129..255, so injected colour is
                            ' brighter than the grey start. ang1 / 2 is a Double and is rounded to
                            ' a table index.
                            p(i, j, 0) = 192 + siindice(ang1) * 63
                            pp(i, j, 0) = 192 + cosindice(ang2) * 63
                            ppp(i, j, 0) = 192 + cosindice(ang1 / 2) * 63
                        End If
                    Next
                Next

                Dim a As Single = (siindice(ang2) * cosindice(ang1))
                Dim tt As Single = (cosindice(ang1) * cosindice(ang3))
                ' The second emitter uses radius nFrame / 9 on x and nFrame / 8 on y, and pushes
                ' along (tt, -a).
                xm2 = 64 + a * nFrame / 9
                ym2 = 64 + tt * nFrame / 8
                xd2 = tt
                yd2 = -a
                If xm2 <> 0 Or ym2 <> 0 Then
                    For j = ym2 - 1 To ym2 + 1
                        For i = xm2 - 1 To xm2 + 1
                            Vx(i, j, 0) += xd2
                            Vy(i, j, 0) += yd2
                        Next
                    Next
                End If
                For j = ym2 - 1 To ym2 + 1
                    For i = xm2 - 1 To xm2 + 1
                        If i >= 0 And i < IMAX And j >= 0 And j < JMAX Then
                            p(i, j, 0) = 192 + cosindice(ang1) * 63
                            pp(i, j, 0) = 192 + siindice(ang3) * 63
                            ppp(i, j, 0) = 192 + cosindice(ang2) * 63
                        End If
                    Next
                Next


                For j = 0 To JMAX
                    For i = 0 To IMAX
                        ' Backward step: each cell finds where its content came from, one step
                        ' upstream along last frame's advected velocity in layer 1, and that point
                        ' is clamped to the grid.
                        x = i - nx1 * Vx(i, j, 1)
                        y = j - nx1 * Vy(i, j, 1)

                        If x < 0 Then
                            x = 0
                        ElseIf x > IMAX Then
                            x = IMAX
                        End If

                        If y < 0 Then
                            y = 0
                        ElseIf y > JMAX Then
                            y = JMAX
                        End If

                        ' Bilinear weights: with x = 10.25, k = 10 and fx1 = 0.25, three quarters
                        ' of the value comes from column 10 and a quarter from column 11.
                        k = Int(x)
                        k1 = k + 1
                        l = Int(y)
                        l1 = l + 1
                        fx1 = x - k
                        fx = 1 - fx1
                        fy1 = y - l
                        fy = 1 - fy1
                        ' Velocity and dye are read from layer 0 and written to layer 1, so this
                        ' pass never reads a value it has just written.
                        Vx(i, j, 1) = fx * (fy * Vx(k, l, 0) + fy1 * Vx(k, l1, 0)) + fx1 * (fy * Vx(k1, l, 0) + fy1 * Vx(k1, l1, 0))
                        Vy(i, j, 1) = fx * (fy * Vy(k, l, 0) + fy1 * Vy(k, l1, 0)) + fx1 * (fy * Vy(k1, l, 0) + fy1 * Vy(k1, l1, 0))

                        rcolor = fx * (fy * p(k, l, 0) + fy1 * p(k, l1, 0)) + fx1 * (fy * p(k1, l, 0) + fy1 * p(k1, l1, 0))
                        gcolor = fx * (fy * pp(k, l, 0) + fy1 * pp(k, l1, 0)) + fx1 * (fy * pp(k1, l, 0) + fy1 * pp(k1, l1, 0))
                        bcolor = fx * (fy * ppp(k, l, 0) + fy1 * ppp(k, l1, 0)) + fx1 * (fy * ppp(k1, l, 0) + fy1 * ppp(k1, l1, 0))

                        ' Clamping keeps each channel within 0..255, the range Color.FromArgb
                        ' accepts when the grid is drawn.
                        If rcolor < 0 Then
                            rcolor = 0
                        ElseIf rcolor > 255 Then
                            rcolor = 255
                        End If
                        If gcolor < 0 Then
                            gcolor = 0
                        ElseIf gcolor > 255 Then
                            gcolor = 255
                        End If
                        If bcolor < 0 Then
                            bcolor = 0
                        ElseIf bcolor > 255 Then
                            bcolor = 255
                        End If
                        p(i, j, 1) = rcolor
                        pp(i, j, 1) = gcolor
                        ppp(i, j, 1) = bcolor
                    Next
                Next

                For j = 1 To JMAX - 1
                    For i = 1 To IMAX - 1
                        ' Vy layer 0 is reused as scratch for −0.5 × h1 times the divergence of
                        ' the advected velocity, and Vx layer 0 is zeroed as the starting guess
                        ' for the pressure.
                        Vy(i, j, 0) = -0.5 * h1 * (Vx(i + 1, j, 1) - Vx(i - 1, j, 1) + Vy(i, j + 1, 1) - Vy(i, j - 1, 1))
                        Vx(i, j, 0) = 0
                    Next
                Next

                ' Five in-place relaxation sweeps build an approximate pressure field in Vx layer
                ' 0; because the updates are in place, each sweep already uses neighbours updated
                ' earlier in that sweep.
                For l = 1 To 5
                    For j = 1 To JMAX - 1
                        For i = 1 To IMAX - 1
                            Vx(i, j, 0) = (Vy(i, j, 0) + Vx(i - 1, j, 0) + Vx(i + 1, j, 0) + Vx(i, j - 1, 0) + Vx(i, j + 1, 0)) / 4
                        Next
                    Next
                Next

                For j = 1 To JMAX - 1
                    For i = 1 To IMAX - 1
                        ' Subtracting the pressure gradient from the advected velocity reduces its
                        ' divergence. Both components read the pressure from Vx layer 0.
                        Vx(i, j, 1) -= 0.5 * (Vx(i + 1, j, 0) - Vx(i - 1, j, 0)) * dx
                        Vy(i, j, 1) -= 0.5 * (Vx(i, j + 1, 0) - Vx(i, j - 1, 0)) * dx
                    Next
                Next

                For j = 1 To JMAX - 1
                    For i = 1 To IMAX - 1
                        ' Diffusion weights 0.98 + 4 × 0.005 sum to 1.0, so a uniform field is
                        ' unchanged while peaks spread slightly. The result returns to layer 0 for
                        ' the next frame.
                        Vx(i, j, 0) = Vx(i, j, 1) * 0.98 + (Vx(i - 1, j, 1) + Vx(i + 1, j, 1) + Vx(i, j - 1, 1) + Vx(i, j + 1, 1)) * 0.005
                        Vy(i, j, 0) = Vy(i, j, 1) * 0.98 + (Vy(i - 1, j, 1) + Vy(i + 1, j, 1) + Vy(i, j - 1, 1) + Vy(i, j + 1, 1)) * 0.005

                        ' Each dye value becomes the integer average of its cell and the three
                        ' cells to the right and below, which blurs the dye and moves it half a
                        ' cell toward the top-left every frame.
                        p(i, j, 0) = (p(i, j, 1) + p(i + 1, j, 1) + p(i, j + 1, 1) + p(i + 1, j + 1, 1)) \ 4
                        pp(i, j, 0) = (pp(i, j, 1) + pp(i + 1, j, 1) + pp(i, j + 1, 1) + pp(i + 1, j + 1, 1)) \ 4
                        ppp(i, j, 0) = (ppp(i, j, 1) + ppp(i + 1, j, 1) + ppp(i, j + 1, 1) + ppp(i + 1, j + 1, 1)) \ 4
                    Next
                Next

                For i = 1 To IMAX - 1
                    ' The velocity next to each wall is set to point inward with its neighbour's
                    ' magnitude, so flow turns back from the border instead of leaving the grid.
                    Vy(i, 1, 1) = Math.Abs(Vy(i, 2, 1))
                    Vy(i, JMAX - 1, 1) = -Math.Abs(Vy(i, JMAX - 2, 1))
                Next

                For j = 1 To JMAX - 1
                    Vx(1, j, 1) = Math.Abs(Vx(2, j, 1))
                    Vx(IMAX - 1, j, 1) = -Math.Abs(Vx(IMAX - 2, j, 1))
                Next

                SFP.Lock()
                ' Upscaling: the even pixel takes the cell's colour, and the other three pixels of
                ' the 2×2 block average it with the right, lower and diagonal neighbour. i + 1
                ' reaches at most 128, which is still inside the arrays.
                For py As Integer = 0 To 254 Step 2
                    For px As Integer = 0 To 254 Step 2
                        i = px \ 2
                        j = py \ 2
                        SFP.SetPixel(px, py, Color.FromArgb(p(i, j, 0), pp(i, j, 0), ppp(i, j, 0)))
                        SFP.SetPixel(px + 1, py, Color.FromArgb((p(i, j, 0) + p(i + 1, j, 0)) \ 2, (pp(i, j, 0) + pp(i + 1, j, 0)) \ 2, (ppp(i, j, 0) + ppp(i + 1, j, 0)) \ 2))
                        SFP.SetPixel(px, py + 1, Color.FromArgb((p(i, j, 0) + p(i, j + 1, 0)) \ 2, (pp(i, j, 0) + pp(i, j + 1, 0)) \ 2, (ppp(i, j, 0) + ppp(i, j + 1, 0)) \ 2))
                        SFP.SetPixel(px + 1, py + 1, Color.FromArgb((p(i, j, 0) + p(i + 1, j + 1, 0)) \ 2, (pp(i, j, 0) + pp(i + 1, j + 1, 0)) \ 2, (ppp(i, j, 0) + ppp(i + 1, j + 1, 0)) \ 2))
                    Next
                Next
                SFP.Unlock(True)

                PB1.Image = bm 'Show
                PB1.Refresh()
            Next


        t = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        Dim tresultado As Double = (t + (DateTime.Now.Millisecond / 1000)) - tm
        If tresultado < 0 Then tresultado += 3600
        ' The fluid runs 500 frames, so the rate is 500 over the elapsed seconds.
        Label5.Text = tresultado.ToString("N2") & " sec - " & (500 / tresultado).ToString("N2") & " Fps"
        Label5.ForeColor = Color.DarkGreen

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        millisecs += 1
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        'Just a pixel fill test, writting and reading with getpixel method

        'Create new bitmap and a FastPixel Class to be able to put pixels fast (we don't use SetPixel function, which is slow)
        Dim bm As New Bitmap(256, 256)
        Dim SFP As New FastPixel(bm)

        Dim cInicio As Color
        Dim tm As Single
        Dim tt As Double

        tt = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        tm = tt + (DateTime.Now.Millisecond / 1000)
        For c As Integer = 0 To 249   '250 loop frames
            SFP.Lock()

            ' One random colour per frame; Rnd() * 255 is rounded to an integer in 0..255 when
            ' passed to FromArgb.
            cInicio = Color.FromArgb(Rnd() * 255, Rnd() * 255, Rnd() * 255)
            For i As Integer = 0 To 255
                For j As Integer = 0 To 255
                    ' j is the column and i the row, so writes fill each row before moving down.
                    SFP.SetPixel(j, i, cInicio)
                Next
            Next
            SFP.Unlock(True)
            PB1.Image = bm
            PB1.Refresh()
        Next

        tt = DateTime.Now.Second + (DateTime.Now.Minute * 60)
        Dim tresultado As Single = (tt + (DateTime.Now.Millisecond / 1000)) - tm
        If tresultado < 0 Then tresultado += 3600
        ' 250 frames, so the rate is 250 over the elapsed seconds.
        Label6.Text = tresultado.ToString("N2") & " sec - " & (250 / tresultado).ToString("N2") & " Fps"
        Label6.ForeColor = Color.DarkGreen

    End Sub

End Class
