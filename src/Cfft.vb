''' <summary>
''' Computes in-place two-dimensional discrete Fourier transforms of square complex grids held as
''' separate real and imaginary arrays. fft2d and ifft2d each fill a sine/cosine table with
''' makeTable, then copy every column and then every row into scratch buffers, run fft1d on them and
''' write the results back into the caller's arrays. fft1d uses a bit-reversal reordering followed
''' by radix-2 butterfly stages, so n is expected to be a power of two no larger than MS. The
''' forward path (flag 1) divides each 1-D result by n; the inverse path (flag -1) does not.
''' </summary>
Public Class Cfft

    Public Const MS = 256

    Public Sub fft1d(ByVal flag As Integer, ByVal n As Integer, ByVal fr() As Double, ByVal fi() As Double, ByVal tblSin() As Double, ByVal tblCos() As Double)

        Dim m, m0 As Integer, costh, sinth As Double
        Dim pp As Integer, j As Integer, k As Integer, l As Integer, ishift As Integer, i As Integer
        Dim bufr As Double, bufi As Double

        ' Bit-reversal reorder: j tracks the bit-reversed index of i, and swapping only when i < j
        ' moves each pair exactly once. For n=8, i=1 pairs with j=4.
        j = 0
        For i = 0 To n - 2
            If (i < j) Then
                bufr = fr(i)
                fr(i) = fr(j)
                fr(j) = bufr
                bufi = fi(i)
                fi(i) = fi(j)
                fi(j) = bufi
            End If
            ' Bit-reversed increment: clears the top set bits of j, then sets the next one.
            ' Integer assignment of "/" is exact for powers of two.
            k = n / 2
            Do While (j >= k)
                j = j - k
                k = k / 2
            Loop
            j = j + k
        Next

        ' Counts halvings of n to get the number of stages, e.g. n=8 gives m=3.
        m = 0
        k = n

        Do While (k <> 1)
            m = m + 1
            k = k / 2
        Loop

        ' FFT
        For l = 1 To m
            ' Each stage merges sub-transforms of length m0/2 into length m0, pairing index i with
            ' i+ishift.
            m0 = CInt(Math.Pow(2, l))
            ishift = m0 / 2
            pp = 0
            For j = 0 To ishift - 1
                costh = tblCos(pp)
                sinth = tblSin(pp)
                ' Steps the table index by n/m0, so butterfly j uses the angle for j/m0 of a full
                ' turn.
                pp = CInt(pp + n / m0)
                For i = j To n - 1 Step m0
                    k = i + ishift
                    ' Multiplies the partner element by the twiddle factor, then combines it as a
                    ' sum and a difference, overwriting both slots in place.
                    bufr = fr(k) * costh - fi(k) * sinth
                    bufi = fr(k) * sinth + fi(k) * costh
                    fr(k) = fr(i) - bufr
                    fi(k) = fi(i) - bufi
                    fr(i) = fr(i) + bufr
                    fi(i) = fi(i) + bufi
                Next
            Next
        Next
        ' Only flag 1 is scaled by 1/n.
        If (flag = 1) Then
            For i = 0 To n - 1
                fr(i) = fr(i) / n
                fi(i) = fi(i) / n
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills entries 0..n-1 with sin and cos of -2*pi*flag*i/n, so flag sets the rotation
    ''' direction.
    ''' </summary>
    Private Sub makeTable(ByVal flag As Integer, ByVal n As Integer, ByVal tblSin() As Double, ByVal tblCos() As Double)

        Dim theta0 As Double
        Dim i As Integer, theta As Double

        theta0 = -2.0 * Math.PI * flag / n
        For i = 0 To n - 1
            theta = i * theta0
            tblSin(i) = Math.Sin(theta)
            tblCos(i) = Math.Cos(theta)
        Next

    End Sub

    ''' <summary>
    ''' The first pass transforms each column (fixed j), the second each row (fixed i), both using
    ''' the same forward table.
    ''' </summary>
    Public Sub fft2d(ByVal n As Integer, ByVal sr(,) As Double, ByVal si(,) As Double)

        ' Dim x(MS) gives MS+1 elements, so n must not exceed MS+1.
        Dim tblSin(MS) As Double
        Dim tblCos(MS) As Double
        Dim fr(MS) As Double
        Dim fi(MS) As Double
        Dim i As Integer, j As Integer
        makeTable(1, n, tblSin, tblCos)

        For j = 0 To n - 1
            For i = 0 To n - 1
                fr(i) = sr(i, j)
                fi(i) = si(i, j)
            Next
            fft1d(1, n, fr, fi, tblSin, tblCos)
            For i = 0 To n - 1
                sr(i, j) = fr(i)
                si(i, j) = fi(i)
            Next
        Next

        For i = 0 To n - 1
            For j = 0 To n - 1
                fr(j) = sr(i, j)
                fi(j) = si(i, j)
            Next
            fft1d(1, n, fr, fi, tblSin, tblCos)
            For j = 0 To n - 1
                sr(i, j) = fr(j)
                si(i, j) = fi(j)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Mirrors fft2d but uses the inverse table and applies no 1/n scaling.
    ''' </summary>
    Public Sub ifft2d(ByVal n As Integer, ByVal sr(,) As Double, ByVal si(,) As Double)

        Dim tblSin(MS) As Double
        Dim tblCos(MS) As Double
        Dim fr(MS) As Double
        Dim fi(MS) As Double
        Dim i As Integer, j As Integer

        makeTable(-1, n, tblSin, tblCos)

        For j = 0 To n - 1
            For i = 0 To n - 1
                fr(i) = sr(i, j)
                fi(i) = si(i, j)
            Next
            fft1d(-1, n, fr, fi, tblSin, tblCos)
            For i = 0 To n - 1
                sr(i, j) = fr(i)
                si(i, j) = fi(i)
            Next
        Next

        For i = 0 To n - 1
            For j = 0 To n - 1
                fr(j) = sr(i, j)
                fi(j) = si(i, j)
            Next
            fft1d(-1, n, fr, fi, tblSin, tblCos)
            For j = 0 To n - 1
                sr(i, j) = fr(j)
                si(i, j) = fi(j)
            Next
        Next

    End Sub

End Class
