' Stand-in for the FreeImage .NET wrapper's types FIBITMAP, RGBQUAD, Palette and the enumerations
' FREE_IMAGE_COLOR_DEPTH, FREE_IMAGE_QUANTIZE and FREE_IMAGE_FORMAT: only the members that
' InteropBitmapRender's SaveBitmap and SaveBlankBitmapAs use. The values are FreeImage's own.
Imports System.Runtime.InteropServices

''' <summary>A handle to an image held by the FreeImage library.</summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure FIBITMAP
    Friend Handle As IntPtr
End Structure

''' <summary>One palette entry, laid out as FreeImage's RGBQUAD (blue, green, red, reserved).</summary>
<StructLayout(LayoutKind.Sequential, Size:=4)> _
Public Structure RGBQUAD
    Public rgbBlue As Byte
    Public rgbGreen As Byte
    Public rgbRed As Byte
End Structure

''' <summary>The palette of a palettised image; an entry set here is set in the image.</summary>
Public Class Palette
    Private ReadOnly m_entries As IntPtr
    Private ReadOnly m_count As Integer

    Friend Sub New(ByVal entries As IntPtr, ByVal count As Integer)
        m_entries = entries
        m_count = count
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_count
        End Get
    End Property

    Public Property Item(ByVal index As Integer) As RGBQUAD
        Get
            Return CType(Marshal.PtrToStructure(Entry(index), GetType(RGBQUAD)), RGBQUAD)
        End Get
        Set(ByVal value As RGBQUAD)
            Marshal.StructureToPtr(value, Entry(index), False)
        End Set
    End Property

    Private Function Entry(ByVal index As Integer) As IntPtr
        If index < 0 OrElse index >= m_count Then Throw New ArgumentOutOfRangeException("index")
        Return m_entries + index * Marshal.SizeOf(GetType(RGBQUAD))
    End Function
End Class

Public Enum FREE_IMAGE_COLOR_DEPTH
    FICD_08_BPP = 8
End Enum

Public Enum FREE_IMAGE_QUANTIZE
    FIQ_WUQUANT = 0
End Enum

Public Enum FREE_IMAGE_FORMAT
    FIF_PNG = 13
End Enum
