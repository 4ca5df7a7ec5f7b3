Imports System.Reflection
Imports moire_jokyoko.My
Imports Fmt = System.Drawing.Imaging.ImageFormat

''' <summary>
''' Inherits FormTest so that the windows and unused answers of each test are dropped after it.
''' </summary>
Public Class Form2Tests
    Inherits FormTest

    ''' <summary>Shows the main window and opens file through ﾌｧｲﾙ読込 as a user would.</summary>
    Private Function Opened(file As String) As moire_jokyoko.Form2
        Dim f = MyProject.Forms.Form2
        f.Show()
        Answer("Open", file)
        ' Answer is queued first because the Open dialog blocks this click until the timer fills
        ' in the name and presses Open.
        f.Button1.PerformClick()
        Return f
    End Function

    ''' <summary>Drags the image in the viewport 40 pixels left and 20 up.</summary>
    Private Sub Drag(f As moire_jokyoko.Form2)
        ' The move to (60,80) is 40 left and 20 up of the press, so the box moves by (-40,-20).
        Mouse(f.pictureBox1, "OnMouseDown", 100, 100)
        Mouse(f.pictureBox1, "OnMouseMove", 60, 80)
        ' The box has moved with the cursor, which is back over the point it grabbed.
        Mouse(f.pictureBox1, "OnMouseUp", 100, 100)
    End Sub

    <Fact>
    Public Sub TheProgramStartsWithForm2AsItsMainWindow()
        Dim app = MyProject.Application
        ' The entry point is declared on the application type itself, so the program starts
        ' through it.
        Assert.Same(app.GetType(), GetType(MyApplication).Assembly.EntryPoint.DeclaringType)
        Dim member = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnCreateMainForm is not public; calling it sets MainForm as startup would.
        app.GetType().GetMethod("OnCreateMainForm", member).Invoke(app, Nothing)
        Dim main As Form = app.GetType().GetProperty("MainForm", member).GetValue(app)
        Assert.Same(MyProject.Forms.Form2, main)
        Assert.Equal("モアレ除去子さん", main.Text)
    End Sub

    <Fact>
    Public Sub FileOpenShowsImageThumbnailAndFrame()
        Dim f = Opened(StripedFile(512, 384, Fmt.Png))
        Assert.Equal(New Size(512, 384), f.pictureBox1.Image.Size)
        ' Both boxes hold one image object.
        Assert.Same(f.pictureBox1.Image, f.PictureBox2.Image)
        ' 512 wide: the thumbnail scales by 0.5 and is letterboxed by (256 - 192) / 2 = 32.
        Assert.Equal(New Rectangle(0, 32, 128, 128), New Rectangle(f.PictureBox3.Location, f.PictureBox3.Size))
    End Sub

    <Fact>
    Public Sub ATallImageIsLetterboxedAtTheSides()
        Dim f = Opened(StripedFile(128, 512, Fmt.Png))
        ' 512 tall: the scale is 256 / 512 = 0.5, the width of 64 is letterboxed by (256 - 64) / 2
        ' = 96, and the 256 viewport shows as 128.
        Assert.Equal(New Rectangle(96, 0, 128, 128), New Rectangle(f.PictureBox3.Location, f.PictureBox3.Size))
    End Sub

    <Fact>
    Public Sub DraggingPansTheViewportAndTheFrameFollows()
        Dim f = Opened(StripedFile(512, 384, Fmt.Png))
        Drag(f)
        Assert.Equal(New Point(-40, -20), f.pictureBox1.Location)
        ' The frame moves by half the pan, (40,20) x 0.5 = (20,10), from (0,32) to (20,42).
        Assert.Equal(New Point(20, 42), f.PictureBox3.Location)
        Raise(f.pictureBox1, "OnDoubleClick")
        Assert.Equal(Point.Empty, f.pictureBox1.Location)
    End Sub

    <Fact>
    Public Sub MaskCreationHandsTheViewportSquareToForm1()
        ' BMP keeps pixels exact, so the crop can be compared pixel for pixel.
        Dim file = StripedFile(512, 384, Fmt.Bmp)
        Dim f = Opened(file)
        Drag(f)
        ' After the pan the viewport starts at (40,20), so Form1's 256 square spans (40,20) to
        ' (295,275) of the source.
        f.Button3.PerformClick()
        Dim form1 = MyProject.Forms.Form1
        Assert.True(form1.Visible)
        Dim shown As Bitmap = form1.pictureBox1.Image
        Dim source As New Bitmap(file)
        Assert.Equal(New Size(256, 256), shown.Size)
        Assert.Equal(source.GetPixel(40, 20).ToArgb(), shown.GetPixel(0, 0).ToArgb())
        Assert.Equal(source.GetPixel(295, 275).ToArgb(), shown.GetPixel(255, 255).ToArgb())
        Assert.NotNull(form1.pictureBox2.Image)
    End Sub

    <Fact>
    Public Sub MaskCreationWithoutAnImageAsksForOne()
        Dim f = MyProject.Forms.Form2
        f.Show()
        Answer("OK")
        ' With no image loaded, Button3 shows a message box instead of Form1.
        f.Button3.PerformClick()
        Assert.Equal("画像を読み込んでください", Said.Last())
        Assert.False(MyProject.Forms.Form1.Visible)
    End Sub

    <Fact>
    Public Sub ApplyingWithoutMasksSavesTheTilesJoinedEdgeToEdge()
        Dim file = StripedFile(512, 384, Fmt.Bmp)
        Dim f = Opened(file)
        Dim saved = TempFile("png")
        ' Type index 3 is PNG, by the order that the next test's list follows.
        Answer("Save", saved, 3)
        Answer("OK")
        f.Button4.PerformClick()
        Assert.Equal("終了", Said.Last())
        Assert.Equal(6, f.ProgressBar1.Value)
        Dim source As New Bitmap(file)
        Dim result As New Bitmap(saved)
        Assert.Equal(Fmt.Png.Guid, result.RawFormat.Guid)
        ' With empty masks every pixel comes back exactly here, and PNG is lossless, so the whole
        ' image must match.
        For y = 0 To 383
            For x = 0 To 511
                Assert.Equal(source.GetPixel(x, y).ToArgb(), result.GetPixel(x, y).ToArgb())
            Next
        Next
    End Sub

    <Fact>
    Public Sub ApplyingSavesInTheTypeChosenInTheDialog()
        Dim f = Opened(StripedFile(100, 100, Fmt.Png))
        ' The formats follow the dialog's type order, so index i picks formats(i).
        Dim formats = {Fmt.Jpeg, Fmt.Bmp, Fmt.Gif, Fmt.Png}
        For i = 0 To 3
            Dim saved = TempFile(formats(i).ToString().ToLower())
            Answer("Save", saved, i)
            Answer("OK")
            f.Button4.PerformClick()
            ' RawFormat reads the encoding in the file, not its extension.
            Assert.Equal(formats(i).Guid, Image.FromFile(saved).RawFormat.Guid)
        Next
    End Sub

    <Fact>
    Public Sub ApplyingFiltersEveryTileWithForm1sMasks()
        Dim f = Opened(StripedFile(512, 384, Fmt.Bmp))
        f.Button3.PerformClick()
        Dim form1 = MyProject.Forms.Form1
        ' Mode 2 marks the stripes' peak at (96,128) and its mirror (160,128).
        Raise(form1.Label1, "OnClick")
        ' Painting on PictureBox8 marks the same points in both masks.
        Mouse(form1.PictureBox8, "OnMouseDown", 96, 128)
        Dim saved = TempFile("png")
        Answer("Save", saved, 3)
        Answer("OK")
        f.Button4.PerformClick()
        Dim result As New Bitmap(saved)
        ' Unfiltered, red strays 64 from 127 on average; what the tiles' edges leave is far less.
        For Each y In {100, 300}
            Assert.InRange(Stray(result, y), 0, 16)
        Next
    End Sub

End Class
