''' <summary>
''' Pixel helpers that clamp to 0–255, cut a value to a number of decimal places toward or away from
''' zero, and swap the quadrants of a 256 by 256 array.
''' </summary>
Module Module1

    ''' <summary>
    ''' Out-of-range values are clamped, so 300 gives 255 and -4 gives 0.
    ''' </summary>
    Public Function sset255(ByVal p As Integer) As Integer
        sset255 = p
        If (sset255 > 255) Then
            sset255 = 255
        End If
        If (sset255 < 0) Then
            sset255 = 0
        End If
    End Function

    ''' <summary>
    ''' With 2 digits, 1.239 gives 1.23 and -1.239 gives -1.23, since negative values use Ceiling.
    ''' </summary>
    Public Function ToRoundDown(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        Dim dCoef As Double = System.Math.Pow(10, iDigits)

        If dValue > 0 Then
            Return System.Math.Floor(dValue * dCoef) / dCoef
        Else
            Return System.Math.Ceiling(dValue * dCoef) / dCoef
        End If
    End Function

    ''' <summary>
    ''' With 2 digits, 1.231 gives 1.24 and -1.231 gives -1.24.
    ''' </summary>
    Public Function ToRoundUp(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        Dim dCoef As Double = System.Math.Pow(10, iDigits)

        If dValue > 0 Then
            Return System.Math.Ceiling(dValue * dCoef) / dCoef
        Else
            Return System.Math.Floor(dValue * dCoef) / dCoef
        End If
    End Function

    Public Sub narabikae(ByRef sr(,) As Double)

        Dim x, y, w, h As Integer
        Dim tmp As Double
        w = 256
        h = 256
        tmp = 0

        ' This swaps diagonal quadrants, for example (0,0) with (128,128) and (200,5) with
        ' (72,133), so calling it twice restores the array.
        For y = 0 To h / 2 - 1
            For x = 0 To w / 2 - 1
                tmp = sr(x, y)
                sr(x, y) = sr(x + w / 2, y + h / 2)
                sr(x + w / 2, y + h / 2) = tmp
            Next
            For x = w / 2 To w - 1
                tmp = sr(x, y)
                sr(x, y) = sr(x - w / 2, y + h / 2)
                sr(x - w / 2, y + h / 2) = tmp
            Next
        Next

    End Sub
End Module
