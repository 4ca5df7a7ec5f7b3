Imports moire_jokyoko.My

Public Class Form3Tests
    Inherits FormTest

    <Fact>
    Public Sub ShowsBothThreeTimesLargerAndADragOnEitherPansBoth()
        Dim f = MyProject.Forms.Form3
        f.Show()
        ' setBMP shows both images three times larger: 256 x 3 = 768, and 200 x 100 becomes 600 x
        ' 300.
        f.setBMP(Striped(256, 256), Striped(200, 100))
        Assert.Equal(New Size(768, 768), f.pictureBox1.Size)
        Assert.Equal(New Size(600, 300), f.PictureBox2.Size)
        Mouse(f.PictureBox2, "OnMouseDown", 50, 50)
        Mouse(f.PictureBox2, "OnMouseMove", 30, 40)
        Mouse(f.PictureBox2, "OnMouseUp", 50, 50)
        ' A drag on either box moves both by the cursor's offset, here (30 - 50, 40 - 50) =
        ' (-20,-10).
        Assert.Equal(New Point(-20, -10), f.pictureBox1.Location)
        Assert.Equal(New Point(-20, -10), f.PictureBox2.Location)
        Mouse(f.pictureBox1, "OnMouseDown", 10, 10)
        Mouse(f.pictureBox1, "OnMouseMove", 15, 30)
        Mouse(f.pictureBox1, "OnMouseUp", 10, 10)
        ' Pans add up: (-20,-10) plus (15 - 10, 30 - 10) = (5,20) gives (-15,10).
        Assert.Equal(New Point(-15, 10), f.pictureBox1.Location)
        Assert.Equal(New Point(-15, 10), f.PictureBox2.Location)
    End Sub

End Class
