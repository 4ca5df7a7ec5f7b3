''' <summary>
''' Shows two bitmaps, each in a picture box inside its own panel, and lets the user drag either box
''' so that both shift by the same amount. Load must run before setBMP, because setBMP works through
''' pb1 and pb2, which Load assigns. Both MouseDown handlers store the grab point and set the shared
''' clicked flag. MouseMove and MouseUp then move both boxes by the pointer's distance from that
''' point, which keeps the two views aligned.
''' </summary>
Public Class Form3
    Private clicked As Boolean
    Private pb1, pb2 As PictureBox
    Private cx, cy As Integer

    Private Sub Form3_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Gives focus back to the default instance of Form1 once this form is disposed.
        Form1.Focus()
    End Sub

    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pb1 = pictureBox1
        pb2 = PictureBox2
        clicked = False
        '子PictureBoxを追加する
        Panel1.Controls.Add(pictureBox1)
        '子PictureBoxをPanel内の左上(0,0)に配置する
        pb1.Location = New Point(0, 0)

        '子PictureBoxを追加する
        Panel2.Controls.Add(PictureBox2)
        '子PictureBoxをPanel内の左上(0,0)に配置する
        pb2.Location = New Point(0, 0)
    End Sub

    Public Sub setBMP(ByVal pBmp1 As Bitmap, ByVal pBmp2 As Bitmap)

        If pBmp1.HorizontalResolution > 0 And pBmp1.VerticalResolution > 0 Then pBmp1.SetResolution(pBmp1.VerticalResolution, pBmp1.HorizontalResolution)
        pb1.Image = pBmp1
        ' The box is made three times the bitmap's size, so a 256x256 bitmap gives a 768x768 box,
        ' which its panel clips and the drag scrolls.
        pb1.Width = pBmp1.Width * 3
        pb1.Height = pBmp1.Height * 3

        If pBmp2.HorizontalResolution > 0 And pBmp2.VerticalResolution > 0 Then pBmp2.SetResolution(pBmp2.VerticalResolution, pBmp2.HorizontalResolution)
        pb2.Image = pBmp2
        pb2.Width = pBmp2.Width * 3
        pb2.Height = pBmp2.Height * 3

    End Sub

    Private Sub pictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseDown
        'clickedをtrueにする
        clicked = True
        ' e.X and e.Y are relative to the picture box, so cx and cy hold the grab point inside it.
        cx = e.X
        cy = e.Y
    End Sub

    Private Sub pictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseMove
        ' The box moves with the pointer, so after each move the pointer is over the grab point
        ' again and cx and cy never need updating. Grabbing at (10,10) and moving to (15,12)
        ' shifts both boxes by (+5,+2).
        If (clicked) Then
            'マウスの移動距離を計算
            pb1.Location = New Point( _
                pb1.Location.X - (cx - e.X), _
                pb1.Location.Y - (cy - e.Y))
            pb2.Location = New Point( _
                pb2.Location.X - (cx - e.X), _
                pb2.Location.Y - (cy - e.Y))
        End If
    End Sub

    Private Sub pictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pictureBox1.MouseUp
        'clickedをfalseにする
        clicked = False
        ' The last offset is applied once more when the button is released.
        pb1.Location = New Point( _
                pb1.Location.X - (cx - e.X), _
                pb1.Location.Y - (cy - e.Y))
        pb2.Location = New Point( _
            pb2.Location.X - (cx - e.X), _
            pb2.Location.Y - (cy - e.Y))
    End Sub

    ''' <summary>
    ''' This shares clicked, cx and cy with the first box, so dragging either box moves both.
    ''' </summary>
    Private Sub pictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        clicked = True
        cx = e.X
        cy = e.Y
    End Sub

    Private Sub pictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If (clicked) Then
            'マウスの移動距離を計算
            pb1.Location = New Point( _
                pb1.Location.X - (cx - e.X), _
                pb1.Location.Y - (cy - e.Y))
            pb2.Location = New Point( _
                pb2.Location.X - (cx - e.X), _
                pb2.Location.Y - (cy - e.Y))
        End If
    End Sub

    Private Sub pictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        'clickedをfalseにする
        clicked = False
        pb1.Location = New Point( _
                pb1.Location.X - (cx - e.X), _
                pb1.Location.Y - (cy - e.Y))

        pb2.Location = New Point( _
            pb2.Location.X - (cx - e.X), _
            pb2.Location.Y - (cy - e.Y))
    End Sub

End Class
