Imports moire_jokyoko
Imports moire_jokyoko.My

''' <summary>
''' Through FormTest, every open form is disposed after each test, so each MyProject.Forms access
''' below meets a new default instance.
''' </summary>
Public Class Form1Tests
    Inherits FormTest

    ''' <summary>
    ''' Form1 shown as Form2 shows it and handed a 256 square whose red has stripes of period 8:
    ''' frequency 256 / 8 = 32, so their peaks lie at (96,128) and (160,128) of the spectra.
    ''' </summary>
    Private Function Shown(Optional bm As Bitmap = Nothing) As Form1
        ' Shown skips Form2 and feeds the bitmap straight into doHenkanFromFormB, which fills the
        ' spectra and masks read below.
        Dim f = MyProject.Forms.Form1
        f.Show()
        f.doHenkanFromFormB(If(bm, Striped(256, 256)))
        Return f
    End Function

    ''' <summary>The points that a mask counts as masked.</summary>
    Private Function Marked(mask As Bitmap) As HashSet(Of Point)
        Dim points As New HashSet(Of Point)
        For y = 0 To 255
            For x = 0 To 255
                ' The threshold 110 matches CoreTests, where a green of 111 masks and 110 does
                ' not.
                If mask.GetPixel(x, y).G > 110 Then points.Add(New Point(x, y))
            Next
        Next
        Return points
    End Function

    ''' <summary>The points of the squares of half-width w around the centres, clipped to 0..255.</summary>
    Private Function Squares(w As Integer, ParamArray centres() As Point) As HashSet(Of Point)
        Dim points As New HashSet(Of Point)
        For Each c In centres
            ' Max and Min clip each square to the 256 square, so a square near an edge holds fewer
            ' points.
            For y = Math.Max(0, c.Y - w) To Math.Min(255, c.Y + w)
                For x = Math.Max(0, c.X - w) To Math.Min(255, c.X + w)
                    points.Add(New Point(x, y))
                Next
            Next
        Next
        Return points
    End Function

    ''' <summary>Asserts that both masks mark exactly these points.</summary>
    Private Sub AssertMarks(f As Form1, expected As HashSet(Of Point))
        ' Painting on either box marks the same points in both, so every check compares both masks
        ' with one set.
        Assert.True(expected.SetEquals(Marked(f.PictureBox7.Image)))
        Assert.True(expected.SetEquals(Marked(f.PictureBox8.Image)))
    End Sub

    <Fact>
    Public Sub SpectraShowTheZeroFrequencyAtTheCentreAndTheStripesPeaks()
        Dim f = Shown()
        Dim real As Bitmap = f.pictureBox2.Image
        Dim imaginary As Bitmap = f.pictureBox3.Image
        ' The red stripes sit around 127, so the zero frequency dominates and, moved to the
        ' centre, scales to 255.
        Assert.Equal(255, real.GetPixel(128, 128).R)
        Assert.Equal(0, real.GetPixel(40, 200).R)
        ' A sine's peaks lie in the imaginary part.
        Assert.Equal(255, imaginary.GetPixel(96, 128).R)
        Assert.Equal(255, imaginary.GetPixel(160, 128).R)
        ' (96,100) lies off the peaks' row, where the spectrum is dark.
        Assert.Equal(0, imaginary.GetPixel(96, 100).R)
        ' A plain square after it is scaled by its own range, and its imaginary part is all zero.
        Dim plain As New Bitmap(256, 256)
        Graphics.FromImage(plain).Clear(Color.FromArgb(10, 10, 10))
        ' A constant square has only a zero frequency, so the real centre still reaches 255.
        f.doHenkanFromFormB(plain)
        real = f.pictureBox2.Image
        imaginary = f.pictureBox3.Image
        Assert.Equal(255, real.GetPixel(128, 128).R)
        Assert.Equal(0, imaginary.GetPixel(128, 128).R)
    End Sub

    <Fact>
    Public Sub CancellingTheOpenMenuLeavesTheEditorEmpty()
        Dim f = MyProject.Forms.Form1
        f.Show()
        ' The answer is queued before the click, since the dialog's modal loop blocks until the
        ' timer in Answer presses Cancel.
        Answer("Cancel")
        ' The handler is not public, so it is called through reflection with the form as sender.
        f.GetType().GetMethod("File_Open_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        ' Shown was not called, so with the dialog cancelled no image was ever set.
        Assert.Null(f.pictureBox1.Image)
    End Sub

    <Fact>
    Public Sub PaintingMarksFourTwoOrOnePointsAndOtherButtonsErase()
        Dim f = Shown()
        ' (100,40) lies (-28,-88) from the centre; quarter turns give (+88,-28), (+28,+88) and
        ' (-88,+28), that is (216,100), (156,216) and (40,156).
        Mouse(f.PictureBox7, "OnMouseDown", 100, 40)
        Mouse(f.PictureBox7, "OnMouseUp", 100, 40)
        Mouse(f.PictureBox8, "OnMouseMove", 20, 20)
        ' The point, its quarter turns about (128,128) and its mirror through it; the move after
        ' the button was released paints nothing.
        Dim four = {New Point(100, 40), New Point(216, 100), New Point(40, 156), New Point(156, 216)}
        ' Half-width 3 is the default, giving 7 x 7 squares.
        Dim expected = Squares(3, four)
        AssertMarks(f, expected)
        ' Label1 cycles the mode from 4 to 2 to 1 and back to 4.
        Raise(f.Label1, "OnClick")
        Assert.Equal("point - 2", f.Label1.Text)
        ' In mode 2, (60,30) lies (-68,-98) from the centre, so its mirror is (128 + 68, 128 + 98)
        ' = (196,226).
        Mouse(f.PictureBox8, "OnMouseDown", 60, 30)
        expected.UnionWith(Squares(3, New Point(60, 30), New Point(196, 226)))
        AssertMarks(f, expected)
        Raise(f.Label1, "OnClick")
        Assert.Equal("point - 1", f.Label1.Text)
        ' No OnMouseUp followed the last press, so the button still counts as held and this move
        ' paints in mode 1.
        Mouse(f.PictureBox8, "OnMouseMove", 30, 200)
        expected.UnionWith(Squares(3, New Point(30, 200)))
        AssertMarks(f, expected)
        Raise(f.Label1, "OnClick")
        Assert.Equal("point - 4", f.Label1.Text)
        ' The right button erases the four squares of (100,40) in mode 4 and leaves the squares
        ' painted since.
        Mouse(f.PictureBox7, "OnMouseDown", 100, 40, MouseButtons.Right)
        expected.ExceptWith(Squares(3, four))
        AssertMarks(f, expected)
    End Sub

    <Fact>
    Public Sub TheWidthLabelCyclesAndSetsTheSquaresHalfWidth()
        Dim f = Shown()
        ' Label2 cycles the half-width 3, 1, 9, 7, 5 and back to 3.
        Raise(f.Label2, "OnClick")
        Assert.Equal("width - 1", f.Label2.Text)
        Mouse(f.PictureBox7, "OnMouseDown", 50, 60)
        ' (50,60) lies (-78,-68) from the centre; its quarter turns are (196,50), (206,196) and
        ' (60,206).
        Dim expected = Squares(1, New Point(50, 60), New Point(196, 50), New Point(60, 206), New Point(206, 196))
        AssertMarks(f, expected)
        Raise(f.Label2, "OnClick")
        Assert.Equal("width - 9", f.Label2.Text)
        ' Squares at the edges are clipped.
        Mouse(f.PictureBox7, "OnMouseDown", 2, 2)
        ' (2,2) lies (-126,-126) from the centre, so its turns land in the other three corners and
        ' each 19 x 19 square is cut at the edges.
        expected.UnionWith(Squares(9, New Point(2, 2), New Point(254, 2), New Point(2, 254), New Point(254, 254)))
        AssertMarks(f, expected)
        For Each w In {7, 5, 3}
            Raise(f.Label2, "OnClick")
            Assert.Equal("width - " & w, f.Label2.Text)
        Next
    End Sub

    <Fact>
    Public Sub TrialConversionSplitsTheImageIntoPb4AndPb5AndPb6IsPb5sNegative()
        Dim f = Shown()
        ' Mode 2 marks the stripes' peak at (96,128) and its mirror (160,128).
        Raise(f.Label1, "OnClick")
        Mouse(f.PictureBox7, "OnMouseDown", 96, 128)
        ' OK answers the box shown after the conversion, whose text is checked next.
        Answer("OK")
        f.MenuItem4.PerformClick()
        Assert.Equal("変換終了", Said.Last())
        Dim filtered As Bitmap = f.PictureBox4.Image
        Dim removed As Bitmap = f.PictureBox5.Image
        Dim negative As Bitmap = f.PictureBox6.Image
        For x = 0 To 15
            ' Two periods of row 50 are checked; stripe is the red's swing about 127.
            Dim stripe = 100 * Math.Sin(2 * Math.PI * x / 8)
            Assert.InRange(filtered.GetPixel(x, 50).R, 125, 128)
            ' Only the positive half is kept: at x = 2 the stripe is 100, so red is 98..102, while
            ' at x = 6 it is -100 and red clamps to 0..2.
            Assert.InRange(removed.GetPixel(x, 50).R, Math.Max(0, stripe) - 2, Math.Max(0, stripe) + 2)
            Assert.Equal(255 - removed.GetPixel(x, 50).R, CInt(negative.GetPixel(x, 50).R))
        Next
    End Sub

    <Fact>
    Public Sub MaskMenuClearsOnlyWhenConfirmedAndSavesAndLoadsTheMask()
        Dim f = Shown()
        Mouse(f.PictureBox7, "OnMouseDown", 100, 40)
        Dim painted = Squares(3, New Point(100, 40), New Point(216, 100), New Point(40, 156), New Point(156, 216))
        ' Each Answer is queued just before the click that opens its box, since the boxes take the
        ' answers in order.
        Dim file = TempFile("png")
        Answer("Save", file)
        ' MenuItem3 saves the mask through the Save dialog.
        f.MenuItem3.PerformClick()
        Answer("Cancel")
        ' MenuItem8 asks first; Cancel keeps the painted marks.
        f.MenuItem8.PerformClick()
        AssertMarks(f, painted)
        Answer("OK")
        f.MenuItem8.PerformClick()
        AssertMarks(f, New HashSet(Of Point))
        Answer("Open", file)
        ' MenuItem5 loads the saved file, bringing back exactly the painted points.
        f.MenuItem5.PerformClick()
        AssertMarks(f, painted)
    End Sub

    <Fact>
    Public Sub FftMaskCoversWhereTheImaginarySpectrumIsBrighterThan70()
        Dim bm As New Bitmap(256, 256)
        For y = 0 To 255
            For x = 0 To 255
                ' The product x * y spreads energy over many frequencies, so a threshold on the
                ' spectrum marks a scattered set.
                bm.SetPixel(x, y, Color.FromArgb((x * y + 7 * x) Mod 256, 0, 0))
            Next
        Next
        Dim f = Shown(bm)
        Answer("OK")
        ' MenuItem6 builds both masks from the imaginary spectrum after its box is answered OK.
        f.MenuItem6.PerformClick()
        Dim spectrum As Bitmap = f.pictureBox3.Image
        Dim bright As New HashSet(Of Point)
        For y = 0 To 255
            For x = 0 To 255
                Dim c = spectrum.GetPixel(x, y)
                ' CInt widens the first byte so that the sum of three channels cannot overflow
                ' Byte.
                If (CInt(c.R) + c.G + c.B) / 3 > 70 Then bright.Add(New Point(x, y))
            Next
        Next
        ' Bounds of 100 and 65000 of 65536 points make sure the threshold split the spectrum
        ' rather than marking all or nothing.
        Assert.InRange(bright.Count, 100, 65000)
        AssertMarks(f, bright)
    End Sub

    <Fact>
    Public Sub ZoomOpensForm3WithTheOriginalAndTheResultOnlyAfterATrial()
        Dim f = Shown()
        Answer("OK")
        ' Before a trial conversion PictureBox4 is empty, so Button1 only shows the message
        ' checked next.
        f.Button1.PerformClick()
        Assert.Equal("変換前画像（左上）と変換後画像（中上）が必要です", Said.Last())
        Answer("OK")
        f.MenuItem4.PerformClick()
        f.Button1.PerformClick()
        Dim zoom = MyProject.Forms.Form3
        Assert.True(zoom.Visible)
        ' Form3 receives the very same image objects, not copies.
        Assert.Same(f.pictureBox1.Image, zoom.pictureBox1.Image)
        Assert.Same(f.PictureBox4.Image, zoom.PictureBox2.Image)
    End Sub

    <Fact>
    Public Sub BackBringsTheMainWindowForward()
        Dim main = MyProject.Forms.Form2
        main.Show()
        Dim f = Shown()
        ' Showing Form1 took the focus from Form2.
        Assert.False(main.ContainsFocus)
        f.MenuItem1.PerformClick()
        Assert.True(main.ContainsFocus)
    End Sub

End Class
