' Turns a rectangle of a 32-bit bitmap into a black-and-white pattern in place, working on its raw
' pixel bytes through a pointer into locked bitmap memory. A first pass replaces each pixel's
' blue, green and red bytes with the inverted mean of the three. A second pass walks the region
' row by row and sets each pixel to 0 or 255 by comparing it with 128. It then spreads an amount
' taken from that pixel's value over pixels not yet visited, to the right and in the row below,
' keeping running values only in the blue byte until each pixel's own turn. A final pass
' thresholds the region's last column and row, then the bitmap is unlocked and returned.
Partial Module FunctionCollection
    ''' <summary>
    ''' x and y give the region's top-left pixel, and w and h its width and height, all in bitmap
    ''' pixels. The region is expected to lie inside the bitmap, because every offset below is
    ''' computed from these four values and the stride alone.
    ''' </summary>
    Function Gray(ByVal SourcePicture As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal h As Integer, ByVal w As Integer)
        ' Every write below lands in SourcePicture itself, the caller's bitmap.
        Dim PicData As System.Drawing.Imaging.BitmapData
        ' When the region ends exactly at the right or bottom edge of the bitmap, it is narrowed
        ' or shortened by one, so that edge column or row is left unchanged by every pass. For
        ' example, with Width 100, x = 0 and w = 100, w becomes 99: columns 0 to 98 are processed
        ' and column 99 keeps its original bytes.
        If x + w = SourcePicture.Width Then w = w - 1
        If y + h = SourcePicture.Height Then h = h - 1
        Dim myw As Integer = w
        Dim myh As Integer = h

        Dim Rect As New System.Drawing.Rectangle(x, y, myw, myh)

        ' The pixel offsets below are i * 4 with blue at +0, green at +1 and red at +2, so the
        ' bitmap must use 4 bytes per pixel. The alpha byte at +3 is never touched.
        ' The whole bitmap is locked and PicPtr moved to (x, y): Mono's LockBits of a part puts
        ' Scan0 at (0, 0).
        PicData = SourcePicture.LockBits(New Rectangle(Point.Empty, SourcePicture.Size), Imaging.ImageLockMode.ReadWrite, SourcePicture.PixelFormat)

        ' PicPtr is the top-left pixel of the region, so i and j are offsets inside the region
        ' rather than bitmap coordinates. For example, with Stride 400, pixel (3, 2) starts at byte
        ' 2 * 400 + 3 * 4 = 812 past it.
        Dim PicPtr As IntPtr = PicData.Scan0 + y * PicData.Stride + x * 4

        Dim Bytes As Integer = PicData.Stride * myh

        ' Columns are the outer loop and rows the inner one. This pass covers the whole region. The
        ' second pass stops at w - 2 and h - 2 to keep its neighbour reads (i + 1 and j + 1) inside
        ' the locked rectangle. With w or h below 2, the second pass does not run.
        For i As Integer = 0 To w - 1
            For j As Integer = 0 To h - 1
                ' Marshal.Copy moves data between managed arrays and unmanaged memory, so a
                ' one-byte array carries each colour byte in and out. The three reads below take
                ' blue at +0, green at +1 and red at +2 of pixel (i, j).
                Dim BytesCopy2(0) As Byte
                BytesCopy2(0) = 0
                Dim buffer2 As Byte()
                buffer2 = BytesCopy2
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), buffer2, 0, 1)
                ' grey adds up the three inverted bytes, so it runs from 0 to 765, which is why it
                ' is wider than a Byte.
                Dim grey As Long
                grey = 255 - buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr) + 1, buffer2, 0, 1)
                grey = grey + 255 - buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr) + 2, buffer2, 0, 1)
                grey = grey + 255 - buffer2(0)
                ' Zero stays zero. Otherwise / is floating-point division, and assigning the
                ' result to the Long rounds it to a whole number, giving the inverted mean. For
                ' example, blue 10, green 20 and red 30 give 245 + 235 + 225 = 705, and 705 / 3 =
                ' 235; a white pixel gives 0 and a black one 255.
                If grey = 0 Then
                    grey = 0
                Else
                    grey = grey / 3
                End If
                ' The mean is at most 765 / 3 = 255, so it fits the Byte. The same value is
                ' written to blue, green and red, which leaves the pixel grey with its lightness
                ' inverted.
                buffer2(0) = grey
                Runtime.InteropServices.Marshal.Copy(buffer2, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                Runtime.InteropServices.Marshal.Copy(buffer2, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr) + 1, 1)
                Runtime.InteropServices.Marshal.Copy(buffer2, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr) + 2, 1)
            Next
        Next

        ' In the pass below, a pixel whose running blue value is above 128 becomes 0 and any other
        ' becomes 255. Combined with the inversion above, originally light pixels tend to end up
        ' white and dark ones black.
        Dim ThresholdValue As Integer = 128

        For j As Integer = 0 To h - 2
            ' Rows are the outer loop here, so the right neighbour (i + 1, j) and the pixels in
            ' row j + 1 are all still ahead of the current pixel when they receive a share. Column
            ' w - 1 is never the current pixel, but it still receives shares as the right
            ' neighbour of column w - 2.
            For i As Integer = 0 To w - 2
                ' buffer2 is reused for all six reads below, so each value is moved into its own
                ' variable before the next read overwrites it.
                Dim BytesCopy2(0) As Byte
                BytesCopy2(0) = 0
                Dim buffer2 As Byte()
                buffer2 = BytesCopy2
                ' avg1 is the current pixel's running blue value, including any shares already
                ' pushed into it. avg2 is the same value for the pixel to its right.
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), buffer2, 0, 1)
                Dim avg1 As Byte, avg2 As Byte
                avg1 = buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), buffer2, 0, 1)
                avg2 = buffer2(0)

                Dim avg1_4, avg1_8, avg1_16, avg1_16b As Byte
                ' The next row is read from three columns left of the current pixel to directly
                ' below it. avg1_16b (column i - 3) and avg1_16 (column i - 2) later take a
                ' sixteenth, avg1_8 (column i - 1) an eighth, and avg1_4 (column i) a quarter. The
                ' branch on i decides which of them are actually written.
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), buffer2, 0, 1)
                avg1_16b = buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), buffer2, 0, 1)
                avg1_16 = buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), buffer2, 0, 1)
                avg1_8 = buffer2(0)
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), buffer2, 0, 1)
                avg1_4 = buffer2(0)
                ' Color255 and Color0 are one-byte sources for writing the clamped limits. buffer5
                ' carries computed values that fall inside 0 to 255.
                Dim BytesCopy3(0) As Byte
                BytesCopy3(0) = 255
                Dim Color255() As Byte
                Color255 = BytesCopy3
                Dim BytesCopy4(0) As Byte
                BytesCopy4(0) = 0
                Dim Color0() As Byte
                Color0 = BytesCopy4
                Dim BytesCopy6(0) As Byte
                BytesCopy6(0) = 0
                Dim buffer5() As Byte
                buffer5 = BytesCopy6
                ' From column 3 on, all four pixels in the next row lie inside the region. The
                ' right neighbour gets one half, the pixels three and two columns left get one
                ' sixteenth each, one column left gets an eighth, and directly below gets a
                ' quarter: 8 + 1 + 1 + 2 + 4 = 16 sixteenths.
                If (i > 2) Then

                    ' Above the threshold, the pixel is set to 0 and 255 - avg1 is subtracted from
                    ' its neighbours in these shares. At or below it, the pixel is set to 255 and
                    ' avg1 itself is added in the same shares.
                    If avg1 > ThresholdValue Then
                        ' 255 - avg1 is computed as an Integer and / yields a Double, so each test
                        ' compares the exact result without Byte overflow. A result past 255 is
                        ' written as 255, and one below 0 as 0.
                        If avg2 - (255 - avg1) / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 - (255 - avg1) / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            ' Converting the Double to Byte rounds to the nearest whole number,
                            ' with ties going to the even one. For example, avg1 = 200 and avg2 =
                            ' 100 give 100 - 55 / 2 = 72.5, which is stored as 72.
                            buffer5(0) = avg2 - (255 - avg1) / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If
                        ' Each pixel in the next row uses the same clamp with its own divisor.
                        ' With avg1 = 200, the amounts subtracted are 55 / 16 = 3.4375 at columns
                        ' i - 3 and i - 2, 55 / 8 = 6.875 at column i - 1, and 55 / 4 = 13.75
                        ' directly below.
                        If avg1_16b - (255 - avg1) / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        ElseIf avg1_16b - (255 - avg1) / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16b - (255 - avg1) / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        End If
                        If avg1_16 - (255 - avg1) / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        ElseIf avg1_16 - (255 - avg1) / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16 - (255 - avg1) / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        End If
                        If avg1_8 - (255 - avg1) / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 - (255 - avg1) / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 - (255 - avg1) / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If
                        If avg1_4 - (255 - avg1) / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 - (255 - avg1) / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 - (255 - avg1) / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        ' Only the blue byte of the current pixel is set here. Green and red are
                        ' copied from it after the branches.
                        Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    Else
                        ' In this branch avg1 is added rather than subtracted. For example, avg1 =
                        ' 100 and avg2 = 100 give 100 + 50 = 150, while avg2 = 220 would give 270,
                        ' which is written as 255.
                        If avg2 + avg1 / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 + avg1 / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 + avg1 / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If
                        If avg1_16b + avg1 / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        ElseIf avg1_16b + avg1 / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16b + avg1 / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 3) * 4, IntPtr), 1)
                        End If
                        If avg1_16 + avg1 / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        ElseIf avg1_16 + avg1 / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16 + avg1 / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        End If
                        If avg1_8 + avg1 / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 + avg1 / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 + avg1 / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If
                        If avg1_4 + avg1 / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 + avg1 / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 + avg1 / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        ' Blue becomes 255 here; as in the other branch, green and red follow
                        ' after the branches.
                        Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    End If
                ElseIf i = 0 Then
                    ' At column 0 there is no pixel to the left in the next row. Only the right
                    ' neighbour (one half) and the pixel directly below (one quarter) receive
                    ' shares, so the remaining quarter is not passed on.
                    If avg1 > ThresholdValue Then
                        If avg2 - (255 - avg1) / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 - (255 - avg1) / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 - (255 - avg1) / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If
                        If avg1_4 - (255 - avg1) / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 - (255 - avg1) / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 - (255 - avg1) / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    Else
                        If avg2 + avg1 / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 + avg1 / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 + avg1 / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If

                        If avg1_4 + avg1 / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 + avg1 / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 + avg1 / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    End If
                ElseIf i = 1 Then
                    ' At column 1 only one column lies to the left. The right neighbour, the pixel
                    ' below-left (one eighth) and the pixel directly below (one quarter) receive
                    ' shares, and both sixteenths are not passed on.
                    If avg1 > ThresholdValue Then
                        If avg2 - (255 - avg1) / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 - (255 - avg1) / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 - (255 - avg1) / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If
                        If avg1_8 - (255 - avg1) / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 - (255 - avg1) / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 - (255 - avg1) / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If
                        If avg1_4 - (255 - avg1) / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 - (255 - avg1) / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 - (255 - avg1) / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    Else
                        If avg2 + avg1 / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 + avg1 / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 + avg1 / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If
                        If avg1_8 + avg1 / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 + avg1 / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 + avg1 / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If
                        If avg1_4 + avg1 / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 + avg1 / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 + avg1 / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    End If
                ElseIf i = 2 Then
                    ' At column 2, the pixel three columns left would fall outside the region, so
                    ' only its sixteenth is not passed on; every other share is written as in the
                    ' general case.
                    If avg1 > ThresholdValue Then
                        If avg2 - (255 - avg1) / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 - (255 - avg1) / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 - (255 - avg1) / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If

                        If avg1_16 - (255 - avg1) / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        ElseIf avg1_16 - (255 - avg1) / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16 - (255 - avg1) / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        End If

                        If avg1_8 - (255 - avg1) / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 - (255 - avg1) / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 - (255 - avg1) / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If

                        If avg1_4 - (255 - avg1) / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 - (255 - avg1) / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 - (255 - avg1) / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    Else
                        If avg2 + avg1 / 2 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        ElseIf avg2 + avg1 / 2 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg2 + avg1 / 2
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + (i + 1) * 4, IntPtr), 1)
                        End If

                        If avg1_16 + avg1 / 16 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        ElseIf avg1_16 + avg1 / 16 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_16 + avg1 / 16
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 2) * 4, IntPtr), 1)
                        End If

                        If avg1_8 + avg1 / 8 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        ElseIf avg1_8 + avg1 / 8 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_8 + avg1 / 8
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + (i - 1) * 4, IntPtr), 1)
                        End If

                        If avg1_4 + avg1 / 4 > 255 Then
                            Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        ElseIf avg1_4 + avg1 / 4 < 0 Then
                            Runtime.InteropServices.Marshal.Copy(Color0, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        Else
                            buffer5(0) = avg1_4 + avg1 / 4
                            Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * (j + 1) + i * 4, IntPtr), 1)
                        End If
                        Runtime.InteropServices.Marshal.Copy(Color255, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    End If
                End If

                ' The current pixel's blue byte now holds 0 or 255. Reading it back and writing it
                ' to blue, green and red makes the finished pixel pure black or white. Pixels that
                ' only received shares have been changed in blue alone, and they are finished in
                ' the same way on their own turn or in the edge pass.
                Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), buffer2, 0, 1)
                Dim avg3 As Byte
                avg3 = buffer2(0)

                buffer5(0) = avg3
                Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                buffer5(0) = avg3
                Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + i * 4 + 1, IntPtr), 1)
                buffer5(0) = avg3
                Runtime.InteropServices.Marshal.Copy(buffer5, 0, CType(PicPtr + PicData.Stride * j + i * 4 + 2, IntPtr), 1)
            Next
        Next

        ' The last column and row of the region have no right or lower neighbour, so they are set
        ' to black or white here without passing on any error.
        For j As Integer = 0 To h - 1
            For i As Integer = 0 To w - 1
                ' Blue bytes here may already carry shares from the second pass, and those shares
                ' take part in the threshold test. Pixels outside the last column and row keep the
                ' values the second pass gave them.
                If i = w - 1 OrElse j = h - 1 Then
                    Dim edge(0) As Byte
                    Runtime.InteropServices.Marshal.Copy(CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), edge, 0, 1)
                    ' This uses the same polarity as the second pass: 129 becomes 0 (black), while
                    ' 128 becomes 255 (white).
                    If edge(0) > ThresholdValue Then edge(0) = 0 Else edge(0) = 255
                    Runtime.InteropServices.Marshal.Copy(edge, 0, CType(PicPtr + PicData.Stride * j + i * 4, IntPtr), 1)
                    Runtime.InteropServices.Marshal.Copy(edge, 0, CType(PicPtr + PicData.Stride * j + i * 4 + 1, IntPtr), 1)
                    Runtime.InteropServices.Marshal.Copy(edge, 0, CType(PicPtr + PicData.Stride * j + i * 4 + 2, IntPtr), 1)
                End If
            Next
        Next

        ' All pointer access must happen before this call; PicPtr no longer refers to the pixels
        ' afterwards. With ReadWrite mode, the changes made through it remain in SourcePicture.
        SourcePicture.UnlockBits(PicData)
        ' No return type is declared, so the function returns Object. Callers compiled with Option
        ' Strict must cast the result back to Bitmap.
        Return SourcePicture
    End Function


End Module
