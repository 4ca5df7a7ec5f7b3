Imports moire_jokyoko

Public Class CoreTests

    <Fact>
    Public Sub FftThenInverseGivesTheInputBack()
        Dim cf As New Cfft
        Dim rnd As New Random(1)
        ' VB bounds are upper indices, so each array is 257 x 257; only 0..255 is filled and fft2d
        ' is told the size 256, so the last row and column stay zero.
        Dim sr(256, 256), si(256, 256), input(256, 256) As Double
        For y = 0 To 255
            For x = 0 To 255
                sr(x, y) = rnd.Next(256)
                input(x, y) = sr(x, y)
            Next
        Next
        cf.fft2d(256, sr, si)
        ' The inverse runs in place on the forward pass's output, so sr and si must reach it
        ' unchanged.
        cf.ifft2d(256, sr, si)
        For y = 0 To 255
            For x = 0 To 255
                Assert.Equal(input(x, y), sr(x, y), 6)
                ' A real input has a conjugate-symmetric spectrum, so the imaginary parts cancel
                ' back to zero within 6 decimal places.
                Assert.Equal(0, si(x, y), 6)
            Next
        Next
    End Sub

    <Fact>
    Public Sub AStripeGivesItsPeaksWhereItsFrequencySays()
        Dim cf As New Cfft
        Dim sr(256, 256), si(256, 256) As Double
        For y = 0 To 255
            For x = 0 To 255
                sr(x, y) = Math.Cos(2 * Math.PI * (5 * x + 3 * y) / 256) + Math.Sin(2 * Math.PI * 7 * x / 256)
            Next
        Next
        cf.fft2d(256, sr, si)
        ' The forward pass divides by 256 twice: a cosine of amplitude 1 gives 0.5 at +k and -k,
        ' a sine -0.5i at +k and 0.5i at -k.
        Assert.Equal(0.5, sr(5, 3), 9)
        ' The mirror of (5,3) is (-5,-3), which wraps to (256 - 5, 256 - 3) = (251,253).
        Assert.Equal(0.5, sr(251, 253), 9)
        Assert.Equal(-0.5, si(7, 0), 9)
        Assert.Equal(0.5, si(249, 0), 9)
        ' The transposed frequency stays empty, which checks that the first index is x; the value
        ' at (0,0) is zero because both waves run whole periods.
        Assert.Equal(0, sr(3, 5), 9)
        Assert.Equal(0, sr(0, 0), 9)
    End Sub

    <Fact>
    Public Sub NarabikaeMovesTheOriginToTheCentreAndTwiceRestores()
        Dim a(256, 256) As Double
        For y = 0 To 255
            For x = 0 To 255
                a(x, y) = x * 1000 + y
            Next
        Next
        ' Each index moves by 128 modulo 256: (72,138) receives what stood at (200,10), since 138
        ' + 128 = 266 wraps to 10.
        narabikae(a)
        Assert.Equal(0, a(128, 128))
        Assert.Equal(128128, a(0, 0))
        Assert.Equal(200010, a(72, 138))
        Assert.Equal(72138, a(200, 10))
        ' Two shifts of 128 add up to a whole 256, so the second call restores every value.
        narabikae(a)
        For y = 0 To 255
            For x = 0 To 255
                Assert.Equal(x * 1000 + y, a(x, y))
            Next
        Next
    End Sub

    <Fact>
    Public Sub ClampAndRoundingWorkOnEachSideOfTheirBranches()
        Assert.Equal(255, sset255(300))
        Assert.Equal(0, sset255(-12))
        Assert.Equal(77, sset255(77))
        ' ToRoundDown cuts toward zero and ToRoundUp away from it on both signs; with 0 digits,
        ' 512 / 210 ≈ 2.44 rounds up to 3.
        Assert.Equal(1.23, ToRoundDown(1.239, 2), 9)
        Assert.Equal(-1.23, ToRoundDown(-1.239, 2), 9)
        Assert.Equal(1.24, ToRoundUp(1.231, 2), 9)
        Assert.Equal(-1.24, ToRoundUp(-1.231, 2), 9)
        Assert.Equal(3, ToRoundUp(512 / 210, 0))
    End Sub

    ''' <summary>A 256 mask that marks the stripes' peaks (96,128) and (160,128) with this green.</summary>
    Private Function Peaks(green As Integer) As Bitmap
        Dim bm As New Bitmap(256, 256)
        ' Form1Tests counts a point as masked only where green is above 110, so 110 and 111 lie on
        ' each side of that line.
        bm.SetPixel(96, 128, Color.FromArgb(255, 0, green, 0))
        bm.SetPixel(160, 128, Color.FromArgb(255, 0, green, 0))
        Return bm
    End Function

    <Fact>
    Public Sub EmptyMasksGiveTheTileBackWithinRounding()
        Dim tile = Striped(256, 256)
        Dim result = getHenkanBmp(tile, New Bitmap(256, 256), New Bitmap(256, 256))
        For y = 0 To 255
            For x = 0 To 255
                Dim a = tile.GetPixel(x, y)
                Dim b = result.GetPixel(x, y)
                ' The result never exceeds the tile and falls short by at most 1, so the round
                ' trip loses only what rounding down drops.
                Assert.InRange(b.R, a.R - 1, a.R)
                Assert.InRange(b.G, a.G - 1, a.G)
                Assert.InRange(b.B, a.B - 1, a.B)
            Next
        Next
    End Sub

    <Fact>
    Public Sub OnlyTheImaginaryMaskGreenAbove110RemovesASinesStripes()
        Dim tile = Striped(256, 256)
        Dim none As New Bitmap(256, 256)
        ' Unfiltered, |100 sin(2πx/8)| averages (0 + 70.7 + 100 + 70.7) x 2 / 8 ≈ 60.4, hence
        ' 60..70; a green of 110 in the third argument leaves the stripes.
        Assert.InRange(Stray(getHenkanBmp(tile, none, Peaks(110)), 9), 60, 70)
        ' The sine puts nothing in the real part, so even a green of 111 in the second argument
        ' removes nothing.
        Assert.InRange(Stray(getHenkanBmp(tile, Peaks(111), none), 9), 60, 70)
        Assert.InRange(Stray(getHenkanBmp(tile, none, Peaks(111)), 9), 0, 1)
    End Sub

End Class
