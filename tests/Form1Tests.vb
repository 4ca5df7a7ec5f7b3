Imports moire_jokyoko
Imports moire_jokyoko.My

Public Class Form1Tests
    Inherits FormTest

    <Fact>
    Public Sub DoHenkanFromFormBShowsSpectraWithZeroFrequencyAtCentre()
        Dim f As Form1 = MyProject.Forms.Form1
        f.Show()
        Dim bm As New Bitmap(256, 256)
        For y = 0 To 255
            For x = 0 To 255
                bm.SetPixel(x, y, Color.FromArgb(100 + x Mod 50, 80, 60))
            Next
        Next
        f.doHenkanFromFormB(bm)
        Dim real As Bitmap = f.pictureBox2.Image
        Assert.Equal(255, real.GetPixel(128, 128).R)
        Assert.True(real.GetPixel(20, 200).R < 128)
        Assert.NotNull(f.pictureBox3.Image)
    End Sub

End Class
