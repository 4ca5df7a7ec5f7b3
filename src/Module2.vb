''' <summary>
''' Filters a 256 by 256 image in the frequency domain, one color channel at a time. For each
''' channel, the real and imaginary arrays go through cf.fft2d, are quadrant-swapped by narabikae,
''' masked by the two mask bitmaps, swapped back and passed to cf.ifft2d. The code then reads the
''' results from the same arrays and writes them to a new bitmap.
''' </summary>
Module Module2
    Dim cf As New Cfft

    Public Function getHenkanBmp(ByVal bmp1 As Bitmap, ByVal bmp7 As Bitmap, ByVal bmp8 As Bitmap) As Bitmap
        ' The bounds are inclusive, so each array is 257 by 257, and the loops use only indices 0
        ' to 255. Every input bitmap must be at least 256 by 256, or GetPixel throws.
        Dim srR(256, 256), siR(256, 256) As Double
        Dim srG(256, 256), siG(256, 256) As Double
        Dim srB(256, 256), siB(256, 256) As Double
        Dim c As Color
        Dim x, y As Integer
        Dim w As Integer = 256
        Dim h As Integer = 256
        For y = 0 To h - 1
            For x = 0 To w - 1
                c = bmp1.GetPixel(x, y)
                srR(x, y) = c.R
                siR(x, y) = 0
                srG(x, y) = c.G
                siG(x, y) = 0
                srB(x, y) = c.B
                siB(x, y) = 0
            Next
        Next

        cf.fft2d(w, srR, siR)
        cf.fft2d(w, srG, siG)
        cf.fft2d(w, srB, siB)


        narabikae(srR)
        narabikae(srG)
        narabikae(srB)
        narabikae(siR)
        narabikae(siG)
        narabikae(siB)


        For y = 0 To h - 1
            For x = 0 To w - 1
                ' A green value above 110 in bmp7 zeroes the real parts at that point, and in bmp8
                ' it zeroes the imaginary parts.
                If (bmp7.GetPixel(x, y).G > 110) Then
                    srR(x, y) = 0
                    srG(x, y) = 0
                    srB(x, y) = 0
                End If
                If (bmp8.GetPixel(x, y).G > 110) Then
                    siR(x, y) = 0
                    siG(x, y) = 0
                    siB(x, y) = 0
                End If
            Next
        Next

        narabikae(srR)
        narabikae(srG)
        narabikae(srB)
        narabikae(siR)
        narabikae(siG)
        narabikae(siB)

        cf.ifft2d(w, srR, siR)
        cf.ifft2d(w, srG, siG)
        cf.ifft2d(w, srB, siB)

        Dim bmp2 As New Bitmap(w, h)
        If bmp1.HorizontalResolution > 0 And bmp1.VerticalResolution > 0 Then bmp2.SetResolution(bmp1.HorizontalResolution, bmp1.VerticalResolution)

        For y = 0 To h - 1
            For x = 0 To w - 1
                ' Int rounds down before sset255 clamps, so 300.7 gives 255 and -0.5 gives 0.
                bmp2.SetPixel(x, y, Color.FromArgb( _
                                   sset255(Int(srR(x, y))), _
                                   sset255(Int(srG(x, y))), _
                                   sset255(Int(srB(x, y)))))
            Next
        Next

        getHenkanBmp = bmp2
    End Function

End Module
