Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Imports FreeImageAPI


<ComClass(InteropBitmapRender.ClassId, InteropBitmapRender.InterfaceId, InteropBitmapRender.EventsId)> _
Partial Public Class InteropBitmapRender
    Inherits UserControl

    Public Const ClassId As String = "700042b1-eb72-47b6-96a5-17399016950a"
    Public Const InterfaceId As String = "4736cece-f9ac-4424-9d76-5c96c53e67d9"
    Public Const EventsId As String = "1030b5a8-139f-4483-9c1e-4cd580ff17b0"

    ' Enable support for toolbox self registration
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    <ComUnregisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#Region "Variable Declarations"
    Public Event Click()
    Public Event DblClick()
    Const MAX_LINES As Integer = 11
    Private m_Bitmap As Bitmap
    Private m_BlankBitmap As Bitmap
    Private m_drawMargins As Boolean = False
    Private m_imageWidth As Integer
    Private m_imageHeight As Integer
    Private m_fileExtension As String = ".png"
    Private m_imageFormat As ImageFormat = ImageFormat.Png
    Private m_bitDepth As Integer = 32
    Private m_subtitleText As String = ""
    Private m_fontName As String = "Arial"
    Private m_fontSizePixels As Integer = 32
    Private m_fontColor As Color = Color.White
    Private m_karaokeColor As Color = Color.Yellow
    Private m_fontBold As Boolean = False
    Private m_imageSoftening As Single = 0.0F
    Private m_smoothingMode As Integer = SmoothingMode.HighQuality
    Private m_pixelOffsetMode As Integer = PixelOffsetMode.Half
    Private m_compositingQuality As Integer = CompositingQuality.HighQuality
    Private m_InterpolationMode As Integer = InterpolationMode.HighQualityBicubic
    Private m_borderSize As Integer = 2
    Private m_borderBlurDepth As Single = 0.0F
    Private m_borderShape As Integer = LineJoin.Round
    Private m_borderColor As Color = Color.Black
    Private m_baseline As Single = 10.0F
    Private m_ceiling As Single = 10.0F
    Private m_marginLeft As Single = 10.0F
    Private m_marginRight As Single = 10.0F
    Private m_marginCentre As Single = 0
    Private m_alignment As Integer = 2
    Private m_spacing As Single = 0.0F
    Private m_rowSpacing As Integer = 2
    Private m_ascentAdjust As Integer = 0
    Private m_boxType As Integer = 0
    Private m_boxPadLeft As Integer = 3
    Private m_boxPadRight As Integer = 3
    Private m_boxPadTop As Integer = 0
    Private m_boxPadBottom As Integer = 0
    Private m_boxOpacity As Integer = 100
    Private m_shadowX As Integer = 0
    Private m_shadowY As Integer = 0
    Private m_scaleTransformX As Single = 1.0F
    Private m_scaleTransformY As Single = 1.0F
    Private m_cropBitmap As Boolean = False
    Private m_xOffset3D As Integer
    Private m_RightToLeft As Boolean
    Private m_boldCharLeft As String
    Private m_boldCharRight As String
    Private m_karaokeCharLeft As String
    Private m_karaokeCharRight As String
#End Region

#Region " CCE Interop Support - Base control implementation - DO NOT EDIT "

    '''' <summary>
    '''' Click event handler
    '''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Raise the Click event on the Com Interop Control based on 
        ' the Extended UserControl's Click event
        RaiseEvent Click()
    End Sub

    '''' <summary>
    '''' Double-Click event handler
    '''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        ' Raise the Double Click event on the Com Interop Control based on 
        ' the Extended Usercontrol's Double Click event
        RaiseEvent DblClick()
    End Sub

    '''' <summary>
    '''' Extends the base Visible property to expose it to Interop Forms Designers
    '''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    '''' <summary>
    '''' Extends the base Enabled property to expose it to Interop Forms Designers
    '''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    '''' <summary>
    '''' Expose the foreground color as a variant to allow for easier handling in VB6 client
    '''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    '''' <summary>
    '''' Expose the background color as a variant to allow for easier handling in VB6 client
    '''' </summary>
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Hide the background image from the Interop Forms Designers and users
    ''' </summary>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If value Is Nothing = False Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    '''' <summary>
    '''' Forces a complete repaint of the control
    '''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    '''' <summary>
    '''' When the Usercontrol loses focus - make sure that the Vb6 host application knows about this
    '''' appropriately by faking the appropriate focus messages. Controls inside a UserControl
    '''' don't generate DefWndProcs when tabbing through.
    '''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        OnCreateControl()
    End Sub
#Region " Windows Messages Handling - Needed for proper focus handling in VB6 "
    ''' <summary>
    ''' Raises the Enter event when the control first receives the focus.
    ''' Since we don't want controls inside the UserControl to receive the
    ''' focus when we tab through them, the Usercontrol gets the focus instead.
    ''' We check if the focus is actually present on the control or on a child
    ''' and only raise the Enter or GotFocus event when the focus is on the control,
    ''' not on a contained control.
    ''' This allows correct focus support when designing using the UserControl in VB6.
    ''' </summary>
    ''' <param name="m">Message from Windows Message pump</param>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case ActiveXControlHelpers.WM_SETFOCUS
                Me.OnEnter(New EventArgs)
            Case ActiveXControlHelpers.WM_PARENTNOTIFY
                If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    If Me.ContainsFocus = False Then
                        Me.OnEnter(New EventArgs)
                    End If
                End If
            Case ActiveXControlHelpers.WM_DESTROY
                If Me.IsDisposed = False AndAlso Me.Disposing = False Then
                    Me.Dispose()
                End If
        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Wires up the handlers for the subcontrols added
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.ControlEventArgs" /> instance containing the event data.</param>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf Me.ValidationHandler)
    End Sub

    ''' <summary>
    ''' This function does the following in VB6 client scenario: 
    '''  Moves focus to next / previous control, i.e. control to be focused is calculated implicitly by the .NET framework. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ContainsFocus Then
            Exit Sub
        End If
        Me.OnLeave(e)
        If Me.CausesValidation Then
            Dim ce As New System.ComponentModel.CancelEventArgs
            Me.OnValidating(ce)
            'Shift focus to Next Control
            If ce.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                'Validation failed.. Restore focus to the control that had invalid input.
                Me.ActiveControl.Focus()
            Else
                'Validation successful
                Me.OnValidated(e)
            End If
        End If
    End Sub
#End Region

#Region "Subtitle Properties"
    Public Property BitDepth As Integer
        Get
            Return m_bitDepth
        End Get
        Set(ByVal value As Integer)
            m_bitDepth = value
        End Set
    End Property
    Public Property ImageWidth As Integer
        Get
            Return m_imageWidth
        End Get
        Set(ByVal value As Integer)
            m_imageWidth = value
        End Set
    End Property
    Public Property ImageHeight As Integer
        Get
            Return m_imageHeight
        End Get
        Set(ByVal value As Integer)
            m_imageHeight = value
        End Set
    End Property
    Public Property BoldCharLeft As String
        Get
            Return m_boldCharLeft
        End Get
        Set(ByVal value As String)
            m_boldCharLeft = value
        End Set
    End Property
    Public Property BoldCharRight As String
        Get
            Return m_boldCharRight
        End Get
        Set(ByVal value As String)
            m_boldCharRight = value
        End Set
    End Property

    Public Property KaraokeCharLeft As String
        Get
            Return m_karaokeCharLeft
        End Get
        Set(ByVal value As String)
            m_karaokeCharLeft = value
        End Set
    End Property
    Public Property KaraokeCharRight As String
        Get
            Return m_karaokeCharRight
        End Get
        Set(ByVal value As String)
            m_karaokeCharRight = value
        End Set
    End Property
    Public Property FileExtension As String
        Get
            Return m_fileExtension
        End Get
        Set(ByVal value As String)
            m_fileExtension = value
            If value = ".png" Then
                m_imageFormat = ImageFormat.Png
            ElseIf value = ".bmp" Then
                m_imageFormat = ImageFormat.Bmp
            ElseIf value = ".tiff" Then
                m_imageFormat = ImageFormat.Tiff
            End If
        End Set
    End Property
    Public Property CroppedBitmap As Boolean
        Get
            Return m_cropBitmap
        End Get
        Set(ByVal value As Boolean)
            m_cropBitmap = value
        End Set
    End Property
    Public Property FontColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(m_fontColor)
        End Get
        Set(ByVal value As Integer)
            m_fontColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
    Public Property KaraokeColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(m_karaokeColor)
        End Get
        Set(ByVal value As Integer)
            m_karaokeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
    Public Property MyFontName As String
        Get
            Return m_fontName
        End Get
        Set(ByVal value As String)
            m_fontName = value
        End Set
    End Property
    Public Property SubtitleText As String
        Get
            Return m_subtitleText
        End Get
        Set(ByVal value As String)
            m_subtitleText = value
        End Set
    End Property
    Public Property Alignment As Integer
        Get
            Return m_alignment
        End Get
        Set(ByVal value As Integer)
            m_alignment = value
        End Set
    End Property
    Public Property BorderSize As Integer
        Get
            Return m_borderSize
        End Get
        Set(ByVal value As Integer)
            m_borderSize = value
        End Set
    End Property
    Public Property BorderBlurDepth As Integer
        Get
            Return CInt(m_borderBlurDepth)
        End Get
        Set(ByVal value As Integer)
            m_borderBlurDepth = value
        End Set
    End Property
    Public Property ImageSoften As Single
        Get
            Return m_imageSoftening
        End Get
        Set(ByVal value As Single)
            m_imageSoftening = value
        End Set
    End Property
    Public Property SmoothingModeText As Integer
        Get
            Return m_smoothingMode
        End Get
        Set(ByVal value As Integer)
            m_smoothingMode = value
        End Set
    End Property
    Public Property InterpolationModeText As Integer
        Get
            Return m_InterpolationMode
        End Get
        Set(ByVal value As Integer)
            m_InterpolationMode = value
        End Set
    End Property
    Public Property PixelOffsetModeText As Integer
        Get
            Return m_pixelOffsetMode
        End Get
        Set(ByVal value As Integer)
            m_pixelOffsetMode = value
        End Set
    End Property
    Public Property CompositingQualityText As Integer
        Get
            Return m_compositingQuality
        End Get
        Set(ByVal value As Integer)
            m_compositingQuality = value
        End Set
    End Property

    Public Property BoxType As Integer
        Get
            Return m_boxType
        End Get
        Set(ByVal value As Integer)
            m_boxType = value
        End Set
    End Property
    Public Property Baseline As Single
        Get
            Return m_baseline
        End Get
        Set(ByVal value As Single)
            m_baseline = value
        End Set
    End Property
    Public Property Ceiling As Single
        Get
            Return m_ceiling
        End Get
        Set(ByVal value As Single)
            m_ceiling = value
        End Set
    End Property
    Public Property MarginLeft As Single
        Get
            Return m_marginLeft
        End Get
        Set(ByVal value As Single)
            m_marginLeft = value
        End Set
    End Property
    Public Property MarginRight As Single
        Get
            Return m_marginRight
        End Get
        Set(ByVal value As Single)
            m_marginRight = value
        End Set
    End Property
    Public Property MarginCentre As Single
        Get
            Return m_marginCentre
        End Get
        Set(ByVal value As Single)
            m_marginCentre = value
        End Set
    End Property
    Public Property RowSpacing As Integer
        Get
            Return m_rowSpacing
        End Get
        Set(ByVal value As Integer)
            m_rowSpacing = value
        End Set
    End Property
    Public Property AscentAdjust As Integer
        Get
            Return m_ascentAdjust
        End Get
        Set(ByVal value As Integer)
            m_ascentAdjust = value
        End Set
    End Property
    Public Property BoxPadLeft As Integer
        Get
            Return m_boxPadLeft
        End Get
        Set(ByVal value As Integer)
            m_boxPadLeft = value
        End Set
    End Property
    Public Property BoxPadRight As Integer
        Get
            Return m_boxPadRight
        End Get
        Set(ByVal value As Integer)
            m_boxPadRight = value
        End Set
    End Property
    Public Property BoxPadTop As Integer
        Get
            Return m_boxPadTop
        End Get
        Set(ByVal value As Integer)
            m_boxPadTop = value
        End Set
    End Property
    Public Property BoxPadBottom As Integer
        Get
            Return m_boxPadBottom
        End Get
        Set(ByVal value As Integer)
            m_boxPadBottom = value
        End Set
    End Property
    Public Property ShadowX As Integer
        Get
            Return m_shadowX
        End Get
        Set(ByVal value As Integer)
            m_shadowX = value
        End Set
    End Property
    Public Property ShadowY As Integer
        Get
            Return m_shadowY
        End Get
        Set(ByVal value As Integer)
            m_shadowY = value
        End Set
    End Property
    Public Property FontSize As Integer
        Get
            Return m_fontSizePixels
        End Get
        Set(ByVal value As Integer)
            m_fontSizePixels = value
        End Set
    End Property
    Public Property FontBold As Boolean
        Get
            Return m_fontBold
        End Get
        Set(ByVal value As Boolean)
            m_fontBold = value
        End Set
    End Property
    Public Property BorderShape As Integer
        Get
            Return m_borderShape
        End Get
        Set(ByVal value As Integer)
            m_borderShape = value
        End Set
    End Property
    Public Property BorderColor As Integer
        Get
            Return m_borderColor.ToArgb
        End Get
        Set(ByVal value As Integer)
            m_borderColor = Color.FromArgb(value)
        End Set
    End Property
    Public Property BoxOpacity As Integer
        Get
            Return m_boxOpacity
        End Get
        Set(ByVal value As Integer)
            m_boxOpacity = value
        End Set
    End Property
    Public Property CharacterSpacing As Single
        Get
            Return m_spacing
        End Get
        Set(ByVal value As Single)
            m_spacing = value
        End Set
    End Property
    Public Property ScaleTransformX As Single
        Get
            Return m_scaleTransformX
        End Get
        Set(ByVal value As Single)
            m_scaleTransformX = value
        End Set
    End Property
    Public Property ScaleTransformY As Single
        Get
            Return m_scaleTransformY
        End Get
        Set(ByVal value As Single)
            m_scaleTransformY = value
        End Set
    End Property
    Public Property xOffset3D As Integer
        Get
            Return m_xOffset3D
        End Get
        Set(ByVal value As Integer)
            m_xOffset3D = value
        End Set
    End Property

    Public Property PreviewSizeMode As Integer
        Get
            Return Me.pbPreview.SizeMode
        End Get
        Set(ByVal value As Integer)
            Me.pbPreview.SizeMode = value
        End Set
    End Property

    Public Property PictureBoxWidth As Integer
        Get
            Return Me.pbPreview.Width
        End Get
        Set(ByVal value As Integer)
            Me.pbPreview.Width = value
        End Set
    End Property

    Public Property PictureBoxHeight As Integer
        Get
            Return Me.pbPreview.Height
        End Get
        Set(ByVal value As Integer)
            Me.pbPreview.Height = value
        End Set
    End Property

    Public Property isRightToLeft() As Boolean
        Get
            Return m_RightToLeft
        End Get
        Set(ByVal value As Boolean)
            m_RightToLeft = value
        End Set
    End Property
    Public Property CanAutoScroll() As Boolean
        Get
            Return Me.AutoScroll
        End Get
        Set(ByVal value As Boolean)
            Me.AutoScroll = value
        End Set
    End Property

    Public Property DrawMargins() As Boolean
        Get
            Return m_drawMargins
        End Get
        Set(ByVal value As Boolean)
            m_drawMargins = value
        End Set
    End Property
#End Region
    Public Event BitmapDrawn()
    Public Event BitmapSaved()
    Public Sub SaveBitmap(ByVal bitmapName As String)
        If m_Bitmap Is Nothing Then
            Exit Sub
        End If

        If m_bitDepth = 32 Then
            m_Bitmap.Save(bitmapName, m_imageFormat)
        ElseIf m_bitDepth = 8 Then
            Dim FIBM As FIBITMAP
            FIBM = FreeImageAPI.FreeImage.CreateFromBitmap(m_Bitmap)
            FIBM = FreeImage.ConvertColorDepth(FIBM, FREE_IMAGE_COLOR_DEPTH.FICD_08_BPP, FREE_IMAGE_QUANTIZE.FIQ_WUQUANT, True)
            Dim bmpPalette As Palette
            bmpPalette = FreeImage.GetPaletteEx(FIBM)
            Dim entry, index As Integer
            Dim color1, color2 As RGBQUAD
            ' Find the magenta entry in color palette
            For entry = 0 To bmpPalette.Count - 1
                color1 = bmpPalette.Item(entry)
                If color1.rgbBlue = 255 AndAlso color1.rgbGreen = 0 AndAlso color1.rgbRed = 255 Then
                    FreeImage.SetTransparentIndex(FIBM, entry)
                    Exit For
                End If
            Next
            Dim TransparencyTable() As Byte
            ' Make any slightly blue fringes transparent by inverting the blue level for these colors
            TransparencyTable = FreeImage.GetTransparencyTableEx(FIBM)
            For index = 0 To bmpPalette.Count - 1
                color2 = bmpPalette.Item(index)
                If color2.rgbBlue = color2.rgbRed AndAlso color2.rgbGreen * 1.5 < color2.rgbBlue Then
                    TransparencyTable(index) = 255 - (CInt(color2.rgbBlue) + color2.rgbRed) / 2
                    color2.rgbBlue = 0
                    color2.rgbRed = 0
                    color2.rgbGreen = 0
                    bmpPalette.Item(index) = color2
                Else
                    If color2.rgbBlue = color2.rgbRed AndAlso (color2.rgbGreen < color2.rgbBlue) Then
                        color2.rgbBlue = color2.rgbGreen
                        color2.rgbRed = color2.rgbBlue
                        bmpPalette.Item(index) = color2
                    End If
                End If
            Next
            FreeImage.SetTransparencyTable(FIBM, TransparencyTable)
            FreeImage.SaveEx(FIBM, bitmapName, FREE_IMAGE_FORMAT.FIF_PNG)
            FreeImage.Unload(FIBM)
        End If
    End Sub
    Public Sub SaveTheBitmap(ByVal param As Object)
        Dim bitmapName As String
        Dim bitmapToSave As Bitmap = param(0)
        bitmapName = CType(param(1), String)
        bitmapToSave.Save(bitmapName, m_imageFormat)
        bitmapToSave.Dispose()
    End Sub
    Public Sub SaveBlankBitmapAs(ByVal bitmapName As String)
        If m_BlankBitmap Is Nothing Then
            Exit Sub
        End If
        If m_bitDepth = 32 Then
            m_BlankBitmap.Save(bitmapName, m_imageFormat)
        ElseIf m_bitDepth = 8 Then
            Dim FIBM As FIBITMAP
            FIBM = FreeImageAPI.FreeImage.CreateFromBitmap(m_BlankBitmap)
            FIBM = FreeImage.ConvertColorDepth(FIBM, FREE_IMAGE_COLOR_DEPTH.FICD_08_BPP, FREE_IMAGE_QUANTIZE.FIQ_WUQUANT, True)
            Dim bmpPalette As Palette
            bmpPalette = FreeImage.GetPaletteEx(FIBM)
            Dim entry, index As Integer
            Dim color1, color2 As RGBQUAD
            ' Find the magenta entry in color palette
            For entry = 0 To bmpPalette.Count - 1
                color1 = bmpPalette.Item(entry)
                If color1.rgbBlue = 255 AndAlso color1.rgbGreen = 0 AndAlso color1.rgbRed = 255 Then
                    FreeImage.SetTransparentIndex(FIBM, entry)
                    Exit For
                End If
            Next
            Dim TransparencyTable() As Byte
            TransparencyTable = FreeImage.GetTransparencyTableEx(FIBM)
            For index = 0 To bmpPalette.Count - 1
                color2 = bmpPalette.Item(index)
                ' Make any dark magenta hues in the corners which should be transparent, so by subtracting the red and blue from maximum opacity
                If color2.rgbBlue > 0 AndAlso color2.rgbGreen = 0 AndAlso color2.rgbRed > 0 Then
                    TransparencyTable(index) = 255 - (CInt(color2.rgbBlue) + color2.rgbRed) / 2
                    color2.rgbBlue = 0
                    color2.rgbRed = 0
                    bmpPalette.Item(index) = color2
                End If
            Next
            FreeImage.SetTransparencyTable(FIBM, TransparencyTable)
            FreeImage.SaveEx(FIBM, bitmapName, FREE_IMAGE_FORMAT.FIF_PNG)
            FreeImage.Unload(FIBM)
        End If
    End Sub
    Public Sub SaveBlankBitmap(ByVal param As Object)
        Dim bitmapName As String
        Dim bitmapToSave As Bitmap = param(0)
        bitmapName = CType(param(1), String)
        bitmapToSave.Save(bitmapName, m_imageFormat)
        bitmapToSave.Dispose()
    End Sub
    Public Sub DrawBitmap(Optional ByRef xPos As Integer = 0, Optional ByRef yPos As Integer = 0, Optional ByRef outputWidth As Integer = 0, Optional ByRef outputHeight As Integer = 0, Optional ByVal IsItalic As Boolean = False, Optional ByVal rowNumber As Integer = 0, Optional ByVal ColorString As String = "00000000000")
        Dim bmpHeight, bmpWidth As Integer
        Dim intTop As Integer
        Dim singBaseline As Single
        Dim singCeiling As Single
        Dim singMarginLeft As Single
        Dim singMarginRight As Single

        Dim transparencyFactor As Integer = 254

        bmpWidth = m_imageWidth
        bmpHeight = m_imageHeight
        singBaseline = bmpHeight * (100 - m_baseline) / 100
        singCeiling = bmpHeight * m_ceiling / 100
        singMarginLeft = m_imageWidth * m_marginLeft / 100
        singMarginRight = m_imageWidth * m_marginRight / 100

        Dim effectiveFontStyle As FontStyle
        Dim textBrush, shadowBrush As SolidBrush
        Dim blackTransparentBrush As SolidBrush
        Dim singCellAscent, singCellDescent As Single
        Dim singEmHeight, singLineSpacing, singAdjustY As Single
        Dim singTextOffsetY As Single
        Dim boxTop As Single

        If m_fontBold = True Then
            effectiveFontStyle = FontStyle.Bold
        Else
            effectiveFontStyle = FontStyle.Regular
        End If
        Dim FontTest As New Font(m_fontName, FontSize, effectiveFontStyle, GraphicsUnit.Pixel)
        Dim bmGraphics As Graphics
        Dim fontItalic As Font
        ' The same font as FontTest, which the loops below reassign; fontNormal.Dispose() releases it.
        Dim fontNormal As Font = FontTest
        fontItalic = New Font(m_fontName, FontSize, FontStyle.Italic, GraphicsUnit.Pixel)
        Dim fontBoldOnly As New Font(m_fontName, FontSize, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim fontUnderline As New Font(m_fontName, FontSize, FontStyle.Underline, GraphicsUnit.Pixel)

        textBrush = New SolidBrush(m_fontColor)
        shadowBrush = New SolidBrush(Color.FromArgb(transparencyFactor, m_borderColor))
        blackTransparentBrush = New SolidBrush(Color.FromArgb(CInt(m_boxOpacity * 255 / 100), Color.Black))
        If m_boxType = 130 Or m_boxType = 132 Then
            blackTransparentBrush.Color = Color.FromArgb(255, Color.Black)
        End If
        m_Bitmap = New Bitmap(bmpWidth, bmpHeight, PixelFormat.Format32bppArgb)
        bmGraphics = Graphics.FromImage(m_Bitmap)
        singEmHeight = GetPixelsFromDesignUnits(FontTest.FontFamily.GetEmHeight(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellAscent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellAscent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singLineSpacing = GetPixelsFromDesignUnits(FontTest.FontFamily.GetLineSpacing(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellDescent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellDescent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singAdjustY = singLineSpacing - (singCellAscent + singCellDescent)

        Dim transparent As Color = Color.FromArgb(0, 255, 255, 255)
        bmGraphics.Clear(transparent)
        If m_bitDepth = 8 Then
            Dim bmpBrush As New SolidBrush(Color.Magenta)
            bmGraphics.FillRectangle(bmpBrush, New Rectangle(0, 0, bmpWidth, bmpHeight))
        End If
        bmGraphics.SmoothingMode = m_smoothingMode
        bmGraphics.PixelOffsetMode = m_pixelOffsetMode
        bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
        bmGraphics.CompositingQuality = m_compositingQuality
        Dim rowsOfText() As String = Split(m_subtitleText, vbCrLf)
        Dim rctBounds(rowsOfText.Length - 1) As Rectangle
        Dim intRow As Integer
        Dim effectiveLines As Integer
        Dim intStdWidth As Integer = 0
        Dim intStdCentreLeftEdge As Integer = 0
        If m_alignment = 3 Then
            For intRow = 0 To rowsOfText.Length - 1
                Dim strText() As Char
                Dim stringSize As SizeF
                strText = rowsOfText(intRow).ToCharArray
                stringSize = GetStringSizeF(strText, bmGraphics, FontTest, fontItalic, fontNormal)
                stringSize.Width = stringSize.Width + ((strText.Length * m_spacing) - m_spacing)
                If stringSize.Width > intStdWidth Then
                    intStdWidth = CInt(stringSize.Width)
                    intStdCentreLeftEdge = CInt(((bmpWidth - intStdWidth) / 2))
                End If
            Next
        End If
        For intRow = 0 To rowsOfText.Length - 1
            Dim strText() As Char
            Dim linesSpacing As Integer
            Dim stringSize As SizeF
            Dim boolFadeStop As Boolean
            Dim rectTextBox As Rectangle
            Dim singOffsetLeft As Single
            Dim textLeft As Integer
            strText = rowsOfText(intRow).ToCharArray
            stringSize = GetStringSizeF(strText, bmGraphics, FontTest, fontItalic, fontNormal)
            stringSize.Width = stringSize.Width + ((strText.Length * m_spacing) - m_spacing)
            boolFadeStop = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - m_rowSpacing * (rowsOfText.Length - 1 - intRow)
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - stringSize.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - stringSize.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            If m_drawMargins Then
                Dim rectMargins As New Rectangle
                rectMargins.X = singMarginLeft
                rectMargins.Y = singCeiling
                rectMargins.Width = bmpWidth - (singMarginLeft + singMarginRight)
                rectMargins.Height = singBaseline - singCeiling
                bmGraphics.DrawRectangle(New Pen(Color.Cyan, 1), rectMargins)
            End If

            ' draw a transparent box behind the text if required
            rectTextBox = New Rectangle

            If m_boxType < 132 Then
                ' Draw a box behind each line
                rectTextBox.X = textLeft - m_boxPadLeft - m_borderSize
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = CInt(stringSize.Width) + m_boxPadLeft + m_boxPadRight + m_borderSize * 2
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            ElseIf m_boxType > 131 Then
                ' Draw a box across the bottom that spans the screen
                rectTextBox.X = 0
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = bmpWidth
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            End If
            If m_xOffset3D <> 0 Then
                rectTextBox.X = 0
                rectTextBox.Width = bmpWidth
            End If
            If m_boxType > 128 And (m_borderBlurDepth = 0) Then
                ' only draw text box if not blurring the border (edited text line)
                If stringSize.Width - ((strText.Length * m_spacing) - m_spacing) > 0 Then ' dont draw box if only blurring the border
                    bmGraphics.FillRectangle(blackTransparentBrush, rectTextBox)
                End If
            End If
            rctBounds(intRow) = rectTextBox
            Dim boolItalicsOn As Boolean = False
            Dim boolBoldOn As Boolean = False
            Dim boolUnderlineOn As Boolean = False
            Dim fontText As String = ""
            Dim leftCentreAlignment As Single = 0
            If m_borderSize > 0 Then
                For intCount As Integer = 0 To rowsOfText(intRow).Length - 1

                    If strText(intCount) = "<" Then
                        boolItalicsOn = True
                        fontText = " "
                        FontTest = fontItalic
                        effectiveFontStyle = FontStyle.Italic
                    ElseIf strText(intCount) = ">" Then
                        boolItalicsOn = False
                        fontText = " "
                        FontTest = fontNormal
                        effectiveFontStyle = FontStyle.Regular
                    ElseIf strText(intCount) = m_boldCharLeft Then
                        boolBoldOn = True
                        fontText = ""
                        FontTest = fontBoldOnly
                        effectiveFontStyle = FontStyle.Bold
                    ElseIf strText(intCount) = m_boldCharRight Then
                        boolBoldOn = False
                        fontText = ""
                        FontTest = fontNormal
                        effectiveFontStyle = FontStyle.Regular
                    ElseIf strText(intCount) = m_karaokeCharLeft Then
                        textBrush.Color = m_karaokeColor
                        fontText = ""
                    ElseIf strText(intCount) = m_karaokeCharRight Then
                        textBrush.Color = m_fontColor
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(1) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(2) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(3) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(4) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(5) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(6) Then
                        fontText = ""
                    Else
                        fontText = CStr(strText(intCount))
                    End If
                    If boolBoldOn And boolItalicsOn = False Then
                        effectiveFontStyle = FontStyle.Bold
                    ElseIf boolItalicsOn And boolBoldOn = False Then
                        effectiveFontStyle = FontStyle.Italic
                    ElseIf boolItalicsOn And boolBoldOn Then
                        effectiveFontStyle = FontStyle.Bold Or FontStyle.Italic
                    Else
                        effectiveFontStyle = FontStyle.Regular
                    End If
                    If IsItalic Then
                        effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                    End If
                    If boolUnderlineOn Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Underline
                    If boolBoldOn Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Bold
                    Dim sf As StringFormat = StringFormat.GenericTypographic
                    sf.FormatFlags = StringFormatFlags.FitBlackBox
                    sf.Alignment = StringAlignment.Near
                    Dim path As New GraphicsPath
                    path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment), intTop), sf)
                    Dim pnShadow As New Pen(shadowBrush, m_borderSize * 2)
                    pnShadow.LineJoin = m_borderShape
                    bmGraphics.DrawPath(pnShadow, path)
                    ' Shadows only apply if there is any horizontal or vertical offset
                    If ShadowX > 0 Or ShadowY > 0 Then
                        path.Reset()
                        path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment + ShadowX), intTop + ShadowY), sf)

                        bmGraphics.DrawPath(pnShadow, path)
                    End If
                    pnShadow.Dispose()
                    path.Dispose()
                    ' Calculate the length of the character just drawn and add to the length of preceeding characters to calculate next character position
                    Dim szeCharacter As SizeF = MeasureString(fontText, bmGraphics, FontTest)
                    singOffsetLeft = szeCharacter.Width
                    leftCentreAlignment += singOffsetLeft + m_spacing
                Next
                singOffsetLeft = 0
                leftCentreAlignment = 0

            End If

        Next
        If m_borderBlurDepth > 0 Then
            Dim oMatrix As Bitmaps.Matrix
            oMatrix.SetHigh()
            For intCount As Integer = 1 To m_borderBlurDepth
                m_Bitmap = BlurBitmapSrc32(m_Bitmap, oMatrix, 0, rctBounds(0).Y, 0, 0)
            Next

            m_Bitmap = SetAlphaLevels3(m_Bitmap, m_borderColor, transparencyFactor)
        End If
        For intRow = 0 To rowsOfText.Length - 1

            Dim decodedString() As Char
            Dim linesSpacing As Integer
            Dim singWidth As Single
            Dim textLeft As Integer
            decodedString = rowsOfText(intRow).ToCharArray
            Dim szeString As SizeF = GetStringSizeF(decodedString, bmGraphics, FontTest, fontItalic, fontNormal)
            szeString.Width = szeString.Width + ((decodedString.Length * m_spacing) - m_spacing)
            Dim boolFadeStop As Boolean = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - (m_rowSpacing * (rowsOfText.Length - 1 - intRow))
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - szeString.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - szeString.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            Dim boolItalicsOn As Boolean = False
            Dim boolBoldOn As Boolean = False
            Dim boolUnderlineOn As Boolean = False
            Dim fontText As String = ""
            Dim leftCentreAlignment As Single = 0
            Dim szeCharacter As SizeF
            textBrush.Color = m_fontColor

            Dim karaokeChar As String = ColorString.Substring(intRow, 1)

            If karaokeChar = "0" OrElse karaokeChar = "7" Then
                textBrush.Color = m_fontColor
            ElseIf karaokeChar = "1" Then
                textBrush.Color = Color.Red
            ElseIf karaokeChar = "2" Then
                textBrush.Color = Color.Green
            ElseIf karaokeChar = "3" Then
                textBrush.Color = Color.Yellow
            ElseIf karaokeChar = "4" Then
                textBrush.Color = Color.Blue
            ElseIf karaokeChar = "5" Then
                textBrush.Color = Color.Magenta
            ElseIf karaokeChar = "6" Then
                textBrush.Color = Color.Cyan
            End If


            For intCount As Integer = 0 To rowsOfText(intRow).Length - 1

                If decodedString(intCount) = "<" Then
                    boolItalicsOn = True
                    fontText = " "
                    FontTest = fontItalic
                    effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                ElseIf decodedString(intCount) = ">" Then
                    boolItalicsOn = False
                    fontText = " "
                    FontTest = fontNormal
                    effectiveFontStyle = FontStyle.Regular
                ElseIf decodedString(intCount) = m_boldCharLeft Then
                    boolBoldOn = True
                    fontText = ""
                    FontTest = fontBoldOnly
                    effectiveFontStyle = effectiveFontStyle Or FontStyle.Bold
                ElseIf decodedString(intCount) = m_boldCharRight Then
                    boolBoldOn = False
                    fontText = ""
                    FontTest = fontNormal
                    effectiveFontStyle = FontStyle.Regular
                ElseIf decodedString(intCount) = m_karaokeCharLeft Then
                    textBrush.Color = m_karaokeColor
                    fontText = ""
                ElseIf decodedString(intCount) = m_karaokeCharRight Then
                    textBrush.Color = m_fontColor
                    fontText = ""

                ElseIf decodedString(intCount) = ChrW(1) Then
                    fontText = ""
                    textBrush.Color = Color.Red
                ElseIf decodedString(intCount) = ChrW(2) Then
                    fontText = ""
                    textBrush.Color = Color.Green
                ElseIf decodedString(intCount) = ChrW(3) Then
                    fontText = ""
                    textBrush.Color = Color.Yellow
                ElseIf decodedString(intCount) = ChrW(4) Then
                    fontText = ""
                    textBrush.Color = Color.Blue
                ElseIf decodedString(intCount) = ChrW(5) Then
                    fontText = ""
                    textBrush.Color = Color.Magenta
                ElseIf decodedString(intCount) = ChrW(6) Then
                    fontText = ""
                    textBrush.Color = Color.Cyan
                Else
                    fontText = CStr(decodedString(intCount))

                End If
                If boolBoldOn And boolItalicsOn = False Then
                    effectiveFontStyle = FontStyle.Bold
                ElseIf boolItalicsOn And boolBoldOn = False Then
                    effectiveFontStyle = FontStyle.Italic
                ElseIf boolItalicsOn And boolBoldOn Then
                    effectiveFontStyle = FontStyle.Bold Or FontStyle.Italic
                Else
                    effectiveFontStyle = FontStyle.Regular
                End If
                If IsItalic Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                If boolUnderlineOn Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Underline
                If boolBoldOn Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Bold
                Dim sf As StringFormat = StringFormat.GenericTypographic
                sf.FormatFlags = StringFormatFlags.FitBlackBox
                sf.Alignment = StringAlignment.Near
                Dim path As New GraphicsPath
                path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment), intTop), sf)
                bmGraphics.FillPath(textBrush, path)
                path.Dispose()

                ' Calculate the length of the character just drawn and add to the length of preceeding characters to calculate next character position
                szeCharacter = MeasureString(fontText, bmGraphics, FontTest)
                singWidth = szeCharacter.Width
                leftCentreAlignment += singWidth + m_spacing
            Next

        Next
        Dim rctMarginBounds As Rectangle
        rctMarginBounds = GetTextBounds(rctBounds)
        rctMarginBounds.Height = CInt(rctMarginBounds.Height + (m_rowSpacing * 1.5))
        rctMarginBounds.Height = rctMarginBounds.Height + 4
        If m_cropBitmap Then
            m_Bitmap = CropBitmap(m_Bitmap, rctMarginBounds.X, rctMarginBounds.Y, rctMarginBounds.Width, rctMarginBounds.Height)

        End If
        If m_imageSoftening > 0 Then
            BlurBitmap(m_Bitmap, m_imageSoftening)
        End If
        fontNormal.Dispose()
        fontItalic.Dispose()
        fontBoldOnly.Dispose()
        fontUnderline.Dispose()
        FontTest.Dispose()
        bmGraphics.Dispose()
        textBrush.Dispose()

        shadowBrush.Dispose()
        blackTransparentBrush.Dispose()
        xPos = rctMarginBounds.X
        yPos = rctMarginBounds.Y
        outputWidth = m_Bitmap.Width
        outputHeight = m_Bitmap.Height
    End Sub

    Public Sub CreateBlankBitmap()
        Dim bmpHeight, bmpWidth As Integer
        bmpWidth = m_imageWidth
        bmpHeight = m_imageHeight

        m_BlankBitmap = New Bitmap(bmpWidth, bmpHeight, PixelFormat.Format32bppArgb)
        Dim bmGraphics As Graphics
        bmGraphics = Graphics.FromImage(m_BlankBitmap)
        Dim transparent As Color = Color.FromArgb(0, 255, 255, 255)
        bmGraphics.Clear(transparent)
        If m_bitDepth = 8 Then
            Dim bmpBrush As New SolidBrush(Color.Magenta)
            bmGraphics.FillRectangle(bmpBrush, New Rectangle(0, 0, bmpWidth, bmpHeight))
        End If

    End Sub
    Public Sub DrawBitmapBorderAndShadow(Optional ByRef xPos As Integer = 0, Optional ByRef yPos As Integer = 0, Optional ByRef outputWidth As Integer = 0, Optional ByRef outputHeight As Integer = 0, Optional ByVal IsItalic As Boolean = False, Optional ByVal rowNumber As Integer = 0, Optional ByVal ColorString As String = "00000000000")
        Dim BorderIsBlurred As Boolean = True
        Dim bmpHeight, bmpWidth As Integer
        Dim intTop As Integer
        Dim singBaseline As Integer
        Dim singCeiling As Integer
        Dim singMarginLeft As Integer
        Dim singMarginRight As Integer

        Dim transparencyFactor As Integer = 245

        bmpWidth = m_imageWidth
        bmpHeight = m_imageHeight
        singBaseline = CInt(bmpHeight * (100 - m_baseline) / 100)
        singCeiling = CInt(bmpHeight * m_ceiling / 100)
        singMarginLeft = CInt(m_imageWidth * m_marginLeft / 100)
        singMarginRight = CInt(m_imageWidth * m_marginRight / 100)

        Dim effectiveFontStyle As FontStyle
        Dim textBrush, shadowBrushBase As SolidBrush
        Dim blackTransparentBrush As SolidBrush
        Dim singCellAscent, singCellDescent As Single
        Dim singEmHeight, singLineSpacing, singAdjustY As Single
        Dim singTextOffsetY As Single
        Dim boxTop As Single

        If m_fontBold = True Then
            effectiveFontStyle = FontStyle.Bold
        Else
            effectiveFontStyle = FontStyle.Regular
        End If
        Dim FontTest As New Font(m_fontName, FontSize, effectiveFontStyle, GraphicsUnit.Pixel)
        Dim bmGraphics As Graphics

        Dim fontItalic As Font
        ' The same font as FontTest, which the loops below reassign; fontNormal.Dispose() releases it.
        Dim fontNormal As Font = FontTest
        fontItalic = New Font(m_fontName, FontSize, FontStyle.Italic, GraphicsUnit.Pixel)
        Dim fontBoldOnly As New Font(m_fontName, FontSize, FontStyle.Bold, GraphicsUnit.Pixel)
        textBrush = New SolidBrush(m_fontColor)
        shadowBrushBase = New SolidBrush(Color.FromArgb(transparencyFactor, m_borderColor))
        blackTransparentBrush = New SolidBrush(Color.FromArgb(CInt(m_boxOpacity * 255 / 100), Color.Black))
        If m_boxType = 130 Or m_boxType = 132 Then
            blackTransparentBrush.Color = Color.FromArgb(255, Color.Black)
        End If
        m_Bitmap = New Bitmap(bmpWidth, bmpHeight, PixelFormat.Format32bppArgb)
        bmGraphics = Graphics.FromImage(m_Bitmap)
        singEmHeight = GetPixelsFromDesignUnits(FontTest.FontFamily.GetEmHeight(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellAscent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellAscent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singLineSpacing = GetPixelsFromDesignUnits(FontTest.FontFamily.GetLineSpacing(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellDescent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellDescent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singAdjustY = singLineSpacing - (singCellAscent + singCellDescent)

        Dim transparent As Color = Color.FromArgb(0, 255, 255, 255)
        bmGraphics.Clear(transparent)
        If m_bitDepth = 8 Then
            Dim bmpBrush As New SolidBrush(Color.Magenta)
            bmGraphics.FillRectangle(bmpBrush, New Rectangle(0, 0, bmpWidth, bmpHeight))
        End If
        bmGraphics.SmoothingMode = m_smoothingMode
        bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        bmGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

        Dim rowsOfText() As String = Split(m_subtitleText, vbCrLf)
        Dim rctBounds(rowsOfText.Length - 1) As Rectangle
        Dim intRow As Integer
        Dim effectiveLines As Integer
        Dim intStdWidth As Integer = 0
        Dim intStdCentreLeftEdge As Integer = 0
        If m_alignment = 3 Then
            For intRow = 0 To rowsOfText.Length - 1
                Dim strText() As Char
                Dim stringSize As SizeF
                strText = rowsOfText(intRow).ToCharArray
                stringSize = GetStringSizeF(strText, bmGraphics, FontTest, fontItalic, fontNormal)
                stringSize.Width = stringSize.Width + ((strText.Length * m_spacing) - m_spacing)
                If stringSize.Width > intStdWidth Then
                    intStdWidth = CInt(stringSize.Width)
                    intStdCentreLeftEdge = CInt(((bmpWidth - intStdWidth) / 2))
                End If
            Next
        End If
        For intRow = 0 To rowsOfText.Length - 1
            Dim strText() As Char
            Dim linesSpacing As Integer
            Dim stringSize As SizeF
            Dim boolFadeStop As Boolean
            Dim rectTextBox As Rectangle
            Dim singOffsetLeft As Single
            Dim textLeft As Integer
            strText = rowsOfText(intRow).ToCharArray
            stringSize = GetStringSizeF(strText, bmGraphics, FontTest, fontItalic, fontNormal)
            stringSize.Width = stringSize.Width + ((strText.Length * m_spacing) - m_spacing)
            boolFadeStop = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - m_rowSpacing * (rowsOfText.Length - 1 - intRow)
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - stringSize.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - stringSize.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            If m_drawMargins Then
                Dim rectMargins As New Rectangle
                rectMargins.X = singMarginLeft
                rectMargins.Y = singCeiling
                rectMargins.Width = bmpWidth - (singMarginLeft + singMarginRight)
                rectMargins.Height = singBaseline - singCeiling
                bmGraphics.DrawRectangle(New Pen(Color.Cyan, 1), rectMargins)
            End If

            ' draw a transparent box behind the text if required
            rectTextBox = New Rectangle

            If m_boxType < 132 Then
                ' Draw a box behind each line
                rectTextBox.X = textLeft - m_boxPadLeft - m_borderSize
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = CInt(stringSize.Width) + m_boxPadLeft + m_boxPadRight + m_borderSize * 2
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            ElseIf m_boxType > 131 Then
                ' Draw a box across the bottom that spans the screen
                rectTextBox.X = 0
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = bmpWidth
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            End If
            If m_xOffset3D <> 0 Then
                rectTextBox.X = 0
                rectTextBox.Width = bmpWidth
            End If
            If m_boxType > 128 And (m_borderBlurDepth = 0) Then
                ' only draw text box if not blurring the border (edited text line)
                If stringSize.Width - ((strText.Length * m_spacing) - m_spacing) > 0 Then ' dont draw box if only blurring the border
                    bmGraphics.FillRectangle(blackTransparentBrush, rectTextBox)
                End If
            End If
            rctBounds(intRow) = rectTextBox
            Dim boolItalicsOn As Boolean = False
            Dim boolBoldOn As Boolean = False
            Dim fontText As String = ""
            Dim leftCentreAlignment As Single = 0
            If m_borderSize > 0 Then
                For intCount As Integer = 0 To rowsOfText(intRow).Length - 1

                    If strText(intCount) = "<" Then
                        boolItalicsOn = True
                        fontText = " "
                        FontTest = fontItalic
                        effectiveFontStyle = FontStyle.Italic
                    ElseIf strText(intCount) = ">" Then
                        boolItalicsOn = False
                        fontText = " "
                        FontTest = fontNormal
                        effectiveFontStyle = FontStyle.Regular
                    ElseIf strText(intCount) = m_boldCharLeft Then
                        boolBoldOn = True
                        fontText = ""
                        FontTest = fontBoldOnly
                        effectiveFontStyle = FontStyle.Bold
                    ElseIf strText(intCount) = m_boldCharRight Then
                        boolBoldOn = False
                        fontText = ""
                        FontTest = fontNormal
                        effectiveFontStyle = FontStyle.Regular
                    ElseIf strText(intCount) = ChrW(1) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(2) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(3) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(4) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(5) Then
                        fontText = ""
                    ElseIf strText(intCount) = ChrW(6) Then
                        fontText = ""
                    Else
                        fontText = CStr(strText(intCount))
                    End If
                    If boolBoldOn And boolItalicsOn = False Then
                        effectiveFontStyle = FontStyle.Bold
                    ElseIf boolItalicsOn And boolBoldOn = False Then
                        effectiveFontStyle = FontStyle.Italic
                    ElseIf boolItalicsOn And boolBoldOn Then
                        effectiveFontStyle = FontStyle.Bold Or FontStyle.Italic
                    Else
                        effectiveFontStyle = FontStyle.Regular
                    End If
                    If IsItalic Then
                        effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                    End If
                    Dim sf As StringFormat = StringFormat.GenericTypographic
                    sf.FormatFlags = StringFormatFlags.FitBlackBox
                    sf.Alignment = StringAlignment.Near
                    Dim path As New GraphicsPath
                    path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment), intTop), sf)
                    Dim pnShadow As New Pen(shadowBrushBase, m_borderSize * 2)
                    pnShadow.LineJoin = m_borderShape
                    bmGraphics.SmoothingMode = m_smoothingMode
                    bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                    bmGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                    bmGraphics.PixelOffsetMode = m_pixelOffsetMode
                    bmGraphics.DrawPath(pnShadow, path)

                    ' Shadows only apply if there is any horizontal or vertical offset
                    If ShadowX > 0 Or ShadowY > 0 Then
                        path.Reset()
                        path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment + ShadowX), intTop + ShadowY), sf)

                        bmGraphics.DrawPath(pnShadow, path)
                    End If
                    pnShadow.Dispose()
                    path.Dispose()
                    ' Calculate the length of the character just drawn and add to the length of preceeding characters to calculate next character position
                    Dim szeCharacter As SizeF = MeasureString(fontText, bmGraphics, FontTest)
                    singOffsetLeft = szeCharacter.Width
                    leftCentreAlignment += singOffsetLeft + m_spacing
                Next
                singOffsetLeft = 0
                leftCentreAlignment = 0


            End If


        Next
        If m_borderBlurDepth > 0 Then
            Dim oMatrix As Bitmaps.Matrix
            oMatrix.SetHigh()
            For intCount As Integer = 1 To m_borderBlurDepth
                m_Bitmap = BlurBitmapSrc32(m_Bitmap, oMatrix, 0, rctBounds(0).Y, 0, 0)
            Next

            m_Bitmap = SetAlphaLevels3(m_Bitmap, m_borderColor, transparencyFactor)
        End If
        For intRow = 0 To rowsOfText.Length - 1

            Dim decodedString() As Char
            Dim linesSpacing As Integer
            Dim singWidth As Single
            Dim textLeft As Integer
            decodedString = rowsOfText(intRow).ToCharArray
            Dim szeString As SizeF = GetStringSizeF(decodedString, bmGraphics, FontTest, fontItalic, fontNormal)
            szeString.Width = szeString.Width + ((decodedString.Length * m_spacing) - m_spacing)
            Dim boolFadeStop As Boolean = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - (m_rowSpacing * (rowsOfText.Length - 1 - intRow))
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - szeString.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - szeString.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            Dim boolItalicsOn As Boolean = False
            Dim boolBoldOn As Boolean = False
            Dim fontText As String = ""
            Dim leftCentreAlignment As Single = 0
            Dim szeCharacter As SizeF
            textBrush.Color = m_fontColor

            Dim karaokeChar As String = ColorString.Substring(intRow, 1)

            If karaokeChar = "0" OrElse karaokeChar = "7" Then
                textBrush.Color = m_fontColor
            ElseIf karaokeChar = "1" Then
                textBrush.Color = Color.Red
            ElseIf karaokeChar = "2" Then
                textBrush.Color = Color.Green
            ElseIf karaokeChar = "3" Then
                textBrush.Color = Color.Yellow
            ElseIf karaokeChar = "4" Then
                textBrush.Color = Color.Blue
            ElseIf karaokeChar = "5" Then
                textBrush.Color = Color.Magenta
            ElseIf karaokeChar = "6" Then
                textBrush.Color = Color.Cyan
            End If

            For intCount As Integer = 0 To rowsOfText(intRow).Length - 1

                If decodedString(intCount) = "<" Then
                    boolItalicsOn = True
                    fontText = " "
                    FontTest = fontItalic
                    effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                ElseIf decodedString(intCount) = ">" Then
                    boolItalicsOn = False
                    fontText = " "
                    FontTest = fontNormal
                    effectiveFontStyle = FontStyle.Regular
                ElseIf decodedString(intCount) = m_boldCharLeft Then
                    boolBoldOn = True
                    fontText = ""
                    FontTest = fontBoldOnly
                    effectiveFontStyle = effectiveFontStyle Or FontStyle.Bold
                ElseIf decodedString(intCount) = m_boldCharRight Then
                    boolBoldOn = False
                    fontText = ""
                    FontTest = fontNormal
                    effectiveFontStyle = FontStyle.Regular
                ElseIf decodedString(intCount) = ChrW(1) Then
                    fontText = ""
                    textBrush.Color = Color.Red
                ElseIf decodedString(intCount) = ChrW(2) Then
                    fontText = ""
                    textBrush.Color = Color.Green
                ElseIf decodedString(intCount) = ChrW(3) Then
                    fontText = ""
                    textBrush.Color = Color.Yellow
                ElseIf decodedString(intCount) = ChrW(4) Then
                    fontText = ""
                    textBrush.Color = Color.Blue
                ElseIf decodedString(intCount) = ChrW(5) Then
                    fontText = ""
                    textBrush.Color = Color.Magenta
                ElseIf decodedString(intCount) = ChrW(6) Then
                    fontText = ""
                    textBrush.Color = Color.Cyan
                Else
                    fontText = CStr(decodedString(intCount))
                End If
                If boolBoldOn And boolItalicsOn = False Then
                    effectiveFontStyle = FontStyle.Bold
                ElseIf boolItalicsOn And boolBoldOn = False Then
                    effectiveFontStyle = FontStyle.Italic
                ElseIf boolItalicsOn And boolBoldOn Then
                    effectiveFontStyle = FontStyle.Bold Or FontStyle.Italic
                Else
                    effectiveFontStyle = FontStyle.Regular
                End If
                If IsItalic Then effectiveFontStyle = effectiveFontStyle Or FontStyle.Italic
                Dim sf As StringFormat = StringFormat.GenericTypographic
                sf.FormatFlags = StringFormatFlags.FitBlackBox
                sf.Alignment = StringAlignment.Near
                Dim path As New GraphicsPath
                path.AddString(fontText, FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(CInt(textLeft + leftCentreAlignment), intTop), sf)
                bmGraphics.SmoothingMode = m_smoothingMode
                bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                bmGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                bmGraphics.PixelOffsetMode = m_pixelOffsetMode
                bmGraphics.FillPath(textBrush, path)
                path.Dispose()

                ' Calculate the length of the character just drawn and add to the length of preceeding characters to calculate next character position
                szeCharacter = MeasureString(fontText, bmGraphics, FontTest)
                singWidth = szeCharacter.Width
                leftCentreAlignment += singWidth + m_spacing
            Next

        Next
        Dim rctMarginBounds As Rectangle
        rctMarginBounds = GetTextBounds(rctBounds)
        rctMarginBounds.Height = CInt(rctMarginBounds.Height + (m_rowSpacing * 1.5))
        rctMarginBounds.Height = rctMarginBounds.Height + 4
        If m_cropBitmap Then
            m_Bitmap = CropBitmap(m_Bitmap, rctMarginBounds.X, rctMarginBounds.Y, rctMarginBounds.Width, rctMarginBounds.Height)

        End If
        If m_imageSoftening > 0 Then
            BlurBitmap(m_Bitmap, m_imageSoftening)
        End If

        fontNormal.Dispose()
        fontItalic.Dispose()
        fontBoldOnly.Dispose()
        FontTest.Dispose()
        bmGraphics.Dispose()
        textBrush.Dispose()

        shadowBrushBase.Dispose()
        blackTransparentBrush.Dispose()
        xPos = rctMarginBounds.X
        yPos = rctMarginBounds.Y
        outputWidth = m_Bitmap.Width
        outputHeight = m_Bitmap.Height
    End Sub
    'Draw Right to Left text like Arabic
    Public Sub DrawBitmapRightToLeft(Optional ByRef xPos As Integer = 0, Optional ByRef yPos As Integer = 0, Optional ByRef outputWidth As Integer = 0, Optional ByRef outputHeight As Integer = 0, Optional ByVal IsItalic As Boolean = False, Optional ByVal rowNumber As Integer = 0)
        Dim BorderIsBlurred As Boolean = True
        Dim bmpHeight, bmpWidth As Integer
        Dim intTop As Integer
        Dim singBaseline As Integer
        Dim singCeiling As Integer
        Dim singMarginLeft As Integer
        Dim singMarginRight As Integer

        Dim transparencyFactor As Integer = 245

        bmpWidth = m_imageWidth
        bmpHeight = m_imageHeight
        singBaseline = CInt(bmpHeight * (100 - m_baseline) / 100)
        singCeiling = CInt(bmpHeight * m_ceiling / 100)
        singMarginLeft = CInt(m_imageWidth * m_marginLeft / 100)
        singMarginRight = CInt(m_imageWidth * m_marginRight / 100)

        Dim effectiveFontStyle As FontStyle
        Dim textBrush, shadowBrushBase As SolidBrush
        Dim blackTransparentBrush As SolidBrush
        Dim singCellAscent, singCellDescent As Single
        Dim singEmHeight, singLineSpacing, singAdjustY As Single
        Dim singTextOffsetY As Single
        Dim boxTop As Single

        If m_fontBold = True Then
            effectiveFontStyle = FontStyle.Bold
        Else
            effectiveFontStyle = FontStyle.Regular
        End If
        Dim FontTest As New Font(m_fontName, FontSize, effectiveFontStyle, GraphicsUnit.Pixel)
        Dim bmGraphics As Graphics

        Dim fontItalic As Font
        Dim fontNormal As New Font(m_fontName, FontSize, effectiveFontStyle, GraphicsUnit.Pixel)
        fontItalic = New Font(m_fontName, FontSize, FontStyle.Italic, GraphicsUnit.Pixel)
        textBrush = New SolidBrush(m_fontColor)
        shadowBrushBase = New SolidBrush(Color.FromArgb(transparencyFactor, m_borderColor))
        blackTransparentBrush = New SolidBrush(Color.FromArgb(CInt(m_boxOpacity * 255 / 100), Color.Black))
        If m_boxType = 130 Or m_boxType = 132 Then
            blackTransparentBrush.Color = Color.FromArgb(255, Color.Black)
        End If
        m_Bitmap = New Bitmap(bmpWidth, bmpHeight, PixelFormat.Format32bppArgb)
        bmGraphics = Graphics.FromImage(m_Bitmap)
        singEmHeight = GetPixelsFromDesignUnits(FontTest.FontFamily.GetEmHeight(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellAscent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellAscent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singLineSpacing = GetPixelsFromDesignUnits(FontTest.FontFamily.GetLineSpacing(FontTest.Style), FontTest, bmGraphics.DpiY)
        singCellDescent = GetPixelsFromDesignUnits(FontTest.FontFamily.GetCellDescent(FontTest.Style), FontTest, bmGraphics.DpiY)
        singAdjustY = singLineSpacing - (singCellAscent + singCellDescent)

        Dim transparent As Color = Color.FromArgb(0, 255, 255, 255)
        bmGraphics.Clear(transparent)
        If m_bitDepth = 8 Then
            Dim bmpBrush As New SolidBrush(Color.Magenta)
            bmGraphics.FillRectangle(bmpBrush, New Rectangle(0, 0, bmpWidth, bmpHeight))
        End If
        bmGraphics.SmoothingMode = m_smoothingMode
        bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        bmGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

        Dim rowsOfText() As String = Split(m_subtitleText, vbCrLf)
        Dim rctBounds(rowsOfText.Length - 1) As Rectangle
        Dim intRow As Integer
        Dim effectiveLines As Integer
        Dim intStdWidth As Integer = 0
        Dim intStdCentreLeftEdge As Integer = 0
        If m_alignment = 3 Then
            For intRow = 0 To rowsOfText.Length - 1
                Dim strText() As Char
                Dim stringSize As SizeF
                strText = rowsOfText(intRow).ToCharArray
                stringSize = GetStringSizeF(strText, bmGraphics, FontTest, fontItalic, fontNormal)
                stringSize.Width = stringSize.Width + ((strText.Length * m_spacing) - m_spacing)
                If stringSize.Width > intStdWidth Then
                    intStdWidth = CInt(stringSize.Width)
                    intStdCentreLeftEdge = CInt(((bmpWidth - intStdWidth) / 2))
                End If
            Next
        End If
        For intRow = 0 To rowsOfText.Length - 1
            Dim strText() As Char
            Dim linesSpacing As Integer
            Dim stringSize As SizeF
            Dim boolFadeStop As Boolean
            Dim rectTextBox As Rectangle
            Dim textLeft As Integer
            strText = rowsOfText(intRow).ToCharArray
            stringSize = MeasureString(rowsOfText(intRow), bmGraphics, FontTest)
            boolFadeStop = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - m_rowSpacing * (rowsOfText.Length - 1 - intRow)
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - stringSize.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - stringSize.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            If m_drawMargins Then
                Dim rectMargins As New Rectangle
                rectMargins.X = singMarginLeft
                rectMargins.Y = singCeiling
                rectMargins.Width = bmpWidth - (singMarginLeft + singMarginRight)
                rectMargins.Height = singBaseline - singCeiling
                bmGraphics.DrawRectangle(New Pen(Color.Cyan, 1), rectMargins)
            End If

            ' draw a transparent box behind the text if required
            rectTextBox = New Rectangle

            If m_boxType < 132 Then
                ' Draw a box behind each line
                rectTextBox.X = textLeft - m_boxPadLeft - m_borderSize
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = CInt(stringSize.Width) + m_boxPadLeft + m_boxPadRight + m_borderSize * 2
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            ElseIf m_boxType > 131 Then
                ' Draw a box across the bottom that spans the screen
                rectTextBox.X = 0
                rectTextBox.Y = CInt(boxTop) - m_boxPadTop
                rectTextBox.Width = bmpWidth
                rectTextBox.Height = CInt(singEmHeight) + m_boxPadTop + m_boxPadBottom
            End If
            If m_xOffset3D <> 0 Then
                rectTextBox.X = 0
                rectTextBox.Width = bmpWidth
            End If
            If m_boxType > 128 And (m_borderBlurDepth = 0) Then
                ' only draw text box if not blurring the border (edited text line)
                If stringSize.Width - ((strText.Length * m_spacing) - m_spacing) > 0 Then ' dont draw box if only blurring the border
                    bmGraphics.FillRectangle(blackTransparentBrush, rectTextBox)
                End If
            End If
            rctBounds(intRow) = rectTextBox
            Dim boolUnderlineOn As Boolean = False
            Dim fontText As String = ""
            Dim leftCentreAlignment As Single = 0
            If m_borderSize > 0 Then

                Dim sf As StringFormat = StringFormat.GenericTypographic
                sf.Alignment = StringAlignment.Near
                sf.FormatFlags = StringFormatFlags.FitBlackBox
                Dim path As New GraphicsPath
                path.AddString(rowsOfText(intRow), FontTest.FontFamily, CInt(effectiveFontStyle), FontSize, New Point(textLeft + m_shadowX, intTop + m_shadowY), sf)
                Dim pnShadow As New Pen(shadowBrushBase, m_borderSize * 2)
                pnShadow.LineJoin = m_borderShape
                bmGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                bmGraphics.PixelOffsetMode = m_pixelOffsetMode
                bmGraphics.DrawPath(pnShadow, path)
                pnShadow.Dispose()
                path.Dispose()

            End If

        Next
        If m_borderBlurDepth > 0 Then
            Dim oMatrix As Bitmaps.Matrix
            oMatrix.SetHigh()
            For intCount As Integer = 1 To m_borderBlurDepth
                m_Bitmap = BlurBitmapSrc32(m_Bitmap, oMatrix, 0, rctBounds(0).Y, 0, 0)
            Next

            m_Bitmap = SetAlphaLevels3(m_Bitmap, m_borderColor, transparencyFactor)
        End If
        For intRow = 0 To rowsOfText.Length - 1

            Dim strText() As Char
            Dim linesSpacing As Integer
            Dim stringSize As SizeF
            Dim textLeft As Integer
            strText = rowsOfText(intRow).ToCharArray
            stringSize = MeasureString(rowsOfText(intRow), bmGraphics, FontTest)
            Dim boolFadeStop As Boolean = False
            If (rowNumber + rowsOfText.Length) > 10 Then
                rowNumber = MAX_LINES - rowsOfText.Length
                boolFadeStop = True
            End If
            effectiveLines = MAX_LINES - rowsOfText.Length
            If effectiveLines <= 0 Then effectiveLines = 1

            linesSpacing = (singBaseline - singCeiling - ((rowsOfText.Length * singEmHeight) - m_rowSpacing)) / effectiveLines
            boxTop = singBaseline - (singEmHeight * rowsOfText.Length) + (singEmHeight * intRow) - (rowNumber * linesSpacing) - m_rowSpacing * (rowsOfText.Length - 1 - intRow)
            If boolFadeStop AndAlso intRow = 0 Then
                boxTop = singCeiling
            End If
            If boxTop < singCeiling Then
                boxTop = singCeiling
            End If
            singTextOffsetY = singEmHeight - FontTest.Height + singAdjustY + m_ascentAdjust - m_borderSize
            intTop = CInt(boxTop + singTextOffsetY)
            If m_alignment = 0 Then
                textLeft = singMarginLeft
            ElseIf m_alignment = 2 Then
                textLeft = ((bmpWidth - stringSize.Width) / 2)
            ElseIf m_alignment = 1 Then
                textLeft = bmpWidth - singMarginRight - stringSize.Width
            ElseIf m_alignment = 3 Then
                textLeft = intStdCentreLeftEdge
            End If


            textLeft = textLeft + m_marginCentre

            ' Do a 3D effect shift of a + or - 1
            textLeft = textLeft + m_xOffset3D
            Dim boolUnderlineOn As Boolean = False
            Dim characterString As String = ""
            Dim characterWidth As Single = 0
            textBrush.Color = m_fontColor
            Dim charSize As SizeF
            charSize = MeasureString(characterString, bmGraphics, FontTest)
            Dim szeStringFormat = StringFormat.GenericTypographic
            szeStringFormat.Alignment = StringAlignment.Near
            szeStringFormat.FormatFlags = StringFormatFlags.FitBlackBox
            Dim path As New GraphicsPath
            bmGraphics.PixelOffsetMode = m_pixelOffsetMode
            bmGraphics.SmoothingMode = m_smoothingMode
            bmGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            bmGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
            bmGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            bmGraphics.DrawString(rowsOfText(intRow), FontTest, textBrush, New Point(textLeft, intTop), szeStringFormat)
            path.Dispose()


        Next
        Dim rctMarginBounds As Rectangle
        rctMarginBounds = GetTextBounds(rctBounds)
        rctMarginBounds.Height = CInt(rctMarginBounds.Height + (m_rowSpacing * 1.5))
        rctMarginBounds.Height = rctMarginBounds.Height + 4
        If m_cropBitmap Then
            m_Bitmap = CropBitmap(m_Bitmap, rctMarginBounds.X, rctMarginBounds.Y, rctMarginBounds.Width, rctMarginBounds.Height)

        End If

        fontNormal.Dispose()
        fontItalic.Dispose()
        FontTest.Dispose()
        bmGraphics.Dispose()
        textBrush.Dispose()

        shadowBrushBase.Dispose()
        blackTransparentBrush.Dispose()
        xPos = rctMarginBounds.X
        yPos = rctMarginBounds.Y
        outputWidth = m_Bitmap.Width
        outputHeight = m_Bitmap.Height
    End Sub

    Public Sub PreviewBitmap()
        Try
            If m_Bitmap Is Nothing Then
                m_Bitmap = New Bitmap(m_imageWidth, m_imageHeight, PixelFormat.Format32bppArgb)
            End If
            Dim bmpLocal As Bitmap
            Dim rectClone As Rectangle = New Rectangle(0, 0, m_Bitmap.Width, m_Bitmap.Height)
            bmpLocal = m_Bitmap.Clone(rectClone, m_Bitmap.PixelFormat)
            Dim previousImage As Image = pbPreview.Image
            pbPreview.Image = bmpLocal
            If previousImage IsNot Nothing Then previousImage.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub DisposeBitmap()
        m_Bitmap.Dispose()
    End Sub
    Public Sub DisposeBlankBitmap()
        m_BlankBitmap.Dispose()
    End Sub
    Private Function MeasureString(ByVal szText As String, ByVal g As Graphics, ByVal f As Font) As SizeF
        Dim sfStringFormat As StringFormat
        sfStringFormat = StringFormat.GenericTypographic
        sfStringFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
        Return g.MeasureString(szText, f, Integer.MaxValue, sfStringFormat)
    End Function
    Private Function GetTextBounds(ByVal rects() As Rectangle) As Rectangle
        Dim idx As Integer
        Dim rect As New Rectangle
        Dim total As Integer = 0
        Dim minLeft As Integer = 99999
        Dim maxWidth As Integer = 0
        rect.Y = rects(0).Y
        For idx = 0 To rects.Length - 1
            If rects(idx).X < minLeft Then
                minLeft = rects(idx).X
            End If
            If rects(idx).Width > maxWidth Then
                maxWidth = rects(idx).Width
            End If
            total = total + rects(idx).Height
        Next
        rect.X = minLeft
        rect.Width = maxWidth
        rect.Height = total
        Return rect
    End Function

    Private Function GetStringSizeF(ByVal chars() As Char, ByVal g As Graphics, ByVal fontBase As Font, ByVal fontItalic As Font, ByVal fontNormal As Font) As SizeF
        Dim ItalicsOn As Boolean = False
        Dim totalSize As SizeF
        Dim textString As String = ""
        If chars.Length = 0 Then Return totalSize

        Dim x As Integer = 0
        For x = 0 To chars.Length - 1
            If chars(x) = "<" Then
                ItalicsOn = True
                textString = " "
                fontBase = fontItalic
            ElseIf chars(x) = ">" Then
                ItalicsOn = False
                textString = " "
                fontBase = fontNormal
            Else
                textString = CStr(chars(x))
            End If
            totalSize.Width = totalSize.Width + MeasureString(textString, g, fontBase).Width
        Next
        totalSize.Height = MeasureString(chars(0), g, fontBase).Height
        Return totalSize
    End Function

    Private Function GetPixelsFromPoints(ByVal points As Single, ByVal dpi As Single) As Single
        Return (dpi * points / 72)
    End Function
    Private Function GetPixelsFromDesignUnits(ByVal designUnits As Single, ByVal font As Font, ByVal dpi As Single) As Single
        Return (GetPixelsFromPoints(font.Size, dpi) / font.FontFamily.GetEmHeight(font.Style)) * designUnits
    End Function
    ' Centre the preview image on the form
    Private Sub CentrePictureBox()
        pbPreview.Left = CInt((Me.Width - pbPreview.Width) / 2)
        pbPreview.Top = CInt((Me.Top - pbPreview.Top) / 2)
    End Sub
    Public Sub Zoom(ByVal zoomValue As Single)
        ' Docked with Fill, the layout would put the control's own size straight back.
        pbPreview.Dock = DockStyle.None
        pbPreview.Width = CInt(m_imageWidth * zoomValue)
        pbPreview.Height = CInt(m_imageHeight * zoomValue)
        PreviewBitmap()
    End Sub


End Class
