Imports moire_jokyoko.My

Public Class Form2Tests
    Inherits FormTest

    ''' <summary>Shows the main window and opens file through ﾌｧｲﾙ読込 as a user would.</summary>
    Private Function Opened(file As String) As moire_jokyoko.Form2
        Dim f = MyProject.Forms.Form2
        f.Show()
        Answer("Open", file)
        f.Button1.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub FileOpenShowsImageThumbnailAndFrame()
        Dim f = Opened(StripedFile(512, 384, Imaging.ImageFormat.Png))
        Assert.Equal(New Size(512, 384), f.pictureBox1.Image.Size)
        Assert.Same(f.pictureBox1.Image, f.PictureBox2.Image)
        ' 512 wide: the thumbnail scales by 0.5 and is letterboxed by (256 - 192) / 2 = 32.
        Assert.Equal(New Rectangle(0, 32, 128, 128), New Rectangle(f.PictureBox3.Location, f.PictureBox3.Size))
    End Sub

    <Fact>
    Public Sub MaskCreationHandsTheViewportSquareToForm1()
        Dim file = StripedFile(512, 384, Imaging.ImageFormat.Bmp)
        Dim f = Opened(file)
        f.Button3.PerformClick()
        Dim form1 = MyProject.Forms.Form1
        Assert.True(form1.Visible)
        Dim shown As Bitmap = form1.pictureBox1.Image
        Dim source As New Bitmap(file)
        Assert.Equal(New Size(256, 256), shown.Size)
        Assert.Equal(source.GetPixel(200, 100), shown.GetPixel(200, 100))
        Assert.NotNull(form1.pictureBox2.Image)
    End Sub

End Class
