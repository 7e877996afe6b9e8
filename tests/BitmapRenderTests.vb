Imports System.Drawing.Imaging
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' B1–B4: subtitle frames drawn by InteropBitmapRender, saved and read back from the files.
''' </summary>
Public Class BitmapRenderTests
    Implements IDisposable

    ''' <summary>
    ''' Every test sets these on the renderer and checks saved files against them; the right-to-left
    ''' test also derives its margin from FrameWidth.
    ''' </summary>
    Private Const FrameWidth As Integer = 480
    Private Const FrameHeight As Integer = 270
    ''' <summary>
    ''' The GUID in "N" format makes the folder unique to each test instance, so files from one test
    ''' never meet another's; Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly m_folder As String = Path.Combine(Path.GetTempPath(), "BitmapRenderTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_render As New InteropBitmapRender.InteropBitmapRender()
    Private ReadOnly m_host As Form

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly sited
    ''' renderer with the same size, font and bold markers.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_folder)
        ' Site docks the renderer in a shown 640x400 form and pumps messages; the preview test
        ' measures zoom and scrollbars against that form.
        m_host = Site(m_render)
        m_render.ImageWidth = FrameWidth
        m_render.ImageHeight = FrameHeight
        m_render.MyFontName = "DejaVu Sans"
        m_render.FontSize = 32
        ' The braces set here are what make "{bold}" in DrawTwoMarkedRows a bold run.
        m_render.BoldCharLeft = "{"
        m_render.BoldCharRight = "}"
    End Sub

    ''' <summary>
    ''' Disposing the form also disposes the renderer docked in it. The recursive delete would fail
    ''' on a file that is still open, so every Bitmap loaded from the folder is read inside Using.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_host.Dispose()
        Directory.Delete(m_folder, True)
    End Sub

    Private Function FileName(ByVal name As String) As String
        ' Every file a test writes or reads goes through this, so all of them land in the folder
        ' Dispose removes.
        Return Path.Combine(m_folder, name)
    End Function

    ''' <summary>The points of a saved image whose colour passes the test.</summary>
    Private Shared Function Where(ByVal image As Bitmap, ByVal test As Func(Of Color, Boolean)) As List(Of Point)
        ' Pixels are visited row by row with GetPixel, so the list is in row-major order; a full
        ' 480x270 frame takes 129,600 calls.
        Dim found As New List(Of Point)
        For y As Integer = 0 To image.Height - 1
            For x As Integer = 0 To image.Width - 1
                If test(image.GetPixel(x, y)) Then found.Add(New Point(x, y))
            Next
        Next
        Return found
    End Function

    Private Shared Function Opaque(ByVal wanted As Color, Optional ByVal alpha As Integer = 255) As Func(Of Color, Boolean)
        ' The pixel passes when its alpha is at least the given value and each channel is within
        ' 23 of the wanted colour. For red (255,0,0), a pixel (240,20,10) with alpha 255 passes,
        ' and (230,0,0) fails because 25 is not below 24. CInt widens the Byte before subtracting,
        ' so a negative difference does not overflow.
        Return Function(c) c.A >= alpha AndAlso Math.Abs(CInt(c.R) - wanted.R) < 24 AndAlso Math.Abs(CInt(c.G) - wanted.G) < 24 AndAlso Math.Abs(CInt(c.B) - wanted.B) < 24
    End Function

    ''' <summary>Two rows: italic and bold markers, the first row red by the colour string, then an inline yellow code.</summary>
    Private Sub DrawTwoMarkedRows(Optional ByRef xPos As Integer = 0, Optional ByRef yPos As Integer = 0)
        ' The vbCrLf splits the text into two rows, and ChrW(3) comes before the inline colour
        ' code that turns "yellow" yellow.
        m_render.SubtitleText = "<Hello> {bold}" & vbCrLf & "plain " & ChrW(3) & "yellow"
        ' DrawBitmap writes the text position into the ByRef arguments, and the first test reads
        ' it back to find the box; other callers ignore it.
        m_render.DrawBitmap(xPos, yPos, ColorString:="10")
    End Sub

    <Fact>
    Public Sub DrawnFrameSavesByDefaultAsA32BitPngWithOpaqueTextOnATransparentBackground()
        ' A fresh instance has no box or border set, so the box type, its opacity and a blue
        ' border are all given here.
        m_render.BoxType = 129
        m_render.BoxOpacity = 50
        m_render.BorderColor = Color.Blue.ToArgb()
        Dim xPos, yPos As Integer
        DrawTwoMarkedRows(xPos, yPos)
        ' BitDepth is left at its default.
        m_render.SaveBitmap(FileName("frame.png"))

        Using saved As New Bitmap(FileName("frame.png"))
            Assert.Equal(ImageFormat.Png, saved.RawFormat)
            Assert.Equal(PixelFormat.Format32bppArgb, saved.PixelFormat)
            Assert.Equal(New Size(FrameWidth, FrameHeight), saved.Size)
            ' The top-left corner lies outside the box and the text, so it shows the bare
            ' background.
            Assert.Equal(0, saved.GetPixel(0, 0).A)
            Dim red As List(Of Point) = Where(saved, Opaque(Color.Red))
            Dim yellow As List(Of Point) = Where(saved, Opaque(Color.Yellow))
            Assert.True(red.Count > 200, "red text of row 1")
            Assert.True(yellow.Count > 200, "yellow text of row 2")
            ' The lowest red pixel must lie above the highest yellow one, so the rows are drawn in
            ' text order.
            Assert.True(red.Max(Function(p) p.Y) < yellow.Min(Function(p) p.Y))
            Assert.True(Where(saved, Opaque(Color.White)).Count > 200, "white text before the colour code")
            Assert.True(Where(saved, Opaque(Color.Blue)).Count > 200, "outline")
            ' The half-opaque black box starts at the returned text bounds.
            Dim box As Color = saved.GetPixel(xPos + 1, yPos + 1)
            ' BoxOpacity 50 is expected to show as alpha 128 over black at this pixel.
            Assert.Equal(Color.FromArgb(128, 0, 0, 0), box)
        End Using
    End Sub

    <Fact>
    Public Sub BitDepth8SavesAPalettisedPngWhoseBackgroundIsTransparent()
        ' A fresh instance is used, so only the bit depth differs from the default-PNG test;
        ' BorderColor is left at the renderer's own default.
        m_render.BitDepth = 8
        DrawTwoMarkedRows()
        m_render.SaveBitmap(FileName("frame8.png"))

        Using saved As New Bitmap(FileName("frame8.png"))
            Assert.Equal(ImageFormat.Png, saved.RawFormat)
            Assert.Equal(PixelFormat.Format8bppIndexed, saved.PixelFormat)
            ' The palette must hold at least two entries and no more than 256, the most an 8-bit
            ' index can reach.
            Assert.InRange(saved.Palette.Entries.Length, 2, 256)
            ' The magenta the frame is drawn on, and its blends with the black outline, are no
            ' longer seen anywhere.
            Assert.Equal(0, saved.GetPixel(0, 0).A)
            ' Both opposite corners are checked, so transparency covers the whole background and
            ' not just one spot.
            Assert.Equal(0, saved.GetPixel(FrameWidth - 1, FrameHeight - 1).A)
            ' A visible pixel with high red, high blue and low green would be the magenta
            ' background or one of its blends left behind.
            Assert.Empty(Where(saved, Function(c) c.A > 0 AndAlso c.R > 200 AndAlso c.B > 200 AndAlso c.G < 60))
            ' Those blends are kept as partly transparent black.
            Assert.NotEmpty(Where(saved, Function(c) c.A > 0 AndAlso c.A < 255 AndAlso c.R + c.G + c.B = 0))
            Assert.True(Where(saved, Opaque(Color.Red)).Count > 200, "red text")
            Assert.True(Where(saved, Opaque(Color.Yellow)).Count > 200, "yellow text")
            ' No border colour was set, so this checks that the default outline comes out as
            ' black.
            Assert.True(Where(saved, Opaque(Color.Black)).Count > 200, "outline")
        End Using
    End Sub

    <Fact>
    Public Sub BorderAndShadowFrameShiftsTheShadowByShadowXAndY()
        m_render.BorderColor = Color.Blue.ToArgb()
        m_render.SubtitleText = "Shadow"
        ' The first frame uses the default shadow offsets and is the baseline for the second.
        m_render.DrawBitmapBorderAndShadow()
        m_render.SaveBitmap(FileName("flat.png"))
        m_render.ShadowX = 6
        m_render.ShadowY = 5
        m_render.DrawBitmapBorderAndShadow()
        m_render.SaveBitmap(FileName("shadow.png"))

        Using flat As New Bitmap(FileName("flat.png")), shadow As New Bitmap(FileName("shadow.png"))
            ' This frame draws its border at alpha 245.
            Dim flatBorder As List(Of Point) = Where(flat, Opaque(Color.Blue, 245))
            Dim shadowBorder As List(Of Point) = Where(shadow, Opaque(Color.Blue, 245))
            ' The border's right and bottom edges move by exactly ShadowX and ShadowY, while its
            ' left edge and the text's top-left stay put, so the shadow only grows the drawing
            ' right and down.
            Assert.Equal(6, shadowBorder.Max(Function(p) p.X) - flatBorder.Max(Function(p) p.X))
            Assert.Equal(5, shadowBorder.Max(Function(p) p.Y) - flatBorder.Max(Function(p) p.Y))
            Assert.Equal(flatBorder.Min(Function(p) p.X), shadowBorder.Min(Function(p) p.X))
            Dim flatText As List(Of Point) = Where(flat, Opaque(Color.White))
            Dim shadowText As List(Of Point) = Where(shadow, Opaque(Color.White))
            Assert.Equal(flatText.Min(Function(p) p.X), shadowText.Min(Function(p) p.X))
            Assert.Equal(flatText.Min(Function(p) p.Y), shadowText.Min(Function(p) p.Y))
        End Using
    End Sub

    <Fact>
    Public Sub RightToLeftFrameDrawsHebrewRowsRightAligned()
        m_render.Alignment = 1
        m_render.SubtitleText = "שלום" & vbCrLf & "עולם רב"
        m_render.DrawBitmapRightToLeft()
        m_render.SaveBitmap(FileName("rtl.png"))

        Using saved As New Bitmap(FileName("rtl.png"))
            Dim text As List(Of Point) = Where(saved, Opaque(Color.White))
            Assert.True(text.Count > 200, "white Hebrew text")
            ' The integer midpoint of the text's vertical extent separates the two rows.
            Dim middle As Integer = (text.Min(Function(p) p.Y) + text.Max(Function(p) p.Y)) \ 2
            ' With FrameWidth 480 this is 480 - 4800 \ 100 = 480 - 48 = 432.
            Dim rightEdge As Integer = FrameWidth - FrameWidth * 10 \ 100
            ' Both rows end at the right margin; the shorter first row starts further right.
            Assert.InRange(text.Where(Function(p) p.Y < middle).Max(Function(p) p.X), rightEdge - 8, rightEdge + 2)
            Assert.InRange(text.Where(Function(p) p.Y > middle).Max(Function(p) p.X), rightEdge - 8, rightEdge + 2)
            ' The first row's leftmost pixel must be more than 40 pixels right of the second
            ' row's.
            Assert.True(text.Where(Function(p) p.Y < middle).Min(Function(p) p.X) > text.Where(Function(p) p.Y > middle).Min(Function(p) p.X) + 40)
            Assert.Equal(0, saved.GetPixel(0, 0).A)
        End Using
    End Sub

    <Theory, InlineData(32, PixelFormat.Format32bppArgb), InlineData(8, PixelFormat.Format8bppIndexed)>
    Public Sub BlankFrameSavesFullyTransparent(ByVal depth As Integer, ByVal format As PixelFormat)
        m_render.BitDepth = depth
        ' The blank frame has its own create and save calls, and BitDepth decides the saved
        ' format, as the two InlineData cases show.
        m_render.CreateBlankBitmap()
        m_render.SaveBlankBitmapAs(FileName("blank.png"))

        Using saved As New Bitmap(FileName("blank.png"))
            Assert.Equal(format, saved.PixelFormat)
            Assert.Equal(New Size(FrameWidth, FrameHeight), saved.Size)
            ' No pixel may have any alpha at all, at either depth.
            Assert.Empty(Where(saved, Function(c) c.A > 0))
        End Using
    End Sub

    <Fact>
    Public Sub Make24And32BitReturnTheSourcePictureInTheirFormat()
        Using source As New Bitmap(6, 4, PixelFormat.Format32bppArgb)
            source.SetPixel(5, 3, Color.Red)
            ' The 32-bit result is made from the 24-bit one, so the red pixel must survive both
            ' conversions.
            Using rgb As Bitmap = InteropBitmapRender.Bitmaps.Make24BitRGB(source), argb As Bitmap = InteropBitmapRender.Bitmaps.Make32BitARGB(rgb)
                Assert.Equal(PixelFormat.Format24bppRgb, rgb.PixelFormat)
                Assert.Equal(PixelFormat.Format32bppArgb, argb.PixelFormat)
                ' The whole ARGB value is compared, so the colour must come back exactly, with
                ' alpha included.
                Assert.Equal(Color.Red.ToArgb(), argb.GetPixel(5, 3).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Make8BitPngReturnsTheSourcePicture()
        Dim source As New Bitmap(6, 4, PixelFormat.Format32bppArgb)
        source.SetPixel(5, 3, Color.Red)
        Using eightBit As Bitmap = InteropBitmapRender.Bitmaps.Make8BitPNG(source)
            ' The exact ARGB match means the 8-bit picture must hold pure red at that pixel.
            Assert.Equal(Color.Red.ToArgb(), eightBit.GetPixel(5, 3).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BlurOfARegionMatchesTheWholeBlurInsideIt()
        Dim kernel As InteropBitmapRender.Bitmaps.Matrix
        ' Matrix is a structure, so the variable needs no New before SetAll.
        kernel.SetAll(4)
        Using whole As New Bitmap(16, 12, PixelFormat.Format32bppArgb), region As New Bitmap(16, 12, PixelFormat.Format32bppArgb)
            whole.SetPixel(4, 5, Color.White)
            region.SetPixel(4, 5, Color.White)
            InteropBitmapRender.Bitmaps.BlurBitmapSrc32(whole, kernel)
            ' The region's 3x3 windows start at (1, 2), six across and six down.
            InteropBitmapRender.Bitmaps.BlurBitmapSrc32(region, kernel, 1, 2, 6, 6)
            ' All 16x12 pixels are compared, so the region call must also match the whole blur
            ' outside its windows.
            For y As Integer = 0 To 11
                For x As Integer = 0 To 15
                    Assert.Equal(whole.GetPixel(x, y).ToArgb(), region.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ThreadSaversSaveTheGivenBitmapInTheCurrentFormatAndDisposeIt()
        ' The savers take the file format from FileExtension, and .bmp is checked below through
        ' RawFormat.
        m_render.FileExtension = ".bmp"
        ' Both methods match ParameterizedThreadStart and receive their arguments as one Object
        ' array, the bitmap first and then the path.
        For Each saver As ParameterizedThreadStart In {New ParameterizedThreadStart(AddressOf m_render.SaveTheBitmap), New ParameterizedThreadStart(AddressOf m_render.SaveBlankBitmap)}
            Dim frame As New Bitmap(40, 30)
            frame.SetPixel(3, 4, Color.Red)
            ' The file is named after the method, so the two saves do not overwrite each other.
            Dim name As String = FileName(saver.Method.Name & ".bmp")
            Dim worker As New Thread(saver)
            worker.Start(New Object() {frame, name})
            ' Join waits until the save is done before the file and the bitmap are checked.
            worker.Join()

            ' Reading a property of a disposed Bitmap throws ArgumentException, so this shows the
            ' saver disposed the frame it was given.
            Assert.Throws(Of ArgumentException)(Function() frame.Width)
            Using saved As New Bitmap(name)
                Assert.Equal(ImageFormat.Bmp, saved.RawFormat)
                Assert.Equal(Color.Red.ToArgb(), saved.GetPixel(3, 4).ToArgb())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PreviewShowsACopyOfTheDrawnFrame()
        ' The preview box is reached through its designer field, as the control's own code sees
        ' it.
        Dim preview As PictureBox = Child(Of PictureBox)(m_render, "_pbPreview")
        DrawTwoMarkedRows()
        m_render.PreviewBitmap()
        ' The frame is disposed before the preview is read, so the preview must hold its own copy
        ' and not the drawn bitmap.
        m_render.DisposeBitmap()
        ' Pump lets queued messages run so the preview has been updated before it is read.
        Pump()

        Dim shown As Bitmap = CType(preview.Image, Bitmap)
        Assert.Equal(New Size(FrameWidth, FrameHeight), shown.Size)
        Assert.True(Where(shown, Opaque(Color.Red)).Count > 200, "red text")
        Assert.True(Where(shown, Opaque(Color.Yellow)).Count > 200, "yellow text")

        ' The zoomed size holds in the larger control, and a preview larger than it scrolls.
        m_render.Zoom(0.5)
        Pump()
        ' Half of 480x270 is 240x135, well inside the 640x400 host, so no horizontal scrollbar is
        ' needed.
        Assert.Equal(New Size(FrameWidth \ 2, FrameHeight \ 2), New Size(m_render.PictureBoxWidth, m_render.PictureBoxHeight))
        Assert.False(m_render.HorizontalScroll.Visible)
        m_render.Zoom(2)
        Pump()
        ' Double size is 960x540, larger than the host on both axes, so both scrollbars must show.
        Assert.Equal(New Size(FrameWidth * 2, FrameHeight * 2), preview.Size)
        Assert.True(m_render.HorizontalScroll.Visible AndAlso m_render.VerticalScroll.Visible)
    End Sub

End Class
