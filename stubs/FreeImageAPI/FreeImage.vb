' Stand-in for the FreeImage .NET wrapper's FreeImage class: only the calls that
' InteropBitmapRender's SaveBitmap and SaveBlankBitmapAs make. Each one is handed on to the
' FreeImage C library in Debian's libfreeimage.so.3, which does the work.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public NotInheritable Class FreeImage

    Private Const Library As String = "libfreeimage.so.3"

    ' FreeImage's 32-bit pixels are blue, green, red, alpha in memory, as GDI+'s 32bppArgb.
    Private Const RedMask As UInteger = &HFF0000UI
    Private Const GreenMask As UInteger = &HFF00UI
    Private Const BlueMask As UInteger = &HFFUI

    Private Sub New()
    End Sub

    ''' <summary>Copies a bitmap into a new 32-bit FreeImage image.</summary>
    Public Shared Function CreateFromBitmap(ByVal bitmap As Bitmap) As FIBITMAP
        Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Try
            Return Checked(FreeImage_ConvertFromRawBits(data.Scan0, data.Width, data.Height, data.Stride, 32, RedMask, GreenMask, BlueMask, True))
        Finally
            bitmap.UnlockBits(data)
        End Try
    End Function

    ''' <summary>
    ''' Quantizes the image to a palettised one of the given depth with the given algorithm; the
    ''' source image is unloaded when unloadSource is set.
    ''' </summary>
    Public Shared Function ConvertColorDepth(ByVal dib As FIBITMAP, ByVal conversion As FREE_IMAGE_COLOR_DEPTH, ByVal algorithm As FREE_IMAGE_QUANTIZE, ByVal unloadSource As Boolean) As FIBITMAP
        ' The quantizer works on 24-bit images.
        Dim rgb As FIBITMAP = Checked(FreeImage_ConvertTo24Bits(dib))
        Dim result As FIBITMAP = Checked(FreeImage_ColorQuantizeEx(rgb, algorithm, 1 << conversion, 0, IntPtr.Zero))
        FreeImage_Unload(rgb)
        If unloadSource Then FreeImage_Unload(dib)
        Return result
    End Function

    ''' <summary>The image's palette, written through to the image.</summary>
    Public Shared Function GetPaletteEx(ByVal dib As FIBITMAP) As Palette
        Dim entries As IntPtr = FreeImage_GetPalette(dib)
        If entries = IntPtr.Zero Then Throw New ArgumentException("The image has no palette.", "dib")
        Return New Palette(entries, CInt(FreeImage_GetColorsUsed(dib)))
    End Function

    ''' <summary>Makes the palette entry the image's one transparent colour.</summary>
    Public Shared Sub SetTransparentIndex(ByVal dib As FIBITMAP, ByVal index As Integer)
        FreeImage_SetTransparentIndex(dib, index)
    End Sub

    ''' <summary>A copy of the image's transparency table, one alpha value a palette entry.</summary>
    Public Shared Function GetTransparencyTableEx(ByVal dib As FIBITMAP) As Byte()
        Dim table(CInt(FreeImage_GetTransparencyCount(dib)) - 1) As Byte
        If table.Length > 0 Then Marshal.Copy(FreeImage_GetTransparencyTable(dib), table, 0, table.Length)
        Return table
    End Function

    Public Shared Sub SetTransparencyTable(ByVal dib As FIBITMAP, ByVal table As Byte())
        FreeImage_SetTransparencyTable(dib, table, table.Length)
    End Sub

    ''' <summary>Writes the image to the file in the given format; False when it could not.</summary>
    Public Shared Function SaveEx(ByVal dib As FIBITMAP, ByVal filename As String, ByVal format As FREE_IMAGE_FORMAT) As Boolean
        Return FreeImage_Save(format, dib, filename, 0)
    End Function

    Public Shared Sub Unload(ByVal dib As FIBITMAP)
        FreeImage_Unload(dib)
    End Sub

    Private Shared Function Checked(ByVal dib As FIBITMAP) As FIBITMAP
        If dib.Handle = IntPtr.Zero Then Throw New InvalidOperationException("FreeImage could not make the image.")
        Return dib
    End Function

    <DllImport(Library)> Private Shared Function FreeImage_ConvertFromRawBits(ByVal bits As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal pitch As Integer, ByVal bpp As UInteger, ByVal redMask As UInteger, ByVal greenMask As UInteger, ByVal blueMask As UInteger, ByVal topDown As Boolean) As FIBITMAP
    End Function
    <DllImport(Library)> Private Shared Function FreeImage_ConvertTo24Bits(ByVal dib As FIBITMAP) As FIBITMAP
    End Function
    <DllImport(Library)> Private Shared Function FreeImage_ColorQuantizeEx(ByVal dib As FIBITMAP, ByVal quantize As FREE_IMAGE_QUANTIZE, ByVal paletteSize As Integer, ByVal reserveSize As Integer, ByVal reservePalette As IntPtr) As FIBITMAP
    End Function
    <DllImport(Library)> Private Shared Function FreeImage_GetPalette(ByVal dib As FIBITMAP) As IntPtr
    End Function
    <DllImport(Library)> Private Shared Function FreeImage_GetColorsUsed(ByVal dib As FIBITMAP) As UInteger
    End Function
    <DllImport(Library)> Private Shared Sub FreeImage_SetTransparentIndex(ByVal dib As FIBITMAP, ByVal index As Integer)
    End Sub
    <DllImport(Library)> Private Shared Function FreeImage_GetTransparencyTable(ByVal dib As FIBITMAP) As IntPtr
    End Function
    <DllImport(Library)> Private Shared Function FreeImage_GetTransparencyCount(ByVal dib As FIBITMAP) As UInteger
    End Function
    <DllImport(Library)> Private Shared Sub FreeImage_SetTransparencyTable(ByVal dib As FIBITMAP, ByVal table As Byte(), ByVal count As Integer)
    End Sub
    <DllImport(Library)> Private Shared Function FreeImage_Save(ByVal format As FREE_IMAGE_FORMAT, ByVal dib As FIBITMAP, ByVal filename As String, ByVal flags As Integer) As Boolean
    End Function
    <DllImport(Library)> Private Shared Sub FreeImage_Unload(ByVal dib As FIBITMAP)
    End Sub

End Class
