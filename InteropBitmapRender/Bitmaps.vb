' Provides GDI+ bitmap helpers for pixel filtering, colour replacement, format conversion,
' resizing, cropping and overlay drawing. The per-pixel routines share one pattern: lock the
' bitmap as 32bpp ARGB, copy Stride × Height bytes into a managed array with Marshal.Copy, edit
' the bytes (stored as blue, green, red, alpha), copy the array back and unlock. The Matrix
' structure carries a 3×3 kernel with its divisor and offset into BlurBitmapSrc32, and one of its
' setters must run first so that Factor is not zero. SyncLockBitmaps is shared by BlurBitmapSrc32
' and CombineBitmapPixels only. Some functions edit and return the bitmap they were given, while
' the conversion, combine, resize, crop and zoom helpers return a new bitmap the caller owns.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Module Bitmaps

    ''' <summary>
    ''' Module-wide lock object. BlurBitmapSrc32 and CombineBitmapPixels hold it around their pixel
    ''' loops, copy-back and unlock, so those sections never overlap between threads.
    ''' </summary>
    Private SyncLockBitmaps As New Object

#Region "Bitmap Functions"
    ''' <summary>
    ''' Weights of a 3×3 convolution kernel as used by BlurBitmapSrc32. Each output channel is the
    ''' weighted sum of the nine neighbouring values, divided by Factor and then increased by
    ''' Offset. Offset is zero unless set, so a kernel whose Factor equals its weight sum leaves a
    ''' flat area at its original value.
    ''' </summary>
    Public Structure Matrix
        Dim TopLeft As Integer
        Dim TopMid As Integer
        Dim TopRight As Integer
        Dim MidLeft As Integer
        ''' <summary>
        ''' Centre weight, applied to the pixel whose output value is written.
        ''' </summary>
        Dim Pixel As Integer  ' The one we'll be editing
        Dim MidRight As Integer
        Dim BottomLeft As Integer
        Dim BottomMid As Integer
        Dim BottomRight As Integer

        ''' <summary>
        ''' Divisor for the weighted sum, and every setter leaves it equal to the weight sum. If it
        ''' is left at zero, the division gives a non-finite value, and storing that in the Integer
        ''' result throws an OverflowException.
        ''' </summary>
        Dim Factor As Integer
        ''' <summary>
        ''' Added after the division and before the result is clamped to 0..255.
        ''' </summary>
        Dim Offset As Integer

        Dim AlphaCeiling As Integer

        ''' <summary>
        ''' Sum of the nine weights, used by the setters as the divisor. For SetHigh it is 4×1 + 4×4
        ''' + 8 = 28.
        ''' </summary>
        Public Function GetAll() As Integer
            Return TopLeft + TopMid + TopRight + MidLeft + Pixel + MidRight + BottomLeft + BottomMid + BottomRight
        End Function
        ''' <summary>
        ''' Uses a 1-2-1 pattern with a centre weight chosen by the caller, so Factor becomes 12 +
        ''' MidPixel. For example, MidPixel 4 gives 16.
        ''' </summary>
        Public Sub SetAll(MidPixel As Integer)
            BottomLeft = 1
            BottomMid = 2
            BottomRight = 1
            MidLeft = 2
            Pixel = MidPixel
            MidRight = 2
            TopLeft = 1
            TopMid = 2
            TopRight = 1
            Factor = GetAll()
        End Sub
        ''' <summary>
        ''' Box kernel: all weights are 1 and Factor is 9, so the output is the plain mean of the
        ''' 3×3 neighbourhood.
        ''' </summary>
        Public Sub SetAllEqual()
            BottomLeft = 1
            BottomMid = 1
            BottomRight = 1
            MidLeft = 1
            Pixel = 1
            MidRight = 1
            TopLeft = 1
            TopMid = 1
            TopRight = 1
            Factor = GetAll()
        End Sub
        ''' <summary>
        ''' Cross-shaped kernel that ignores the corners. A centre of 2 and edges of 1 give Factor
        ''' 6, so the centre contributes a third of the result.
        ''' </summary>
        Public Sub SetLow()
            BottomLeft = 0
            BottomMid = 1
            BottomRight = 0
            MidLeft = 1
            Pixel = 2
            MidRight = 1
            TopLeft = 0
            TopMid = 1
            TopRight = 0
            Factor = GetAll()
        End Sub
        ''' <summary>
        ''' The corners are 1, the edges 4 and the centre 8, with Factor 28, so the centre pixel
        ''' supplies 8/28 of the result.
        ''' </summary>
        Public Sub SetHigh()
            BottomLeft = 1
            BottomMid = 4
            BottomRight = 1
            MidLeft = 4
            Pixel = 8
            MidRight = 4
            TopLeft = 1
            TopMid = 4
            TopRight = 1
            Factor = GetAll()
        End Sub
        ''' <summary>
        ''' Cross kernel with equal weights: the pixel and its four edge neighbours are averaged
        ''' over Factor 5.
        ''' </summary>
        Public Sub SetLowFlat()
            BottomLeft = 0
            BottomMid = 1
            BottomRight = 0
            MidLeft = 1
            Pixel = 1
            MidRight = 1
            TopLeft = 0
            TopMid = 1
            TopRight = 0
            Factor = GetAll()
        End Sub
        ''' <summary>
        ''' The centre is 11 and each edge neighbour is −2, with Factor 3 matching the weight sum. A
        ''' flat area keeps its value, while a centre that is brighter than its neighbours by d
        ''' becomes brighter by 11d/3.
        ''' </summary>
        Public Sub Sharpen()
            BottomLeft = 0
            BottomMid = -2
            BottomRight = 0
            MidLeft = -2
            Pixel = 11
            MidRight = -2
            TopLeft = 0
            TopMid = -2
            TopRight = 0
            Factor = 3
        End Sub
    End Structure
    ''' <summary>
    ''' Recolours in place each pixel whose alpha exactly equals alphaIn. Its RGB becomes
    ''' borderColor, and its alpha becomes 255 minus 64 times its HSL saturation, so a grey pixel
    ''' ends fully opaque and a saturation of 0.5 gives 223. Pixels with any other alpha are
    ''' untouched. The same bitmap instance is returned.
    ''' </summary>
    Public Function SetAlphaLevels3(b As Bitmap, borderColor As Color, alphaIn As Integer) As Bitmap
        Dim bOut As Bitmap = b

        Dim bData As BitmapData
        Dim bByteSize As Integer

        ' Lock Bitmap bits and get values
        bData = bOut.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim n As Integer = bData.Stride
        ' Stride × Height covers every row. At 32 bits per pixel each row is already 4-byte
        ' aligned, so the array holds whole pixels only.
        bByteSize = (b.Height * bData.Stride)
        Dim bScan0 As IntPtr = bData.Scan0
        ' Copy from array and save original source bytes
        Dim pixels(0 To bByteSize - 1) As Byte
        Marshal.Copy(bScan0, pixels, 0, bByteSize)

        ' Offsets within each 4-byte pixel, because 32bpp ARGB is stored in memory as blue, green,
        ' red, alpha.
        Dim rIndex As Integer = 2
        Dim gIndex As Integer = 1
        Dim bIndex As Integer = 0

        Dim j As Integer
        Dim c As Color

        Dim newA As Integer

        ' Steps one pixel (4 bytes) at a time, and byte j + 3 is its alpha.
        For j = 0 To bByteSize - 4 Step 4
            If pixels(j + 3) = alphaIn Then

                c = Color.FromArgb(pixels(j + 3), pixels(j + rIndex), pixels(j + gIndex), pixels(j + bIndex))

                ' GetSaturation returns 0 to 1, so newA lies between 191 and 255. The
                ' single-precision result is rounded when it is stored in the Integer.
                newA = 255 - c.GetSaturation() * 64
                If newA > 255 Then newA = 255
                If newA < 0 Then newA = 0
                pixels(j + 3) = CType(newA, Byte)
                pixels(j) = borderColor.B
                pixels(j + 1) = borderColor.G
                pixels(j + 2) = borderColor.R

            End If
        Next
        ' Copy from array and save original source bytes
        Marshal.Copy(pixels, 0, bScan0, bByteSize)

        ' unlock bitmap bits
        b.UnlockBits(bData)

        ' Reports the alpha computed for the last matching pixel, or 0 when no pixel matched.
        Console.WriteLine("SetAlphaLevels3: " & newA)

        Return b
    End Function

    ''' <summary>
    ''' Copies b into a new 24bpp RGB bitmap of the same size by drawing it, so the result has no
    ''' alpha channel. b stays with the caller and is not disposed.
    ''' </summary>
    Public Function Make24BitRGB(b As Bitmap) As Bitmap
        ' This will make up for the undocumented (GDI+) feature of '4' byte boundaries,
        ' where data may be skipped (r,g,b) if the width of the image is not divisible by four
        Dim converted As New Bitmap(b.Width, b.Height, PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(converted)

        ' This replaces the current index and allows the entire image to be displayed
        ' after setting the new (empty) view pixel format:
        ' ie. g.DrawImageUnscaled(converted, 0, 0)
        g.DrawImage(b, 0, 0, b.Width, b.Height)

        g.Dispose()

        Return converted
    End Function
    ''' <summary>
    ''' Same as Make24BitRGB, but the target is 32bpp ARGB, so b's transparency carries over into
    ''' the new bitmap.
    ''' </summary>
    Public Function Make32BitARGB(b As Bitmap) As Bitmap
        ' This will make up for the undocumented (GDI+) feature of '4' byte boundaries,
        ' where data may be skipped (r,g,b) if the width of the image is not divisible by four
        Dim converted As New Bitmap(b.Width, b.Height, PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(converted)

        ' This replaces the current index and allows the entire image to be displayed
        ' after setting the new (empty) view pixel format:
        ' ie. g.DrawImageUnscaled(converted, 0, 0)
        g.DrawImage(b, 0, 0, b.Width, b.Height)

        g.Dispose()

        Return converted
    End Function
    ''' <summary>
    ''' Converts through Clone into 8bpp indexed format and then disposes b. The caller must stop
    ''' using the bitmap it passed in and use the returned one instead.
    ''' </summary>
    Public Function Make8BitPNG(b As Bitmap) As Bitmap
        ' This will make up for the undocumented (GDI+) feature of '4' byte boundaries,
        ' where data may be skipped (r,g,b) if the width of the image is not divisible by four
        ' No Graphics can be made from an indexed bitmap, so b is cloned into the 8-bit format.
        Dim savePng As Bitmap = b.Clone(New Rectangle(0, 0, b.Width, b.Height), PixelFormat.Format8bppIndexed)

        b.Dispose()

        Return savePng
    End Function

    ''' <summary>
    ''' Applies the Matrix kernel to b in place and returns b. A clone of b serves as the read-only
    ''' source, so each output comes from original neighbours and not from values already rewritten
    ''' in this pass. A window with its top-left corner at (i, j) writes its result to the centre
    ''' pixel (i + 1, j + 1). The optional arguments narrow the area, and the caller must keep
    ''' xStart + xWidth ≤ Width − 2 and yStart + yHeight ≤ Height − 2, or windows run past row ends
    ''' or the buffer.
    ''' </summary>
    Public Function BlurBitmapSrc32(b As Bitmap, m As Matrix, Optional xStart As Integer = 0, Optional yStart As Integer = 0, Optional xWidth As Integer = 0, Optional yHeight As Integer = 0) As Bitmap

        ' Snapshot of b that is only read from, then unlocked and disposed at the end.
        Dim bNew As Bitmap = b.Clone

        Dim bDataSrc As BitmapData, bDataDest As BitmapData
        Dim bByteSize As Integer

        ' Lock Bitmap bits and get values
        bDataDest = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        bDataSrc = bNew.LockBits(New Rectangle(0, 0, bNew.Width, bNew.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim n As Integer = bDataDest.Stride
        ' Byte distance to the bottom row of the 3×3 window, while n alone reaches the middle row.
        Dim nO2 As Integer = n * 2  ' Offset 2 lines
        Dim bScan0Dest As IntPtr = bDataDest.Scan0
        Dim bScan0Src As IntPtr = bDataSrc.Scan0
        bByteSize = (b.Height * bDataDest.Stride)
        ' Copy the destination bytes
        Dim pixelsDest(0 To bByteSize - 1) As Byte
        Marshal.Copy(bScan0Dest, pixelsDest, 0, bByteSize)
        ' Copy from array and save original source bytes
        Dim pixelsSrc(0 To bByteSize - 1) As Byte
        Marshal.Copy(bScan0Src, pixelsSrc, 0, bByteSize)

        ' The default end points leave room for the window's two extra columns and rows, so
        ' windows start at 0..Width − 3 and 0..Height − 3 and the one-pixel border keeps its
        ' values.
        Dim loopTo_Width As Integer = b.Width - 2
        Dim loopTo_Height As Integer = b.Height - 2
        ' Set points to start
        Dim idx As Integer = (yStart * b.Width * 4) + (xStart * 4)
        ' A non-zero extent replaces the default end, so the loops run exactly xWidth columns and
        ' yHeight rows of windows.
        If xWidth > 0 Then loopTo_Width = xStart + xWidth
        If yHeight > 0 Then loopTo_Height = yStart + yHeight
        ' Bytes from the end of one row's windows to the start of the next row's
        Dim newLine As Integer = n - ((loopTo_Width - xStart) * 4)

        ' Only the processing, copy-back and unlock run under the shared lock; the LockBits calls
        ' above are outside it.
        SyncLock SyncLockBitmaps

            Dim i As Integer, j As Integer
            Dim v As Integer

            For j = yStart To loopTo_Height - 1
                ' Byte offsets +2, +6 and +10 are the red bytes of the window's three columns, and
                ' adding n or nO2 picks the same columns one or two rows lower; the other channels
                ' use offsets shifted by −1, −2 and +1.
                For i = xStart To loopTo_Width - 1

                    ' Get Matrix multiplied values and ADD Offset
                    ' RED
                    v = ((pixelsSrc(idx + 2) * m.TopLeft) + (pixelsSrc(idx + 6) * m.TopMid) + (pixelsSrc(idx + 10) * m.TopRight) +
                              (pixelsSrc(idx + 2 + n) * m.MidLeft) + (pixelsSrc(idx + 6 + n) * m.Pixel) + (pixelsSrc(idx + 10 + n) * m.MidRight) +
                              (pixelsSrc(idx + 2 + nO2) * m.BottomLeft) + (pixelsSrc(idx + 6 + nO2) * m.BottomMid) + (pixelsSrc(idx + 10 + nO2) * m.BottomRight)) / m.Factor + m.Offset
                    ' The division is floating point, so the sum is rounded to the Integer rather
                    ' than truncated. For example, with SetAllEqual, eight neighbours of 100 and a
                    ' centre of 109 give 909 / 9 = 101. Clamping is needed because negative
                    ' weights or an Offset can push the value outside 0..255.
                    If v < 0 Then v = 0
                    If v > 255 Then v = 255
                    ' Only the destination gets the result, so the source still holds the original
                    ' value for the neighbouring windows.
                    pixelsDest(idx + 6 + n) = CType(v, Byte)
                    ' GREEN
                    v = ((pixelsSrc(idx + 1) * m.TopLeft) + (pixelsSrc(idx + 5) * m.TopMid) + (pixelsSrc(idx + 9) * m.TopRight) +
                              (pixelsSrc(idx + 1 + n) * m.MidLeft) + (pixelsSrc(idx + 5 + n) * m.Pixel) + (pixelsSrc(idx + 9 + n) * m.MidRight) +
                              (pixelsSrc(idx + 1 + nO2) * m.BottomLeft) + (pixelsSrc(idx + 5 + nO2) * m.BottomMid) + (pixelsSrc(idx + 9 + nO2) * m.BottomRight)) / m.Factor + m.Offset
                    If v < 0 Then v = 0
                    If v > 255 Then v = 255
                    pixelsDest(idx + 5 + n) = CType(v, Byte)
                    ' BLUE
                    v = ((pixelsSrc(idx) * m.TopLeft) + (pixelsSrc(idx + 4) * m.TopMid) + (pixelsSrc(idx + 8) * m.TopRight) +
                              (pixelsSrc(idx + n) * m.MidLeft) + (pixelsSrc(idx + 4 + n) * m.Pixel) + (pixelsSrc(idx + 8 + n) * m.MidRight) +
                              (pixelsSrc(idx + nO2) * m.BottomLeft) + (pixelsSrc(idx + 4 + nO2) * m.BottomMid) + (pixelsSrc(idx + 8 + nO2) * m.BottomRight)) / m.Factor + m.Offset
                    If v < 0 Then v = 0
                    If v > 255 Then v = 255
                    pixelsDest(idx + 4 + n) = CType(v, Byte)
                    ' Alpha
                    v = ((pixelsSrc(idx + 3) * m.TopLeft) + (pixelsSrc(idx + 7) * m.TopMid) + (pixelsSrc(idx + 11) * m.TopRight) +
                              (pixelsSrc(idx + 3 + n) * m.MidLeft) + (pixelsSrc(idx + 7 + n) * m.Pixel) + (pixelsSrc(idx + 11 + n) * m.MidRight) +
                              (pixelsSrc(idx + 3 + nO2) * m.BottomLeft) + (pixelsSrc(idx + 7 + nO2) * m.BottomMid) + (pixelsSrc(idx + 11 + nO2) * m.BottomRight)) / m.Factor + m.Offset
                    If v < 0 Then v = 0
                    If v > 255 Then v = 255
                    ' Alpha is filtered with the same kernel, so the edges of transparent regions
                    ' change too.
                    pixelsDest(idx + 7 + n) = CType(v, Byte)

                    idx += 4
                Next
                ' After each row idx has moved on by the window count × 4, and adding newLine
                ' brings it back to xStart on the next row. For example, Width 100, stride 400 and
                ' the default range give 98 windows, so newLine = 400 − 392 = 8.
                idx = idx + newLine
            Next

            ' Copy the processed bytes back to the bitmap
            Marshal.Copy(pixelsDest, 0, bScan0Dest, bByteSize)

            ' unlock bitmap bits
            b.UnlockBits(bDataDest)
            bNew.UnlockBits(bDataSrc)
            ' The source clone is no longer needed, and b itself is returned holding the filtered
            ' bytes.
            bNew.Dispose()

        End SyncLock

        Return b
    End Function
    ' Flood with blurred pixels
    Public Sub BlurBitmap(ByRef image As Bitmap, Optional alphaValue As Single = 0.3)
        ' Library code

        ' Makes the image blurry
        Dim x As Single = 0
        Dim y As Single = 0
        ' Draws the image onto itself nine times, shifted by −1, 0 and 1 pixels in each direction,
        ' with each pass's alpha scaled by alphaValue. Each pass blends over the result of the
        ' earlier ones, so every pixel mixes with its neighbours and the effect builds up. The
        ' bitmap changes in place, and image is not reassigned despite ByRef.
        Dim gfx As Graphics = Graphics.FromImage(image)
        gfx.SmoothingMode = SmoothingMode.HighQuality
        gfx.InterpolationMode = InterpolationMode.HighQualityBicubic

        gfx.CompositingQuality = CompositingQuality.HighQuality
        Dim attributes As New ImageAttributes()
        Dim matrix As New ColorMatrix()
        ' A new ColorMatrix is the identity, and Matrix33 scales alpha, so with 0.3 each pass is
        ' drawn at 30% of its source opacity.
        matrix.Matrix33 = alphaValue
        ' Transparency
        attributes.SetColorMatrix(matrix)

        ' x and y each take −1, 0 and 1, because the loops test after the increment, which gives 3
        ' × 3 draws.
        x = -1
        Do
            y = -1
            Do
                ' Only the destination moves while the full source size is kept, so the outermost
                ' rows and columns receive fewer of the nine passes.
                gfx.DrawImage(image, New Rectangle(CInt(x), CInt(y), image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes)
                y += 1
            Loop While y <= 1
            x += 1
        Loop While x <= 1

        ' Dispose of the graphics and attributes
        attributes.Dispose()
        gfx.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a new 32bpp bitmap the size of bColorOne in which each red, green and blue byte is
    ''' the XOR of the two inputs and alpha is the larger of the two. For example, reds 200 and 100
    ''' give 172, and alphas 128 and 255 give 255. Both inputs are indexed with the same byte
    ''' offsets, so bColorTwo must have the same width and at least the same height. The inputs are
    ''' only locked and unlocked, not changed.
    ''' </summary>
    Public Function CombineBitmapPixels(bColorOne As Bitmap, bColorTwo As Bitmap, colorOne As Color) As Bitmap

        Dim bmap As Bitmap = New Bitmap(bColorOne.Width, bColorOne.Height, PixelFormat.Format32bppArgb)

        Dim bData As BitmapData, bData2 As BitmapData, bDataNew As BitmapData
        Dim bByteSize As Integer, bByteSize2 As Integer, bByteSizeNew As Integer

        ' Lock Bitmap bits and get values
        bData = bColorOne.LockBits(New Rectangle(0, 0, bColorOne.Width, bColorOne.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        bData2 = bColorTwo.LockBits(New Rectangle(0, 0, bColorTwo.Width, bColorTwo.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        bDataNew = bmap.LockBits(New Rectangle(0, 0, bmap.Width, bmap.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)

        Dim n As Integer = bData.Stride
        Dim bScan0 As IntPtr = bData.Scan0
        Dim bScan02 As IntPtr = bData2.Scan0
        Dim bScan0New As IntPtr = bDataNew.Scan0

        bByteSize = (bColorOne.Height * bData.Stride)
        ' Copy pixel bytes from Data's Bitmap
        Dim pixels(0 To bByteSize - 1) As Byte
        Marshal.Copy(bScan0, pixels, 0, bByteSize)

        bByteSize2 = (bColorTwo.Height * bData2.Stride)
        ' Copy pixel bytes from Data2's Bitmap
        Dim pixels2(0 To bByteSize2 - 1) As Byte
        Marshal.Copy(bScan02, pixels2, 0, bByteSize2)

        bByteSizeNew = (bmap.Height * bDataNew.Stride)
        Dim pixelsNew(0 To bByteSizeNew - 1) As Byte
        Marshal.Copy(bScan0New, pixelsNew, 0, bByteSizeNew)

        Dim rIndex As Integer = 2
        Dim gIndex As Integer = 1
        Dim bIndex As Integer = 0

        Dim j As Integer

        SyncLock SyncLockBitmaps
            ' The loop bound comes from bColorOne, and pixels2 and pixelsNew are read at the same
            ' offsets.
            For j = 0 To bByteSize - 4 Step 4

                ' XOR the colour values of both Bitmaps
                pixelsNew(j + bIndex) = pixels(j + bIndex) Xor pixels2(j + bIndex)
                pixelsNew(j + gIndex) = pixels(j + gIndex) Xor pixels2(j + gIndex)
                pixelsNew(j + rIndex) = pixels(j + rIndex) Xor pixels2(j + rIndex)
                ' Alpha blend
                ' Keep the higher alpha value of both Bitmaps
                If pixels2(j + 3) >= pixels(j + 3) Then
                    pixelsNew(j + 3) = pixels2(j + 3)
                Else
                    pixelsNew(j + 3) = pixels(j + 3)
                End If

            Next
            Marshal.Copy(pixelsNew, 0, bScan0New, bByteSizeNew)

            ' unlock bitmap bits
            bColorOne.UnlockBits(bData)
            bColorTwo.UnlockBits(bData2)
            bmap.UnlockBits(bDataNew)

        End SyncLock

        Return bmap
    End Function

    ''' <summary>
    ''' Repaints in place, as opaque newColor, each pixel whose red, green and blue all differ from
    ''' the matching channels of borderColor, textColor and the background, taken as the top-left
    ''' pixel. One shared channel is enough to keep a pixel: with borderColor (255, 0, 0), a pixel
    ''' (255, 10, 10) stays because its red matches. Stored alpha plays no part in the test. The
    ''' same bitmap is returned.
    ''' </summary>
    Public Function MakeFourColourBitmap(b As Bitmap, borderColor As Color, textColor As Color, newColor As Color) As Bitmap
        ' Read before LockBits, since GetPixel fails while the bitmap's bits are locked.
        Dim bgColor As Color = b.GetPixel(0, 0)
        Dim bOut As Bitmap = b

        Dim bData As BitmapData
        Dim bByteSize As Integer

        ' Lock Bitmap bits and get values
        bData = bOut.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim n As Integer = bData.Stride
        bByteSize = (b.Height * bData.Stride)
        Dim bScan0 As IntPtr = bData.Scan0
        ' Copy from array and save original source bytes
        Dim pixels(0 To bByteSize - 1) As Byte
        Marshal.Copy(bScan0, pixels, 0, bByteSize)

        Dim rIndex As Integer = 2
        Dim gIndex As Integer = 1
        Dim bIndex As Integer = 0

        Dim j As Integer, c As Color

        For j = 0 To bByteSize - 4 Step 4
            c = Color.FromArgb(pixels(j + rIndex), pixels(j + gIndex), pixels(j + bIndex))
            If c.R <> borderColor.R AndAlso c.G <> borderColor.G AndAlso c.B <> borderColor.B AndAlso _
                c.R <> textColor.R AndAlso c.G <> textColor.G AndAlso c.B <> textColor.B AndAlso _
                c.R <> bgColor.R AndAlso c.G <> bgColor.G AndAlso c.B <> bgColor.B Then
                pixels(j + 3) = 255
                pixels(j) = newColor.B
                pixels(j + 1) = newColor.G
                pixels(j + 2) = newColor.R
            End If
        Next
        ' Copy from array and save original source bytes
        Marshal.Copy(pixels, 0, bScan0, bByteSize)

        ' unlock bitmap bits
        b.UnlockBits(bData)

        Return b
    End Function

    ' Resize Functions:
    Public Function ResizeBitmapHigh(b As Bitmap, w As Integer, h As Integer) As Bitmap
        ' Scales the whole of b to w × h into a new 32bpp bitmap with high-quality bicubic
        ' interpolation, and b itself is left unchanged.
        Dim bmp As Bitmap = New Bitmap(w, h, PixelFormat.Format32bppArgb)
        Dim grp As Graphics = Graphics.FromImage(bmp)
        With grp
            .SmoothingMode = SmoothingMode.HighQuality
            .InterpolationMode = InterpolationMode.HighQualityBicubic
            .DrawImage(b, 0, 0, w, h)
        End With
        grp.Dispose()

        Return bmp
    End Function
    Public Function ResizeBitmapFast(b As Bitmap, w As Integer, h As Integer) As Bitmap
        ' Same scaling as ResizeBitmapHigh, but with low interpolation and high-speed smoothing,
        ' which trades quality for speed.
        Dim bmp As Bitmap = New Bitmap(w, h, PixelFormat.Format32bppArgb)
        Dim grp As Graphics = Graphics.FromImage(bmp)
        With grp
            .SmoothingMode = SmoothingMode.HighSpeed
            .InterpolationMode = InterpolationMode.Low
            .DrawImage(b, 0, 0, w, h)
        End With
        grp.Dispose()

        Return bmp
    End Function

    ''' <summary>
    ''' Draws bSrc at its own size onto the top-left corner of bDest and returns bDest, changed in
    ''' place. With SetTransparentColour, the colour of bSrc's top-left pixel is keyed out, and
    ''' because the key's low and high bounds are that one colour, only exact matches become
    ''' transparent.
    ''' </summary>
    Public Function DrawTransparent(bDest As Bitmap, bSrc As Bitmap, Optional SetTransparentColour As Boolean = False) As Bitmap
        Dim g As Graphics = Graphics.FromImage(bDest)
        Dim imageAttr As New ImageAttributes
        ' Setting the colour key suppresses transparent background
        If SetTransparentColour Then
            Dim transColor As Color = bSrc.GetPixel(0, 0)
            imageAttr.SetColorKey(transColor, transColor)
        End If

        ' Final screen display
        Dim rSrc As New Rectangle(0, 0, bSrc.Width, bSrc.Height)
        Dim usSrc As System.Drawing.GraphicsUnit = GraphicsUnit.Pixel
        g.DrawImage(bSrc, rSrc, 0, 0, bSrc.Width, bSrc.Height, usSrc, imageAttr)
        g.Dispose()
        imageAttr.Dispose()

        Return bDest
    End Function

    ''' <summary>
    ''' Returns a new bitmap, in bmp's pixel format, holding a region clamped to lie within bmp. bmp
    ''' is neither changed nor reassigned despite ByRef.
    ''' </summary>
    Public Function CropBitmap(ByRef bmp As Bitmap, cropX As Integer, cropY As Integer, cropWidth As Integer, cropHeight As Integer) As Bitmap
        'init rect to crop
        If cropX < 0 Then cropX = 0
        ' Width and height are capped at one less than the bitmap's, so even a full-size request
        ' gives an image one pixel narrower and shorter.
        If cropWidth > (bmp.Width - 1) Then cropWidth = bmp.Width - 1
        If cropHeight > (bmp.Height - 1) Then cropHeight = bmp.Height - 1
        If cropY < 0 Then cropY = 0
        ' An area that reaches past the right or bottom edge is shifted back inside instead of
        ' being shrunk. For example, on a 100 × 80 bitmap the request (90, 10, 30, 20) moves cropX
        ' to 100 − 31 = 69, giving (69, 10, 30, 20).
        If cropY + cropHeight > (bmp.Height - 1) Then cropY = bmp.Height - (cropHeight + 1)
        If cropX + cropWidth > (bmp.Width - 1) Then cropX = bmp.Width - (cropWidth + 1)
        Dim cropRect As New Rectangle(cropX, cropY, cropWidth, cropHeight)
        'fill rect
        Return bmp.Clone(cropRect, bmp.PixelFormat)
    End Function

    ''' <summary>
    ''' Creates a newWidth × newHeight bitmap and stretches the whole source into destRect within
    ''' it, using the Graphics defaults. Pixels outside destRect keep the new bitmap's initial
    ''' values.
    ''' </summary>
    Public Function ZoomBitmap(srcBitmap As Bitmap, newWidth As Integer, newHeight As Integer, destRect As Rectangle) As Bitmap
        Dim bmp As Bitmap = New Bitmap(newWidth, newHeight, PixelFormat.Format32bppArgb)

        Dim grp As Graphics = Graphics.FromImage(bmp)
        grp.DrawImage(srcBitmap, destRect, 0, 0, srcBitmap.Width, srcBitmap.Height, GraphicsUnit.Pixel)
        grp.Dispose()

        Return bmp
    End Function
#End Region

End Module
