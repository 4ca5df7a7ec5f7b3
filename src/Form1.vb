' Loads a 256×256 image, shows its 2D Fourier spectrum as two decibel-scaled pictures (real part
' in pb2, imaginary part in pb3), lets the user paint masks over them, and builds filtered images
' by inverse transform. The forward step doHenkan and the inverse steps gyakuHenkan1 and
' gyakuHenkan2 share the class-level arrays srR through siB. Each of them refills those arrays
' from pb1's pixels first, so once pb1 holds an image they can run in any order. The masks live in
' PictureBox7 and PictureBox8, which sit over pb2 and pb3; mouse handlers paint them through
' set_point and doPointRect, and the inverse steps treat a mask pixel as marked when its green
' value is above 110. gyakuHenkan1 removes the marked frequencies and writes pb4; gyakuHenkan2
' keeps only the marked ones and writes pb5, plus a per-channel negative in pb6.
Option Strict Off

Public Class Form1

#Region "Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region

    ''' <summary>
    ''' Used both to normalise spectrum values before taking decibels and as the top of the 0..255
    ''' display stretch.
    ''' </summary>
    Const GMAX As Double = 255
    Dim sizeImage As Integer
    ''' <summary>
    ''' Added to every nonzero 10·log10 result. A value equal to GMAX gives 0 dB + 80 = 80, and a
    ''' value of 2.55 gives −40 + 80 = 40.
    ''' </summary>
    Dim dRange As Double = 80 'デシベルを求める際の最大デシベル値
    Dim cf As New Cfft

    ''' <summary>
    ''' Running extremes of the decibel values for each channel's real (sr) and imaginary (si)
    ''' parts; doHenkan resets them and then uses them to stretch each spectrum picture.
    ''' </summary>
    Dim srMaxR As Double = 0
    Dim srMinR As Double = 0
    Dim siMaxR As Double = 0
    Dim siMinR As Double = 0
    Dim srMaxG As Double = 0
    Dim srMinG As Double = 0
    Dim siMaxG As Double = 0
    Dim siMinG As Double = 0
    Dim srMaxB As Double = 0
    Dim srMinB As Double = 0
    Dim siMaxB As Double = 0
    Dim siMinB As Double = 0

    ''' <summary>
    ''' VB bounds give 257×257 arrays (indices 0..256); the loops only use 0..sizeImage−1. The
    ''' contents are pixel values, then spectrum values or decibels, depending on which step ran
    ''' last.
    ''' </summary>
    Dim srR(256, 256), siR(256, 256) As Double
    Dim srG(256, 256), siG(256, 256) As Double
    Dim srB(256, 256), siB(256, 256) As Double

    ' ビットマップオブジェクトの宣言
    Dim bmp1 As Bitmap
    ''' <summary>
    ''' Working bitmaps that each step overwrites. bmp7 and bmp8 hold copies of the two masks taken
    ''' at the start of an inverse step.
    ''' </summary>
    Dim bmp2 As Bitmap
    Dim bmp3 As Bitmap
    Dim bmp4 As Bitmap
    Dim bmp5 As Bitmap
    Dim bmp6 As Bitmap
    Dim bmp8 As Bitmap
    Dim bmp7 As Bitmap

    ''' <summary>
    ''' Aliases for the six display boxes, assigned in Form1_Load; every other method reaches the
    ''' boxes through these names.
    ''' </summary>
    Dim pb1 As PictureBox
    Dim pb2 As PictureBox
    Dim pb3 As PictureBox
    Dim pb4 As PictureBox
    Dim pb5 As PictureBox
    Dim pb6 As PictureBox


    ''' <summary>
    ''' The mask boxes are placed as children of pb2 and pb3 at (0,0), so each one is drawn over its
    ''' spectrum picture. Each gets a blank 256×256 bitmap, whose green values of 0 count as
    ''' unmarked in both inverse steps.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pb1 = Me.pictureBox1
        Me.pb2 = Me.pictureBox2
        Me.pb3 = Me.pictureBox3
        Me.pb4 = Me.PictureBox4
        Me.pb5 = Me.PictureBox5
        Me.pb6 = Me.PictureBox6
        ' The same flag serves both mask boxes. A drag is only tracked between a MouseDown and the
        ' next MouseUp.
        Me.clicked = False
        Me.pb2.Controls.Add(Me.PictureBox7)
        Me.PictureBox7.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox7.Width = 256
        Me.PictureBox7.Height = 256
        Me.PictureBox7.Image = New Bitmap(256, 256)
        Me.pb3.Controls.Add(Me.PictureBox8)
        Me.PictureBox8.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox8.Width = 256
        Me.PictureBox8.Height = 256
        Me.PictureBox8.Image = New Bitmap(256, 256)
    End Sub

    ''' <summary>
    ''' Entry point for another form. It lays out the boxes and shows bm as the source image, then
    ''' runs only the forward transform. Unlike File_Open_Click it checks no size, so sizeImage
    ''' takes bm's width as it stands.
    ''' </summary>
    Sub doHenkanFromFormB(ByVal bm As Bitmap)
        '引数で受け取ったビットマップを画像１にして変換処理をする

        Call Me.rearrange(bm, bm)

        Me.pb1.Image = bm
        sizeImage = bm.Width
        Me.doHenkan()
    End Sub


    Private Sub File_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「開く」        
        If openFileDialog1.ShowDialog() = DialogResult.OK Then


            ' 選択された画像をpicturebox3 にロード
            bmp1 = New Bitmap(openFileDialog1.FileName)

            ' The fixed 256×256 size matches the mask bitmaps, the 255 clamps in doPointRect and
            ' the 256 mirror offsets in set_point.
            If bmp1.Width = bmp1.Height And bmp1.Width = 256 Then

            Else
                MessageBox.Show("画像サイズ不正")
                Return
            End If

            ' rearrange only reads its first argument's size, so passing the same bitmap twice
            ' changes nothing.
            Call Me.rearrange(bmp1, bmp1)
            Me.pb1.Image = bmp1
            sizeImage = bmp1.Width

        Else
            Return
        End If

        ' All three steps run at once, using whatever masks are already in PictureBox7 and
        ' PictureBox8.
        doHenkan()
        gyakuHenkan1()
        gyakuHenkan2()


    End Sub

    ''' <summary>
    ''' Puts a file directly into pb2 and resizes the layout from it; the spectrum pictures that
    ''' doHenkan computes later replace it.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「開く」        
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ' 選択された画像をpicturebox3 にロード
            bmp2 = New Bitmap(openFileDialog1.FileName)
            Call Me.rearrange(bmp2, bmp2)
            Me.pb2.Image = bmp2
            sizeImage = bmp2.Width
        End If
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「開く」        
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ' 選択された画像をpicturebox3 にロード
            bmp3 = New Bitmap(openFileDialog1.FileName)
            Me.rearrange(bmp3, bmp3)
            Me.pb3.Image = bmp3
            sizeImage = bmp3.Width
        End If
    End Sub

    ''' <summary>
    ''' Top row: pb1, pb4 and pb5 left to right with 5-pixel gaps. Bottom row, 5 pixels below pb1:
    ''' pb2, pb3 and pb6. Every box takes bmp1's size, and the form grows to hold pb5's right edge
    ''' and pb6's bottom edge. pb2.Left keeps its designer value.
    ''' </summary>
    Private Sub rearrange(ByVal bmp1 As Bitmap, ByVal bmp2 As Bitmap)
        '表示のレイアウトの整形
        pb1.Width = bmp1.Width
        pb1.Height = bmp1.Height
        pb4.Left = pb1.Width + pb1.Left + 5
        pb4.Width = bmp1.Width
        pb4.Height = bmp1.Height
        pb5.Left = pb4.Width + pb4.Left + 5
        pb5.Width = bmp1.Width
        pb5.Height = bmp1.Height

        pb2.Top = pb1.Height + pb1.Top + 5
        pb2.Width = bmp1.Width
        pb2.Height = bmp1.Height
        pb3.Top = pb1.Height + pb1.Top + 5
        pb3.Left = pb2.Width + pb2.Left + 5
        pb3.Width = bmp1.Width
        pb3.Height = bmp1.Height
        pb6.Top = pb1.Height + pb1.Top + 5
        pb6.Left = pb3.Width + pb3.Left + 5
        pb6.Width = bmp1.Width
        pb6.Height = bmp1.Height

        Me.Width = pb5.Left + pb5.Width + 30
        Me.Height = pb6.Top + pb6.Height + 70
    End Sub


    ''' <summary>
    ''' Passing True to SetDataObject leaves the image on the clipboard after the application exits.
    ''' </summary>
    Private Sub File_Copy1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「コピー１」
        'クリップボードにビットマップをコピー
        Clipboard.SetDataObject(Me.pb1.Image, True)
    End Sub
    Private Sub File_Copy2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「コピー２」
        'クリップボードにビットマップをコピー
        Clipboard.SetDataObject(Me.pb2.Image, True)
    End Sub
    Private Sub File_Copy3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メニュー「コピー3」
        'クリップボードにビットマップをコピー
        Clipboard.SetDataObject(Me.pb3.Image, True)
    End Sub
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'クリップボードにビットマップをコピー
        Clipboard.SetDataObject(Me.pb4.Image, True)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        doHenkan()
    End Sub

    ''' <summary>
    ''' Re-runs both inverse steps, typically after the masks have been edited.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        gyakuHenkan1()
        gyakuHenkan2()
    End Sub


    ''' <summary>
    ''' Fills the three channel arrays from the red component of pb1's pixels with zero imaginary
    ''' parts, transforms them, converts each real and imaginary value to decibels, and stretches
    ''' the result into pb2 (real) and pb3 (imaginary). It leaves the arrays holding decibels, not
    ''' spectrum values.
    ''' </summary>
    Private Sub doHenkan()
        Me.pb3.Visible = True
        Me.bmp1 = New Bitmap(Me.pb1.Image)
        Me.bmp2 = New Bitmap(Me.pb2.Width, Me.pb2.Height)
        Me.bmp3 = New Bitmap(Me.pb3.Width, Me.pb3.Height)

        Dim red, green As Integer
        Dim srDR As Double 'デシベル換算
        Dim siDR As Double 'デシベル換算
        Dim srDG As Double 'デシベル換算
        Dim siDG As Double 'デシベル換算
        Dim srDB As Double 'デシベル換算
        Dim siDB As Double 'デシベル換算

        Dim srrR, sriR As Double
        Dim srrG, sriG As Double
        Dim srrB, sriB As Double

        Dim blue As Integer

        Dim kijunVal As Double 'この値より小さな値はは0
        Dim srDRmagni, siDRmagni As Double
        Dim srDGmagni, siDGmagni As Double
        Dim srDBmagni, siDBmagni As Double

        ' The width is used for both dimensions. The nx <> ny check below only shows a message and
        ' does not stop the loops.
        Dim nx As Integer = sizeImage
        Dim ny As Integer = sizeImage

        ' Each image is scaled by its own range.
        srMaxR = 0 : srMinR = 0 : siMaxR = 0 : siMinR = 0
        srMaxG = 0 : srMinG = 0 : siMaxG = 0 : siMinG = 0
        srMaxB = 0 : srMinB = 0 : siMaxB = 0 : siMinB = 0

        If (nx <> ny) Then
            MessageBox.Show("nx = ny としてください")
        End If
        For j = 0 To ny - 1
            For i = 0 To nx - 1
                'ビットマップから画素を取り出す
                Dim c As Color = Me.bmp1.GetPixel(i, j)

                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                srR(i, j) = c.R
                siR(i, j) = 0
                srG(i, j) = c.R
                siG(i, j) = 0
                srB(i, j) = c.R
                siB(i, j) = 0
            Next
        Next

        ' fft2d takes the size and a real/imaginary array pair; the code below reads the
        ' transformed values back from the same arrays.
        Call cf.fft2d(nx, srR, siR)
        Call cf.fft2d(nx, srG, siG)
        Call cf.fft2d(nx, srB, siB)

        ' Any decibel result below −10 is set to 0, as are exact zeros. Because values are
        ' squared, sign is lost: −255 and 255 both give 80.
        kijunVal = -10

        For j = 0 To ny - 1
            For i = 0 To nx - 1
                'ビットマップから画素を取り出す
                srrR = Me.srR(i, j) / GMAX
                srDR = srrR * srrR
                If srDR = 0 Then
                    srDRmagni = 0
                Else
                    ' Same as 20·log10(|v|/255) + 80. For example v = 25.5 gives (0.1)² = 0.01, so
                    ' −20 + 80 = 60.
                    srDRmagni = 10 * Math.Log10(srDR) + dRange
                End If
                If srDRmagni < kijunVal Then
                    srDRmagni = 0
                End If
                srR(i, j) = srDRmagni

                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                sriR = Me.siR(i, j) / GMAX
                siDR = sriR * sriR
                If siDR = 0 Then
                    siDRmagni = 0
                Else
                    siDRmagni = 10 * Math.Log10(siDR) + dRange
                End If
                If siDRmagni < kijunVal Then
                    siDRmagni = 0
                End If
                siR(i, j) = siDRmagni

                'ビットマップから画素を取り出す
                srrG = Me.srG(i, j) / GMAX
                srDG = srrG * srrG
                If srDG = 0 Then
                    srDGmagni = 0
                Else
                    srDGmagni = 10 * Math.Log10(srDG) + dRange
                End If
                If srDGmagni < kijunVal Then
                    srDGmagni = 0
                End If
                srG(i, j) = srDGmagni
                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                sriG = Me.siG(i, j) / GMAX
                siDG = sriG * sriG
                If siDG = 0 Then
                    siDGmagni = 0
                Else
                    siDGmagni = 10 * Math.Log10(siDG) + dRange
                End If
                If siDGmagni < kijunVal Then
                    siDGmagni = 0
                End If
                siG(i, j) = siDGmagni


                'ビットマップから画素を取り出す
                srrB = Me.srB(i, j) / GMAX
                srDB = srrB * srrB
                If srDB = 0 Then
                    srDBmagni = 0
                Else
                    srDBmagni = 10 * Math.Log10(srDB) + dRange
                End If
                If srDBmagni < kijunVal Then
                    srDBmagni = 0
                End If
                srB(i, j) = srDBmagni
                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                sriB = Me.siB(i, j) / GMAX
                siDB = sriB * sriB
                If siDB = 0 Then
                    siDBmagni = 0
                Else
                    siDBmagni = 10 * Math.Log10(siDB) + dRange
                End If
                If siDBmagni < kijunVal Then
                    siDBmagni = 0
                End If
                siB(i, j) = siDBmagni

                ' The min/max fields start at 0 for each image, so each range contains 0.
                If Me.srR(i, j) >= srMaxR Then
                    srMaxR = Me.srR(i, j)
                End If
                If Me.srR(i, j) <= srMinR Then
                    srMinR = Me.srR(i, j)
                End If
                If Me.siR(i, j) >= siMaxR Then
                    siMaxR = Me.siR(i, j)
                End If
                If Me.siR(i, j) <= siMinR Then
                    siMinR = Me.siR(i, j)
                End If
                If Me.srG(i, j) >= srMaxG Then
                    srMaxG = Me.srG(i, j)
                End If
                If Me.srG(i, j) <= srMinG Then
                    srMinG = Me.srG(i, j)
                End If
                If Me.siG(i, j) >= siMaxG Then
                    siMaxG = Me.siG(i, j)
                End If
                If Me.siG(i, j) <= siMinG Then
                    siMinG = Me.siG(i, j)
                End If
                If Me.srB(i, j) >= srMaxB Then
                    srMaxB = Me.srB(i, j)
                End If
                If Me.srB(i, j) <= srMinB Then
                    srMinB = Me.srB(i, j)
                End If
                If Me.siB(i, j) >= siMaxB Then
                    siMaxB = Me.siB(i, j)
                End If
                If Me.siB(i, j) <= siMinB Then
                    siMinB = Me.siB(i, j)
                End If
            Next
        Next

        ' Extremes are gathered before narabikae runs, so the scaling does not depend on element
        ' order. Drawing happens after it, so pb2 and pb3 show the narabikae layout, the same one
        ' the mask coordinates are compared against in the inverse steps.
        Call narabikae(srR)
        Call narabikae(srG)
        Call narabikae(srB)
        Call narabikae(siR)
        Call narabikae(siG)
        Call narabikae(siB)

        For j = 0 To ny - 1
            For i = 0 To nx - 1
                ' Linear stretch of the dB range onto 0..255. For example, with min 0 and max 90,
                ' a value of 45 gives Int(127.5) = 127. An all-zero spectrum stays 0.
                red = sset255(CInt(Int((Me.srR(i, j) - srMinR) / Math.Max(srMaxR - srMinR, 1) * GMAX)))
                green = sset255(CInt(Int((Me.srG(i, j) - srMinG) / Math.Max(srMaxG - srMinG, 1) * GMAX)))
                blue = sset255(CInt(Int((Me.srB(i, j) - srMinB) / Math.Max(srMaxB - srMinB, 1) * GMAX)))
                Me.bmp2.SetPixel(i, j, Color.FromArgb(red, green, blue))

                red = sset255(CInt(Int((Me.siR(i, j) - siMinR) / Math.Max(siMaxR - siMinR, 1) * GMAX)))
                green = sset255(CInt(Int((Me.siG(i, j) - siMinG) / Math.Max(siMaxG - siMinG, 1) * GMAX)))
                blue = sset255(CInt(Int((Me.siB(i, j) - siMinB) / Math.Max(siMaxB - siMinB, 1) * GMAX)))
                Me.bmp3.SetPixel(i, j, Color.FromArgb(red, green, blue))
            Next
        Next

        Me.pb2.Image = bmp2
        Me.pb3.Image = bmp3

    End Sub


    ''' <summary>
    ''' Filters the image by removing every frequency marked in the masks and writes the result to
    ''' pb4. PictureBox7 acts on the real parts and PictureBox8 on the imaginary parts. It needs
    ''' pb1, pb2, pb3 and both mask images to be set.
    ''' </summary>
    Private Sub gyakuHenkan1()
        Dim nx As Integer
        Dim ny As Integer

        Me.pb3.Visible = True
        Me.bmp2 = New Bitmap(Me.pb2.Image)
        Me.bmp3 = New Bitmap(Me.pb3.Image)

        nx = sizeImage
        ny = sizeImage

        If (nx <> ny) Then
            MessageBox.Show("nx = ny としてください")
        End If

        Me.bmp1 = New Bitmap(Me.pb1.Image)
        For j = 0 To ny - 1
            For i = 0 To nx - 1
                'ビットマップから画素を取り出す
                Dim c As Color = Me.bmp1.GetPixel(i, j)

                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                srR(i, j) = c.R
                siR(i, j) = 0
                srG(i, j) = c.G
                siG(i, j) = 0
                srB(i, j) = c.B
                siB(i, j) = 0
            Next
        Next

        Me.bmp7 = New Bitmap(Me.PictureBox7.Image)
        Me.bmp8 = New Bitmap(Me.PictureBox8.Image)

        ' The arrays get fresh spectrum values here, so any decibel values left by doHenkan have
        ' no effect on this step.
        Call cf.fft2d(nx, srR, siR)
        Call cf.fft2d(nx, srG, siG)
        Call cf.fft2d(nx, srB, siB)

        ' The masks are read in the same element order that doHenkan used to draw pb2 and pb3, so
        ' a mark covers the frequency shown under it. The second group of narabikae calls after
        ' the loop puts the arrays back into the order that ifft2d receives.
        Call narabikae(srR)
        Call narabikae(srG)
        Call narabikae(srB)
        Call narabikae(siR)
        Call narabikae(siG)
        Call narabikae(siB)

        For j = 0 To ny - 1
            For i = 0 To nx - 1
                ' Painted mask pixels have green 130 and erased ones have 0, so 110 separates
                ' them. A marked real-part pixel zeroes that coefficient in all three channels;
                ' the imaginary part has its own mask.
                If (Me.bmp7.GetPixel(i, j).G > 110) Then
                    srR(i, j) = 0
                    srG(i, j) = 0
                    srB(i, j) = 0
                End If
                If (Me.bmp8.GetPixel(i, j).G > 110) Then
                    siR(i, j) = 0
                    siG(i, j) = 0
                    siB(i, j) = 0
                End If
            Next
        Next

        Call narabikae(srR)
        Call narabikae(srG)
        Call narabikae(srB)
        Call narabikae(siR)
        Call narabikae(siG)
        Call narabikae(siB)

        ' The arrays now hold the filtered image in the spatial domain. Only the real parts are
        ' drawn, passed through Int and sset255, for each channel.
        Call cf.ifft2d(nx, srR, siR)
        Call cf.ifft2d(nx, srG, siG)
        Call cf.ifft2d(nx, srB, siB)

        Me.bmp4 = New Bitmap(Me.pb4.Width, Me.pb4.Height)
        For j = 0 To ny - 1
            For i = 0 To nx - 1

                Me.bmp4.SetPixel(i, j, Color.FromArgb(sset255(CInt(Int(Me.srR(i, j)))), sset255(CInt(Int(Me.srG(i, j)))), sset255(CInt(Int(Me.srB(i, j))))))

            Next
        Next

        Me.pb4.Image = bmp4
    End Sub


    ''' <summary>
    ''' Complement of gyakuHenkan1: keeps only the marked frequencies and zeroes the rest. It writes
    ''' the result to pb5 and a per-channel 255 − value image to pb6, then reports completion. With
    ''' empty masks every coefficient is zeroed.
    ''' </summary>
    Private Sub gyakuHenkan2()

        Dim nx As Integer
        Dim ny As Integer

        Me.pb3.Visible = True
        Me.bmp2 = New Bitmap(Me.pb2.Image)
        Me.bmp3 = New Bitmap(Me.pb3.Image)

        nx = sizeImage
        ny = sizeImage

        If (nx <> ny) Then
            MessageBox.Show("nx = ny としてください")
        End If

        Me.bmp1 = New Bitmap(Me.pb1.Image)
        For j = 0 To ny - 1
            For i = 0 To nx - 1
                'ビットマップから画素を取り出す
                Dim c As Color = Me.bmp1.GetPixel(i, j)

                'フーリエ変換するのは、実部のみ（グレースケールとして見たときの輝度）
                srR(i, j) = c.R
                siR(i, j) = 0
                srG(i, j) = c.G
                siG(i, j) = 0
                srB(i, j) = c.B
                siB(i, j) = 0
            Next
        Next

        Me.bmp7 = New Bitmap(Me.PictureBox7.Image)
        Me.bmp8 = New Bitmap(Me.PictureBox8.Image)


        Call cf.fft2d(nx, srR, siR)
        Call cf.fft2d(nx, srG, siG)
        Call cf.fft2d(nx, srB, siB)

        Call narabikae(srR)
        Call narabikae(srG)
        Call narabikae(srB)
        Call narabikae(siR)
        Call narabikae(siG)
        Call narabikae(siB)

        For j = 0 To ny - 1
            For i = 0 To nx - 1
                ' The test is the inverse of gyakuHenkan1's (<= 110 rather than > 110), so
                ' together the two outputs split the spectrum along the same mask.
                If (Me.bmp7.GetPixel(i, j).G <= 110) Then
                    srR(i, j) = 0
                    srG(i, j) = 0
                    srB(i, j) = 0
                End If
                If (Me.bmp8.GetPixel(i, j).G <= 110) Then
                    siR(i, j) = 0
                    siG(i, j) = 0
                    siB(i, j) = 0
                End If
            Next
        Next

        Call narabikae(srR)
        Call narabikae(srG)
        Call narabikae(srB)
        Call narabikae(siR)
        Call narabikae(siG)
        Call narabikae(siB)

        Call cf.ifft2d(nx, srR, siR)
        Call cf.ifft2d(nx, srG, siG)
        Call cf.ifft2d(nx, srB, siB)

        Me.bmp5 = New Bitmap(Me.pb5.Width, Me.pb5.Height)
        Me.bmp6 = New Bitmap(Me.pb6.Width, Me.pb6.Height)
        For j = 0 To ny - 1
            For i = 0 To nx - 1
                Me.bmp5.SetPixel(i, j, Color.FromArgb(sset255(CInt(Int(Me.srR(i, j)))), sset255(CInt(Int(Me.srG(i, j)))), sset255(CInt(Int(Me.srB(i, j))))))
                ' For example, a channel value that sset255 turns into 40 becomes 215 here.
                Me.bmp6.SetPixel(i, j, Color.FromArgb(255 - sset255(CInt(Int(Me.srR(i, j)))), 255 - sset255(CInt(Int(Me.srG(i, j)))), 255 - sset255(CInt(Int(Me.srB(i, j))))))
            Next
        Next

        Me.pb5.Image = bmp5
        Me.pb6.Image = bmp6

        MsgBox("変換終了")

    End Sub

    Dim clicked As Boolean

    ''' <summary>
    ''' Paints the mark at the cursor into both masks, whichever box received the event, so real and
    ''' imaginary masks stay in step. The left button paints the mark and any other button erases
    ''' it. point_number chooses how many mirrored copies are drawn. Each mask is copied into a new
    ''' bitmap before drawing, so two boxes that share one bitmap object separate after the first
    ''' edit.
    ''' </summary>
    Sub set_point(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim cursor_width As Integer = 1

        isLeft = True

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            isLeft = True
        Else
            isLeft = False
        End If

        '中心点の設定と範囲の描画
        With Me.PictureBox7
            Dim bmp As New Bitmap(.Image)

            If point_number = 4 Or point_number = 2 Or point_number = 1 Then
                ' A cursor_width of 1 gives CInt(0.5), which rounds to even 0, so the square is
                ' centred on the cursor. Its size comes from point_width inside doPointRect.
                doPointRect(e.X - CInt(cursor_width / 2), e.Y - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Then
                ' With point_number 4 the point is also drawn at its quarter-turn images about
                ' (128,128). For the cursor at (100,50), the squares are centred at (100,50),
                ' (206,100), (50,156) and (156,206); with 2, only (100,50) and its opposite
                ' (156,206).
                doPointRect(256 - e.Y - CInt(cursor_width / 2), e.X - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Then
                doPointRect(e.Y - CInt(cursor_width / 2), 256 - e.X - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Or point_number = 2 Then
                doPointRect(256 - e.X - CInt(cursor_width / 2), 256 - e.Y - CInt(cursor_width / 2), bmp)
            End If

            Me.PictureBox7.Image = bmp
        End With


        '中心点の設定と範囲の描画
        With Me.PictureBox8
            Dim bmp As New Bitmap(.Image)
            If point_number = 4 Or point_number = 2 Or point_number = 1 Then
                doPointRect(e.X - CInt(cursor_width / 2), e.Y - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Then
                doPointRect(256 - e.Y - CInt(cursor_width / 2), e.X - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Then
                doPointRect(e.Y - CInt(cursor_width / 2), 256 - e.X - CInt(cursor_width / 2), bmp)
            End If
            If point_number = 4 Or point_number = 2 Then
                doPointRect(256 - e.X - CInt(cursor_width / 2), 256 - e.Y - CInt(cursor_width / 2), bmp)
            End If
            Me.PictureBox8.Image = bmp
        End With
    End Sub

    ''' <summary>
    ''' Number of symmetric squares set_point draws per event; Label1_Click cycles it through 4, 2
    ''' and 1.
    ''' </summary>
    Public point_number As Integer = 4  '1,2,4
    Public isLeft As Boolean

    ''' <summary>
    ''' Half-width of each painted square, which gives a side of 2·point_width+1 pixels: 3 gives
    ''' 7×7. Label2_Click cycles it.
    ''' </summary>
    Public point_width As Integer = 3
    ''' <summary>
    ''' Fills the square around (x,y) and clips it to 0..255 on each axis. For example, x = 1 with
    ''' width 3 covers columns 0..4. A square centred off the bitmap draws nothing because its loop
    ''' range is empty.
    ''' </summary>
    Sub doPointRect(ByVal x As Integer, ByVal y As Integer, ByRef bm As Bitmap)
        For i = Math.Max(0, x - point_width) To Math.Min(255, x + point_width)
            For j = Math.Max(0, y - point_width) To Math.Min(255, y + point_width)

                If isLeft Then
                    ' Half-transparent green lets the spectrum show through the mark, and its
                    ' green value of 130 is what the inverse steps test against 110. The
                    ' right-button colour is fully transparent with green 0, which erases the
                    ' mark.
                    bm.SetPixel(i, j, Color.FromArgb(128, 0, 130, 0))
                Else
                    bm.SetPixel(i, j, Color.FromArgb(0, 0, 0, 0))
                End If
            Next
        Next

    End Sub

    Private Sub pictureBox7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseDown
        Me.clicked = True

        ' Drawing copies the current mask image, so it is skipped while the box has none.
        If Not IsNothing(PictureBox7.Image) Then
            Call set_point(e)
        End If
    End Sub

    Private Sub pictureBox7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseMove
        If Me.clicked And Not IsNothing(PictureBox7.Image) Then
            Call set_point(e)
        End If
    End Sub

    Private Sub pictureBox7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseUp
        Me.clicked = False
    End Sub

    Private Sub pictureBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseDown
        Me.clicked = True
        If Not IsNothing(PictureBox8.Image) Then
            Call set_point(e)
        End If
    End Sub


    Private Sub pictureBox8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseMove
        If Me.clicked And Not IsNothing(PictureBox8.Image) Then
            Call set_point(e)
        End If
    End Sub

    Private Sub pictureBox8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseUp
        Me.clicked = False
    End Sub

    ''' <summary>
    ''' Clearing replaces both masks with blank bitmaps and leaves the displayed spectra and results
    ''' unchanged until the inverse steps run again.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        If MsgBox("ﾏｽｸを削除します。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            PictureBox7.Image = New Bitmap(256, 256)
            PictureBox8.Image = New Bitmap(256, 256)
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Form2.Focus()
    End Sub


    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        Select Case Me.point_number
            Case 4
                Me.point_number = 2
                Me.Label1.Text = "point - 2"
            Case 2
                Me.point_number = 1
                Me.Label1.Text = "point - 1"
            Case 1
                Me.point_number = 4
                Me.Label1.Text = "point - 4"
        End Select
    End Sub

    ''' <summary>
    ''' Cycles 9, 7, 5, 3, 1 and back to 9, which gives square sides of 19, 15, 11, 7 and 3 pixels.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        Select Case Me.point_width
            Case 9
                Me.point_width = 7
                Me.Label2.Text = "width - 7"
            Case 7
                Me.point_width = 5
                Me.Label2.Text = "width - 5"
            Case 5
                Me.point_width = 3
                Me.Label2.Text = "width - 3"
            Case 3
                Me.point_width = 1
                Me.Label2.Text = "width - 1"
            Case 1
                Me.point_width = 9
                Me.Label2.Text = "width - 9"
        End Select
    End Sub

    Private Sub MenuItem3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Only PictureBox8 is saved. The default name carries the current time in the same pattern
        ' that the open dialog suggests.
        Me.SaveFileDialog1.FileName = "MASK_" & Format(Now, "yyyyMMdd_HHmmss") & ".png"
        If Me.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PictureBox8.Image.Save(Me.SaveFileDialog1.FileName, Imaging.ImageFormat.Png)
        End If
    End Sub

    Private Sub MenuItem5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Me.openFileDialog1.FileName = "MASK_yyyyMMdd_HHmmss.png"
        If Me.openFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' One loaded bitmap becomes both masks, so a single saved file restores the real and
            ' imaginary masks together.
            Dim bmp As New Bitmap(openFileDialog1.FileName)
            Me.PictureBox7.Image = bmp
            Me.PictureBox8.Image = bmp
        End If
    End Sub


    ''' <summary>
    ''' Builds a mask that marks every pixel of pb3 (the imaginary-part spectrum picture) whose mean
    ''' of R, G and B is above 70, and installs it as both masks.
    ''' </summary>
    Private Sub MenuItem6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        If MsgBox("ﾏｽｸを削除し、現在のFFT画像を元にﾏｽｸを作成します。よろしいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            PictureBox7.Image = New Bitmap(256, 256)
            PictureBox8.Image = New Bitmap(256, 256)
            Dim bm As New Bitmap(256, 256)

            ' The mask copies pb3's DPI, where it has one, so it lines up with the spectrum it
            ' overlays.
            If Me.pictureBox3.Image.HorizontalResolution > 0 And Me.pictureBox3.Image.VerticalResolution > 0 Then bm.SetResolution(Me.pictureBox3.Image.HorizontalResolution, Me.pictureBox3.Image.VerticalResolution)

            Dim bm3 As New Bitmap(Me.pictureBox3.Image)
            Dim c As Color
            For j = 0 To 255
                For i = 0 To 255
                    c = bm3.GetPixel(i, j)
                    ' The CInt conversions make the sum Integer; summing three Byte values could
                    ' overflow. For example (90,60,70) averages 73.3, so it is marked, while
                    ' (60,60,60) is not.
                    If (CInt(c.R) + CInt(c.G) + CInt(c.B)) / 3 > 70 Then
                        bm.SetPixel(i, j, System.Drawing.Color.FromArgb(128, 0, 130, 0))
                    Else
                        bm.SetPixel(i, j, System.Drawing.Color.FromArgb(0, 0, 0, 0))
                    End If
                Next
            Next
            PictureBox7.Image = bm
            PictureBox8.Image = bm

        End If

    End Sub

    ''' <summary>
    ''' Needs both the source image and the gyakuHenkan1 result. And evaluates both checks, and the
    ''' other form is shown before it receives the two images.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not IsNothing(Me.pb1.Image) And Not IsNothing(Me.pb4.Image) Then
            Form3.Show()
            Form3.setBMP(Me.pb1.Image, Me.pb4.Image)
            Form3.Focus()
        Else
            MsgBox("変換前画像（左上）と変換後画像（中上）が必要です")
        End If
    End Sub

End Class
