''' ----------------------------------------------------------------------------------------------------
''' <summary>
''' Provides access to bitonal images.<br></br>
''' Each vector holds an image.<br></br>
''' Always use the Dispose instruction when a vector is no longer in use to delete it from memory,<br></br>
''' using It... Dispose.
''' </summary>
''' ----------------------------------------------------------------------------------------------------
Public NotInheritable Class Vector : Implements IDisposable

#Region " POSTULAS "

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' The image stored in the vector is represented by one bit. It is therefore monochromatic.<br></br>
	''' The vector uses a preset number of bytes that we name "stride (bandwidth)".<br></br>
	''' The stride is calculated in function of the image's number of pixels (width).<br></br>
	''' The stride is obtained by the computing: STRIDE = WIDTH / 8.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgStride As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Stride in bytes of the standard bitmap being converted.<br></br>
	''' Filled in by the conversion of the bitmap into a byte array.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgBitmapStride As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Scan line. It corresponds to the number of pixel in horizontal.<br></br>
	''' This value corresponds to the image.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgWidth As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Height of image.<br></br>
	''' This value comes from the image.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgHeight As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' This is the shift applied to the image (0...7).<br></br>
	''' If image width is 10, shift will be 2.<br></br>
	''' This shift results from the compression.<br></br>
	''' If the image leaves only 2 x 8 bits per line, there would have lost 2 bits.<br></br>
	''' For not loosing pixels these remaining bits (here equal to 2) will be added as additional<br></br>
	''' columns SHIFT = WIDTH.Mod(8) <br></br>
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgShift As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' The vector that composes an image may have a large size.<br></br>
	''' It is divided into several bytes.<br></br>
	''' To not send byte a byte in memory each time, it is necessary to use an intermediary variable.<br></br>
	''' The scope of the variable is limited to this class.<br></br>
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgIndex As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' This variable is an intermediary index used with Index.<br></br>
	''' The scope of the variable is limited to this class.<br></br>
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgMask As Byte

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Size of the vector in bytes.<br></br>
	''' Initialized at new().<br></br>
	''' The scope of the variable is limited to this class.<br></br>
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private wdgSize As Integer

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' State of the image.<br></br>
	''' The scope of the variable is limited to this class.<br></br>
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Private blnState As Boolean

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Defines the brightness. Default value = 0.7<br></br>
    ''' The scope of the variable is limited to this class.<br></br>
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------
    Private wdgBrightness As Double = 0.7F

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Defines the font color.<br></br>
    ''' The scope of the variable is limited to this class.<br></br>
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------
    Private clrFrontColor As Color = Drawing.Color.Black

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Defines the color contrast.<br></br>
    ''' 7 is the color contrast which gives the best quality.<br></br>
    ''' The scope of the variable is limited to this class.<br></br>
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------
    Private wdgContrastLevel As Integer = 7

    Private wdgPixel() As Byte = New Byte(0) {}

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Tells whether the converted bitmap contains only black and white pixels.
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------
    Private blnBlackAndWhite As Boolean = True

	Private cg As New Globalizer

#End Region

#Region " CONSTRUCTORS "

	''' <summary>
	''' The dimensions stay 0 and the buffer holds the single initializer byte. ToVector sizes the
	''' buffer itself, so it can fill this object.
	''' </summary>
	Public Sub New()
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Create a 0 bits vector.
	''' </summary>
	''' <param name="pWidth">The width in pixels of monochromatic vector</param>
	''' <param name="pHeight">The height in pixels of monochromatic vector</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub New(ByVal pWidth As Integer, ByVal pHeight As Integer)
		' The grid starts zeroed. Widths under 8 still take one byte per row.
		vecNewVectorSize2(pWidth, pHeight)
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Convert a bitmap into a vector.
	''' </summary>
	''' <param name="pBitmap">The image to be converted into vector.</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub New(ByVal pBitmap As Bitmap)
		' A null bitmap raises NullReferenceException here, outside ToVector's Try, so it is not
		' wrapped. This call only sets the dimensions, and ToVector allocates the buffer.
		vecNewVectorSize(pBitmap.Width, pBitmap.Height)
		ToVector(pBitmap)
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Convert a bitmap into a vector.
	''' </summary>
	''' <param name="pBitmap">The bitmap to be converted</param>
	''' <param name="pBrightness">The brightness of the vector. (from 0 to 1)</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub New(ByVal pBitmap As Bitmap, ByVal pBrightness As Double)
		vecNewVectorSize(pBitmap.Width, pBitmap.Height)
		' Settings must be stored before ToVector, which reads them.
		wdgBrightness = pBrightness
		ToVector(pBitmap)
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Convert a bitmap into a vector.
	''' </summary>
	''' <param name="pBitmap">The bitmap to be converted</param>
	''' <param name="pColorContrast">The color contrast</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub New(ByVal pBitmap As Bitmap, ByVal pColorContrast As Integer)
		vecNewVectorSize(pBitmap.Width, pBitmap.Height)
		wdgContrastLevel = pColorContrast
		ToVector(pBitmap)
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Convert a bitmap into a vector.
	''' </summary>
	''' <param name="pBitmap">The bitmap to be converted</param>
	''' <param name="pBrightness">The brightness of the vector.(from 0 to 1)</param>
	''' <param name="pColorContrast">The color contrast</param>
	''' <param name="pFontColor">The color of the text</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub New(ByVal pBitmap As Bitmap, ByVal pBrightness As Double, ByVal pColorContrast As Integer, ByVal pFontColor As Color)
		vecNewVectorSize(pBitmap.Width, pBitmap.Height)
		wdgBrightness = pBrightness
		wdgContrastLevel = pColorContrast
		clrFrontColor = pFontColor
		ToVector(pBitmap)
	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Dispose the object from memory.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub Dispose() Implements IDisposable.Dispose
		' After this, pixel access throws NullReferenceException, while Width, Height and Size
		' still report the old values.
		wdgPixel = Nothing
	End Sub

#End Region

#Region " METHODES "

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Convert a standard bitmap (PixelFormat.Format32bppArgb) into a vector.<br></br>
	''' For bitonal bitmaps, a brightness factor will be applied.<br></br>
	''' For the colored bitmaps, a brightness factor and contrast must be applied.<br></br>
    ''' The brightness and the contrast of the text can be configured. The best quality being obtained with a value of 7.<br></br>
	''' </summary>
	''' <param name="pBitmap">The bitmap to be converted into vector.</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub ToVector(ByVal pBitmap As Bitmap)

        ' The brightness check is inside the Try. Every failure, including that one, reaches the
        ' caller as OCR_BitmapException with ERR_BITMAP_CONVERSION placed before the inner
        ' message.
        Try
            ' There is only an upper bound. At 1.0 the bitonal path inks every pixel that is not
            ' pure white. The check runs on both paths, although only the bitonal path uses
            ' brightness.
            If wdgBrightness > 1.01F Then
                Throw New Errors.OCR_BitmapException(ERR_BRIGHTNESS_LIMIT)
            End If
            ' The flag is reset because ToVector can run again on the same object. It reflects
            ' only the latest bitmap.
            blnBlackAndWhite = True
            Dim bmp As New BMP(DateTime.Now.Day * DateTime.Now.Month)
            ' Makes the conversion between the bitmap and the vector native of BribeDor.

            Dim StdBmp2 As Bitmap = bmp.ToStandardBitmap(pBitmap)
            Dim x As Integer, y As Integer
            ' The grid is sized from StdBmp2, not from the size set by the constructor. Earlier
            ' pixels are discarded by the reallocation below.
            Dim intHeight As Integer = StdBmp2.Height
            Dim intWidth As Integer = StdBmp2.Width

            ' Re-calibration of the Object with the Bitmap dimensions.
            vecNewVectorSize2(intWidth, intHeight)

            ' Conversion of the image to a matrix.
            Dim vntBmp() As Byte = bmp.ToByteArray(StdBmp2, wdgBitmapStride) ' The bitmap must be in standard format.

            Dim vntRedL As Double
            Dim vntGreenL As Double
            Dim vntBlueL As Double
            Dim vntContrast As Double

            Dim vntRed As Double
            Dim vntGreen As Double
            Dim vntBlue As Double
            Dim vntDist As Double

            ' Color equality in .NET compares the name and known-color state as well as ARGB, so
            ' Color.FromArgb(0, 0, 0) is not Color.Black and takes the distance branch. This path
            ' also needs a contrast of 0, so the default contrast of 7 sends Vector(bitmap) to the
            ' distance branch.
            If clrFrontColor = Color.Black And wdgContrastLevel = 0 Then ' Manage a bitonal bitmap. If clrFrontColor <> vbBlack, it is a colored bitmap.

                For y = 0 To intHeight - 1
                    For x = 0 To intWidth - 1

                        ' The calculation of the address in the bitmap is done to determine the indexes.
                        wdgIndex = y * wdgBitmapStride + x * 4

                        ' Make the conversion with the useful indexes.
                        If Not (vntBmp(wdgIndex + 2) = 255 And vntBmp(wdgIndex + 1) = 255 And vntBmp(wdgIndex + 0) = 255) Then ' For conserving time, the white is not analyzed.

                            ' Pure black is inked without touching the flag. A picture made only
                            ' of black and white keeps BlackAndWhite True.
                            If (vntBmp(wdgIndex + 2) = 0) And (vntBmp(wdgIndex + 1) = 0) And (vntBmp(wdgIndex + 0) = 0) Then ' The test checks if the tinted pixel is black.

                                ' The tinted pixel is black. It is recorded.
                                wdgIndex = y * wdgStride + (x >> 3)
                                ' wdgIndex is reused here. It changes from a byte offset in the
                                ' bitmap to a byte offset in the vector, so it must be reassigned
                                ' only after the last read of vntBmp for this pixel. The next
                                ' pixel computes it again. Example: x = 10 gives byte 1 of the row
                                ' and mask 128 >> 2 = 32.
                                wdgMask = CByte(128 >> (x And 7))
                                ' OR only sets bits. vecNewVectorSize2 has just zeroed the buffer,
                                ' so no bit needs clearing.
                                wdgPixel(wdgIndex) = wdgPixel(wdgIndex) Or wdgMask

                            Else ' The tinted pixel is not black ("gray" or another color).

                                ' The tinted pixel is compared with the adjustment of brightness.
                                If Drawing.Color.FromArgb(vntBmp(wdgIndex + 2), vntBmp(wdgIndex + 1), vntBmp(wdgIndex + 0)).GetBrightness <= wdgBrightness Then
                                    ' The tinted pixel is inferior to the brightness's adjustment.
                                    blnBlackAndWhite = False
                                    ' The tinted pixel is recorded.
                                    wdgIndex = y * wdgStride + (x >> 3)
                                    ' Only a pixel that is neither pure black nor pure white and
                                    ' gets inked clears the flag. A lighter gray is dropped and
                                    ' leaves the flag True. GetBrightness gives (max + min) / 510,
                                    ' so (128,128,128) gives 0.50 and is inked at 0.7, while
                                    ' (200,200,200) gives 0.78 and is dropped.
                                    wdgMask = CByte(128 >> (x And 7))
                                    wdgPixel(wdgIndex) = wdgPixel(wdgIndex) Or wdgMask
                                End If

                            End If
                        End If

                    Next

                Next

            Else ' It is a colored bitmap. Performs a comparary in bright and color.

                ' Font channels are read once per conversion. The font color's alpha is ignored.
                vntRedL = cg.ConvertToDouble(clrFrontColor.R)
                vntGreenL = cg.ConvertToDouble(clrFrontColor.G)
                vntBlueL = cg.ConvertToDouble(clrFrontColor.B)

                vntContrast = cg.ConvertToDouble(wdgContrastLevel)
                vntRed = 0
                vntGreen = 0
                vntBlue = 0
                vntDist = 0

                For y = 0 To intHeight - 1
                    For x = 0 To intWidth - 1

                        ' Each pixel takes 4 bytes in B, G, R, A order, and alpha at +3 is never
                        ' read. The following test clears the flag only when all three channels
                        ' lie strictly between 0 and 255, so (255,0,128) leaves it set.
                        wdgIndex = y * wdgBitmapStride + x * 4

                        ' creates a color breaker
                        If blnBlackAndWhite _
                        AndAlso (vntBmp(wdgIndex + 2) <> 255) _
                        AndAlso (vntBmp(wdgIndex + 1) <> 255) _
                        AndAlso (vntBmp(wdgIndex + 0) <> 255) _
                        AndAlso (vntBmp(wdgIndex + 2) <> 0) _
                        AndAlso (vntBmp(wdgIndex + 1) <> 0) _
                        AndAlso (vntBmp(wdgIndex + 0) <> 0) Then
                            ' If a color appears then image is color
                            blnBlackAndWhite = False

                        End If

                        ' An exact RGB match gives distance 0, so it is inked whenever the
                        ' contrast is 0 or more. A negative contrast inks nothing, not even exact
                        ' matches. Font alpha plays no part.
                        If (vntBmp(wdgIndex + 2) = clrFrontColor.R) And (vntBmp(wdgIndex + 1) = clrFrontColor.G) And (vntBmp(wdgIndex + 0) = clrFrontColor.B) Then
                            ' One is tainted and made up of pixels to be taken into account.
                            vntDist = 0

                        ElseIf _
                        (vntBmp(wdgIndex + 2) = 255) _
                        AndAlso (vntBmp(wdgIndex + 1) = 255) _
                        AndAlso (vntBmp(wdgIndex + 0) = 255) _
                        AndAlso (clrFrontColor <> Drawing.Color.White) Then

                            ' The white exists in characters section. That means they were within the font-color area.
                            vntDist = -1 ' The white does not enters in the count of the colored controls.

                        Else
                            ' Computes the distance between the color of the pixel and the font color.
                            vntRed = Math.Pow((cg.ConvertToDouble(vntBmp(wdgIndex + 2)) - vntRedL), 2)
                            vntGreen = Math.Pow((cg.ConvertToDouble(vntBmp(wdgIndex + 1)) - vntGreenL), 2)
                            vntBlue = Math.Pow((cg.ConvertToDouble(vntBmp(wdgIndex + 0)) - vntBlueL), 2)
                            ' This is the Euclidean distance in RGB units, compared with the
                            ' contrast below. With a black font and contrast 7, (4,4,4) gives √48
                            ' ≈ 6.93 and is inked, while (5,5,5) gives √75 ≈ 8.66 and is not.
                            vntDist = Math.Sqrt(vntBlue + vntGreen + vntRed)

                        End If

                        ' The distance test permits to decide if the tinted pixel must be got based on the color contrast.
                        If (vntDist >= 0) AndAlso (vntDist <= vntContrast) Then

                            ' Same reuse of wdgIndex as in the bitonal branch. The bitmap is not
                            ' read again for this pixel after this point.
                            wdgIndex = y * wdgStride + (x >> 3)
                            wdgMask = CByte(128 >> (x And 7))
                            wdgPixel(wdgIndex) = wdgPixel(wdgIndex) Or wdgMask

                        End If ' Either difference superior to precision, one does nothing.

                    Next x
                Next y

            End If

        Catch ex As Exception
            ' Only the message text is passed on. The original exception object is not attached
            ' here.
            Throw New Errors.OCR_BitmapException(ERR_BITMAP_CONVERSION + ex.Message)
        End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Method to define a bit in the vector.
	''' </summary>
	''' <param name="x">Horizontal scan line position.</param>
	''' <param name="y">Vertical scan line position.</param>
	''' <param name="pixel">Value that will be placed in the vector (0 for false or 1 for true).</param>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub SetIndexPixel(ByVal x As Integer, ByVal y As Integer, ByVal pixel As Boolean)

		' Calculation of the address.
		Dim intIndex As Integer = y * wdgStride + (x >> 3)
		' Pixels are stored most significant bit first: x = 0 uses 128 and x = 7 uses 1. ToVector
		' and GetIndexPixel use the same layout.
		Dim intMask As Byte = CByte(128 >> (x And 7))

		' Coordinates are not checked. An x past Width but below Stride * 8 writes padding bits
		' silently, and an index beyond the buffer raises IndexOutOfRangeException.
		If pixel Then
			' The assignment is obtained by a bit field and by storing the intermediate result in a byte.
			' Here the index points on a bit to be activated.
			wdgPixel(intIndex) = CByte(wdgPixel(intIndex) Or intMask)

		Else
			' Here the index points on a bit to be desactivated.
			wdgPixel(intIndex) = CByte(wdgPixel(intIndex) And (intMask Xor 255))
		End If

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Method in order to obtain the state of a pixel based on its location.
	''' </summary>
	''' <param name="x">Horizontal scan line position.</param>
	''' <param name="y">Vertical scan line position.</param>
	''' <returns>The state of a pixel (0 for false or 1 for true).</returns>
	''' ----------------------------------------------------------------------------------------------------
	Public Function GetIndexPixel(ByVal x As Integer, ByVal y As Integer) As Boolean

		' Calculation of the address.
		Dim intIndex As Integer = y * wdgStride + (x >> 3)
		' This must match the layout used by SetIndexPixel and ToVector.
		Dim intMask As Byte = CByte(128 >> (x And 7))

		' Test of the pixel state.
		If (wdgPixel(intIndex) And intMask) = 0 Then
			Return False
		Else
			Return True
		End If

	End Function

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Calculates the stride, the shift and define the dimension of the vector.
	''' </summary>
	''' <param name="pWidth">Horizontal scan line.</param>
	''' <param name="pHeight">Vertical scan line.</param>
	''' ----------------------------------------------------------------------------------------------------
	Private Sub vecNewVectorSize(ByVal pWidth As Integer, ByVal pHeight As Integer)

		' Initializes the dimension corresponding to the vector.
		wdgWidth = pWidth
		wdgHeight = pHeight

		' Widths 0 to 7, and negative widths, get one byte per row.
		If wdgWidth < 8 Then
			wdgShift = 0
			wdgStride = 1

		Else
			wdgShift = wdgWidth Mod 8
			' Width 10 gives shift 2 and stride (10 + 6) \ 8 = 2. Width 17 gives shift 1 and
			' stride 3.
			wdgStride = ((wdgWidth + (8 - wdgShift)) \ 8)

		End If

		' Function which returns the size of the vector in agglomerated byte a byte.
		' In each 8 bits is a byte.
		wdgSize = wdgStride * 8 * wdgHeight
		' This equals Stride * Height. Width 10 and height 3 give 2 * 8 * 3 = 48, then 48 \ 8 = 6
		' bytes.
		wdgSize = wdgSize \ 8

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Initialize all the characteristics of the vector.
	''' </summary>
	''' <param name="pWidth">Horizontal scan line.</param>
	''' <param name="pHeight">Vertical scan line.</param>
	''' ----------------------------------------------------------------------------------------------------
	Private Sub vecNewVectorSize2(ByVal pWidth As Integer, ByVal pHeight As Integer)

		vecNewVectorSize(pWidth, pHeight)

		' This allocates exactly wdgSize bytes. Height 0 gives an empty array.
		ReDim wdgPixel(wdgSize - 1)
		ClearVector()

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Delete the vector's content.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub ClearVector()

		Dim intTmp As Integer

		' The loop is bounded by wdgSize, not by the array length. It relies on vecNewVectorSize2
		' keeping the two equal.
		For intTmp = 0 To wdgSize - 1
			If wdgPixel(intTmp) <> 0 Then
				wdgPixel(intTmp) = 0
			End If
		Next

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Print the image in bytes with a code unit based on the width and the height of the image.<br></br>
	''' To each line containing the 0 and 1 will be added a new line.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Public Sub Print()

		Dim intHeight As Integer
		Dim intWidth As Integer

		' X to the height of the vector.
		For intHeight = 0 To Me.wdgHeight - 1

			' For each line write the letter " # " or a point. Then add a new line sign.
			For intWidth = 0 To Me.wdgWidth - 1
				' Only Width columns are shown. Padding bits up to Stride * 8 never appear.
				If Me.GetIndexPixel(intWidth, intHeight) Then
					Console.Write("#")
				Else
					Console.Write(".")
				End If
			Next

			Console.WriteLine("")

		Next

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Print the image in re-writeable bytes (RTF) with a code unit based on the width and the height of the 
	''' image.<br></br>
	''' To each line containing the 0 and 1 will be added a new line.<br></br>
	''' Symbol -- #: 1 pixel.<br></br>
	''' Symbol -- .: 0 pixel.<br></br>
	''' </summary>
	''' <returns>A string containing a matrix of 0 and 1 printed.</returns>
	''' ----------------------------------------------------------------------------------------------------
	Public Function PrintRTF() As String

		Dim strStr As String = ""
		Dim intHeight As Integer
		Dim intWidth As Integer

		' X to the height of the vector.
		For intHeight = 0 To Me.wdgHeight - 1

			' For each line write the letter " # " or a point. Then add a new line sign.
			For intWidth = 0 To Me.wdgWidth - 1
				If Me.GetIndexPixel(intWidth, intHeight) Then
					strStr &= "#"
				Else
					strStr &= "."
				End If
			Next

			' Provokes a return to line.
			strStr &= vbLf

		Next

		' The text holds only "#", "." and line feeds, with no carriage returns and no RTF control
		' words.
		Return strStr

	End Function

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Reading result
	''' </summary>
	''' <returns>Vector content in a string format.</returns>
	''' ----------------------------------------------------------------------------------------------------
	Public Overloads Overrides Function ToString() As String
		Dim strStr As String = ""
		' Negative dimensions give a single space. Zero dimensions give an empty result because
		' the loops do not run.
		If Me.wdgWidth < 0 Or Me.wdgHeight < 0 Then Return " "
		Dim intHeight As Integer
		Dim intWidth As Integer
		' Rows are joined without a separator, one character per pixel, so Width is needed to
		' split them back.
		For intHeight = 0 To Me.wdgHeight - 1
			For intWidth = 0 To Me.wdgWidth - 1
				If Me.GetIndexPixel(intWidth, intHeight) Then
					strStr &= "1"   ' succesion of "0" and "1" join (no line returned)
				Else
					strStr &= "0"
				End If
			Next
		Next
		Return strStr
	End Function

#End Region


#Region " ENTITES "

	''' <summary>
	''' The value is only stored. It takes effect at the next ToVector.
	''' </summary>
	Public WriteOnly Property ColorContrast() As Integer
		Set(ByVal Value As Integer)
			wdgContrastLevel = Value
		End Set
	End Property

	''' <summary>
	''' The value is only stored. It takes effect at the next ToVector, and the bitonal path needs
	''' exactly Color.Black.
	''' </summary>
	Public WriteOnly Property FontColor() As Color
		Set(ByVal Value As Color)
			clrFrontColor = Value
		End Set
	End Property

	Public Property Brightness() As Double
		Get
			Return wdgBrightness
		End Get
		Set(ByVal Value As Double)
			' The value is not validated here. A value above 1.01 is rejected at the next
			' ToVector.
			wdgBrightness = Value
		End Set
	End Property

	''' <summary>
	''' This is the byte count per row of the grid, not the source bitmap's stride.
	''' </summary>
	Public ReadOnly Property Stride() As Integer
		Get
			Return wdgStride
		End Get
	End Property

	Public ReadOnly Property Height() As Integer
		Get
			Return wdgHeight
		End Get
	End Property

	Public ReadOnly Property Width() As Integer
		Get
			Return wdgWidth
		End Get
	End Property

	Public ReadOnly Property Size() As Integer
		Get
			Return wdgSize
		End Get
	End Property

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Generate a Bitmap from a Vector object.
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Public ReadOnly Property GetBitmap() As Bitmap
		Get
			Dim dtmNow As New DateTime
			dtmNow = DateTime.Now
			Dim bmp As New BMP(dtmNow.Day * DateTime.Now.Month)
			Return bmp.ToVectorBitmap(Me)
		End Get
	End Property

	''' <summary>
	''' The flag is True for a vector built from dimensions and is cleared only by the pixel rules
	''' in ToVector.
	''' </summary>
	Public ReadOnly Property BlackAndWhite() As Boolean
		Get
			Return blnBlackAndWhite
		End Get
	End Property


#End Region

End Class
