''' <summary>
''' Lets the user load an image, drag it inside Panel1 to pick a 256×256 region, and then save that
''' region, pass it to Form1's doHenkanFromFormB, or process the whole image in tiles. The shared
''' state is pictureBox1's Location, which holds the full-size image. getTrimmedBitmap crops by
''' drawing bmp1 at that Location. PictureBox3 is kept over the thumbnail in PictureBox2 by scaling
''' the same Location with rt, gpx and gpy. bmp1 and those scale values are set only when Button1
''' opens an image, so crops and tiling depend on that having happened first.
''' </summary>
Public Class Form2
    Dim clicked As Boolean
    Dim bmp1 As Bitmap
    Dim pb1 As PictureBox
    Dim cx As Integer
    Dim cy As Integer
    Dim gpx As Double
    Dim gpy As Double
    Dim rt As Double
    Dim RootFileName As String
    

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pb1 = pictureBox1
        clicked = False
        Panel1.Controls.Add(pictureBox1)
        PictureBox2.Controls.Add(PictureBox3)
        RootFileName = ""

        pb1.Location = New Point(0, 0)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.FileName = ("画像ﾌｧｲﾙ")

        ' When no image has been loaded yet, RootFileName is cleared, so Button4 will refuse to
        ' run until a file is opened.
        If IsNothing(bmp1) Then RootFileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RootFileName = OpenFileDialog1.FileName
            bmp1 = New Bitmap(RootFileName)
            ' The previous image is disposed before the new bitmap replaces it.
            If Not IsNothing(pb1.Image) Then pb1.Image.Dispose()
            pb1.Image = bmp1
            pb1.Size = pb1.Image.Size
            pb1.Location = New Point(0, 0)
            PictureBox2.Image = bmp1

            ' The longer side is scaled to 256 and the shorter side is centred. For example, a
            ' 512×256 image gives rt = 0.5, gpx = 0 and gpy = (256 − 128) / 2 = 64.
            If bmp1.Width > bmp1.Height Then
                rt = 256 / bmp1.Width
                gpx = 0
                gpy = (256 - bmp1.Height * rt) / 2
            Else
                rt = 256 / bmp1.Height
                gpx = (256 - bmp1.Width * rt) / 2
                gpy = 0
            End If
            ' The frame's position is the negated image offset scaled by rt, plus the centring
            ' gap. With the 512×256 example and pictureBox1 at (−100, −20), this gives (50, 74),
            ' and the frame is 128×128.
            PictureBox3.Location = New Point((0 - pb1.Location.X) * rt + gpx, (0 - pb1.Location.Y) * rt + gpy)
            PictureBox3.Width = 256 * rt
            PictureBox3.Height = 256 * rt
        End If
    End Sub

    Private Sub pictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureBox1.DoubleClick
        pictureBox1.Location = New Point(0, 0)
    End Sub

    Private Sub pictureBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.DoubleClick
        pictureBox1.Location = New Point(0, 0)
    End Sub

    Private Sub pictureBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.DoubleClick
        pictureBox1.Location = New Point(0, 0)
    End Sub


    Private Sub pictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseDown
        clicked = True
        ' The press point is in pictureBox1's own coordinates, which move with the control as it
        ' is dragged.
        cx = e.X
        cy = e.Y
    End Sub

    Private Sub pictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseMove
        If clicked Then
            ' The control is shifted by how far the pointer moved from the press point, which puts
            ' the pointer back at (cx, cy) relative to the control. For example, pressing at x =
            ' 50 and moving to 60 shifts the image 10 pixels right.
            pb1.Location = New Point((pb1.Location.X) - (cx - e.X), (pb1.Location.Y) - (cy - e.Y))
            PictureBox3.Location = New Point((0 - pb1.Location.X) * rt + gpx, (0 - pb1.Location.Y) * rt + gpy)
        End If
    End Sub

    Private Sub pictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseUp
        clicked = False
        ' The last drag step is applied on release, so the final position matches the pointer.
        pb1.Location = New Point((pb1.Location.X) - (cx - e.X), (pb1.Location.Y) - (cy - e.Y))
        PictureBox3.Location = New Point((0 - pb1.Location.X) * rt + gpx, (0 - pb1.Location.Y) * rt + gpy)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim sfd As New SaveFileDialog()

        ' The default name is the current timestamp, and the file is always written as PNG.
        sfd.FileName = Format(Now, "yyyyMMdd_HHmmss") + ".png"

        'ダイアログを表示する
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            getTrimmedBitmap().Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
        End If

    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        If Not IsNothing(pb1.Image) Then
            Form1.Show()
            ' The crop is taken only after the check for a loaded image, because getTrimmedBitmap
            ' reads bmp1.
            Form1.doHenkanFromFormB(getTrimmedBitmap())
            Form1.Focus()
        Else
            MsgBox("画像を読み込んでください")
        End If

    End Sub

    Private Function getTrimmedBitmap() As Bitmap

        Dim bmp2 As Bitmap
        bmp2 = New Bitmap(256, 256)
        ' The source resolution is copied because DrawImage at a point draws at physical size.
        ' Matching the DPI keeps the copy one pixel to one pixel.
        If bmp1.HorizontalResolution > 0 And bmp1.VerticalResolution > 0 Then bmp2.SetResolution(bmp1.HorizontalResolution, bmp1.VerticalResolution)
        Dim g As Graphics = Graphics.FromImage(bmp2)
        ' pictureBox1's Location is zero or negative after dragging, so drawing there places the
        ' visible window's top-left at (0, 0) of the 256×256 result. Areas outside the image stay
        ' transparent.
        g.DrawImage(bmp1, pictureBox1.Location)
        g.Dispose()

        Return bmp2


    End Function


    '複数処理
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim bmp2, bmp3 As Bitmap
        Dim i, j As Integer

        Dim sfd As New SaveFileDialog()
        OpenFileDialog1.FileName = ("画像ﾌｧｲﾙ")
        If Not IsNothing(bmp1) And RootFileName <> "" Then
            bmp3 = New Bitmap(bmp1.Width, bmp1.Height)
            If bmp1.HorizontalResolution > 0 And bmp1.VerticalResolution > 0 Then bmp3.SetResolution(bmp1.HorizontalResolution, bmp1.VerticalResolution)
            Dim g3 As Graphics = Graphics.FromImage(bmp3)


            Dim ja As Integer = 210

            Dim mapx, mapy, sa As Integer
            ' Each 210-pixel tile is processed inside a 256-pixel window, which leaves sa = 23
            ' pixels of margin on every side.
            sa = (256 - ja) / 2
            mapx = ToRoundUp(bmp1.Width / ja, 0)
            mapy = ToRoundUp(bmp1.Height / ja, 0)

            ' The progress value i * mapy + j runs from 0 up to one below this maximum, and it is
            ' set to the maximum after the loops.
            ProgressBar1.Maximum = mapx * mapy
            ProgressBar1.Minimum = 0

            For i = 0 To mapx - 1
                For j = 0 To mapy - 1
                    Dim g As Graphics
                    bmp2 = New Bitmap(256, 256)
                    If bmp1.HorizontalResolution > 0 And bmp1.VerticalResolution > 0 Then bmp2.SetResolution(bmp1.HorizontalResolution, bmp1.VerticalResolution)
                    g = Graphics.FromImage(bmp2)
                    ' For tile i, the window's source starts at i*210 − 23. For example, when i =
                    ' 1 it spans x = 187 to 443. First-row and first-column tiles begin at −23, so
                    ' their margin is transparent.
                    g.DrawImage(bmp1, New Point((0 - (i * ja - sa)), (0 - (j * ja - sa))))
                    g.Dispose()
                    ' The conversion runs only when both of Form1's PictureBox7 and PictureBox8
                    ' hold images. Otherwise the tile is kept unchanged.
                    If Not IsNothing(Form1.PictureBox7.Image) And Not IsNothing(Form1.PictureBox8.Image) Then bmp2 = getHenkanBmp(bmp2, CType(Form1.PictureBox7.Image, Bitmap), CType(Form1.PictureBox8.Image, Bitmap))
                    Dim bmp4 As Bitmap
                    bmp4 = New Bitmap(ja, ja)
                    If bmp1.HorizontalResolution > 0 And bmp1.VerticalResolution > 0 Then bmp4.SetResolution(bmp1.HorizontalResolution, bmp1.VerticalResolution)
                    Dim g4 As Graphics = Graphics.FromImage(bmp4)
                    ' Drawing at (−23, −23) keeps only the central 210×210 of the processed
                    ' window, which drops the margin.
                    g4.DrawImage(bmp2, New Point(0 - sa, 0 - sa))
                    g4.Dispose()
                    ' bmp3 has the original size, so any part of an edge tile beyond the image
                    ' border is clipped.
                    g3.DrawImage(bmp4, i * ja, j * ja)
                    bmp4.Dispose()
                    bmp2.Dispose()
                    ProgressBar1.Value = i * mapy + j

                Next j
            Next i

            ProgressBar1.Value = ProgressBar1.Maximum
            g3.Dispose()

            sfd.FileName = Format(Now, "yyyyMMdd_HHmmss")

            ' [ファイルの種類]に表示される選択肢の指定
            sfd.Filter = "Jpeg Image|*.jpg|Bitmap Image|*.bmp|" + _
            "Gif Image|*.gif|Png Image|*.png"

            'ダイアログを表示する
            If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' FilterIndex is 1-based and follows the order of the Filter string above.
                Select Case sfd.FilterIndex
                    Case 1
                        bmp3.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case 2
                        bmp3.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    Case 3
                        bmp3.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    Case 4
                        bmp3.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
                End Select
                MsgBox("終了")
            End If
        End If

    End Sub

End Class
