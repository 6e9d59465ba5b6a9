Option Strict On
Imports System
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' 	Summary of Character.
''' </summary>
Public NotInheritable Class Character
    Public Shared nID As Integer = 1

    Private mintCharacterID As Integer
    Private mintCharacterType As Integer
    Private mVectorOriginal As Vector
    Private mVectorBoundMatrix As Vector
    Private mVectorThinnedMatrix As Vector
    Private mVectorSampleMatrix As Vector
    Private mbThinCharacters As Boolean
    Private mfTargetOutputValue As Single
    Private mintNeuralNetSampleID As Integer
    ''' <summary>
    ''' ReducedStride caps the bound matrix before thinning. SampleStride only sets the size below
    ''' which ThinCharacter stops, and the sample itself is always 12 x 12.
    ''' </summary>
    Private mintReducedStride As Integer = 24
    Private mintSampleStride As Integer = 12
    Private mintSampleDynamicStride As Integer = 5
    Private mstrSampleHighErrorOutputs As String = "1,I,L,l,M,m,N,r,V,v,W,w,X,x,Z"
    Private mdBrightness As Double = 0.5
    Private mCharFont As System.Drawing.Font
    Private mchTargetOutputASCIIValue As Char = " "c
    Private mintCharacterBlackCount As Integer
    Private mvecGrid As Vector

    ''' <summary>
    ''' The bound of 20 declares 21 entries, indices 0 to 20.
    ''' </summary>
    Private strKernal(20) As String

    Public Shared UPPER_CASE_CHARACTER As Integer = 0
    Public Shared LOWER_CASE_CHARACTER As Integer = 1
    Public Shared NUMERIC_CHARACTER As Integer = 2
    Public Shared SYMBOL_CHARACTER As Integer = 3
    Public Shared UNKNOWN_CHARACTER As Integer = 4
    Public Shared MICR_CODE_CHARACTER As Integer = 5

    Public Shared HORIZONTAL_LINE As Integer = 1
    Public Shared HORIZONTAL_NOT As Integer = 2
    Public Shared HORIZONTAL_LEFT As Integer = 3
    Public Shared HORIZONTAL_RIGHT As Integer = 4

    Public Shared VERTICAL_LINE As Integer = 5
    Public Shared VERTICAL_NOT As Integer = 6
    Public Shared VERTICAL_TOP As Integer = 7
    Public Shared VERTICAL_BOTTOM As Integer = 8

    ''' <summary>
    ''' KERNAL_SEGMENT shares GetString's pLine parameter with the line codes, so its value must
    ''' stay distinct from theirs. All of these are Shared fields rather than constants, so other
    ''' code can change them.
    ''' </summary>
    Public Shared KERNAL_SEGMENT As Integer = 9

#Region " Constructors "
    ''' <summary>
    ''' This constructor is used to generate new training characters from the GUI
    ''' </summary>
    ''' <param name="pBrightness"></param>
    ''' <param name="pThinCharacters"></param>
    Public Sub New(ByVal pBrightness As Double, ByVal pThinCharacters As Boolean)
        ' Each character is stamped with a UID
        mdBrightness = pBrightness
        mbThinCharacters = pThinCharacters
        ' nID is Shared, so IDs follow construction order across all instances in the process,
        ' starting at 1.
        mintCharacterID = nID
        nID += 1
        ' Initialize font to a default font
        mCharFont = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8, FontStyle.Underline)
        mchTargetOutputASCIIValue = " "c
        ' Initialize vector sizes to 1x1 for each vector member
        mVectorOriginal = New Vector(1, 1)
        mVectorBoundMatrix = New Vector(1, 1)
        mVectorThinnedMatrix = New Vector(1, 1)
        mVectorSampleMatrix = New Vector(1, 1)
        ' DefineKernals must run before any thinning because GetGrid writes into the mvecGrid it
        ' creates.
        DefineKernals()
    End Sub
    ''' <summary>
    ''' This constructor is used in conjunction with the Neural Network
    ''' </summary>
    ''' <param name="pSegmentMatrix">This is the sample array</param>
    ''' <param name="pThinCharacters">Determines if the image is thinned or not</param>
    Public Sub New(ByVal pSegmentMatrix As Vector, ByVal pBrightness As Double, ByVal pThinCharacters As Boolean)
        ' Each character is stamped with a UID
        mdBrightness = pBrightness
        mbThinCharacters = pThinCharacters
        mintCharacterID = nID
        nID += 1
        DefineKernals()
        ' The given matrix becomes both the original and the bound matrix without cropping, both
        ' fields referencing the same object. CharacterFont stays Nothing with this constructor.
        mVectorOriginal = pSegmentMatrix
        mVectorBoundMatrix = pSegmentMatrix
        Call ProcessBoundSample()
    End Sub
    ''' <summary>
    ''' This constructor is always used.
    ''' </summary>
    ''' <param name="pSegmentMatrix">This is the sample array</param>
    ''' <param name="pLeft">The left boundary of the character</param>
    ''' <param name="pRight">The right boundary of the character</param>
    ''' <param name="pTop">The top boundary of the character</param>
    ''' <param name="pBottom">The bottom boundary of the character</param>
    Public Sub New(ByVal pSegmentMatrix As Vector, ByVal pLeft As Integer, ByVal pRight As Integer, ByVal pTop As Integer, ByVal pBottom As Integer, ByVal pBrightness As Double)
        ' Each character is stamped with a UID
        mdBrightness = pBrightness
        Dim x As Integer = 0
        Dim y As Integer = 0
        mintCharacterID = nID
        nID += 1
        DefineKernals()
        ' Re-initialize the font to reflect the new character size
        mCharFont = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, pRight - pLeft, FontStyle.Underline)
        mchTargetOutputASCIIValue = " "c
        mVectorOriginal = New Vector(pRight - pLeft, pBottom - pTop)
        ' The rectangle from (pLeft, pTop) up to, but excluding, pRight and pBottom is copied and
        ' shifted to the origin. ThinCharacters stays False here, so ProcessBoundSample does not
        ' thin.
        For i As Integer = pTop To pBottom - 1
            For j As Integer = pLeft To pRight - 1
                If pSegmentMatrix.GetIndexPixel(j, i) Then
                    mVectorOriginal.SetIndexPixel(x, y, True)
                End If
                x += 1
            Next
            x = 0
            y += 1
        Next
        mVectorBoundMatrix = BindCharacter(mVectorOriginal)
        Call ProcessBoundSample()
    End Sub
    ''' <summary>
    ''' This constructor is used when reading from a training file
    ''' </summary>
    ''' <param name="pBitmap">The black/white bitmap which represents the original image</param>
    ''' <param name="pTargetOutputASCIICode">This represents the ASCII value of that the character image represents</param>
    ''' <param name="pFont">This is the font of the character image</param>
    ''' <param name="pThinned">This determines if the character will be thinned or not</param>
    ''' <param name="pColorContrast">The color contrast on which black and white is divided</param>
    Public Sub New(ByVal pBitmap As Bitmap, ByVal pTargetOutputASCIICode As Integer, ByVal pFont As Font, ByVal pThinned As Boolean, ByVal pColorContrast As Integer)
        ' Any exception in this block is passed on to the caller. For example, a code below 0 or
        ' above 65535 makes Convert.ToChar throw OverflowException.
        Try
            ' ThinCharacters is set before ProcessBoundSample so that the thinning decision uses
            ' pThinned.
            ThinCharacters = pThinned
            mintCharacterID = nID
            nID += 1
            ' Re-initialize the font to reflect the new character size
            mCharFont = pFont
            DefineKernals()
            Me.mchTargetOutputASCIIValue = Convert.ToChar(pTargetOutputASCIICode)
            mVectorOriginal = New Vector(pBitmap, pColorContrast)
            mVectorBoundMatrix = BindCharacter(mVectorOriginal)
            Call ProcessBoundSample()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' This constructor is used when reading from a training file
    ''' </summary>
    ''' <param name="pBitmap">The black/white bitmap which represents the original image</param>
    Public Sub New(ByVal pBitmap As Bitmap)
        ' The default brightness of 0.5 is used and ThinCharacters stays False, so nothing is
        ' thinned. CharacterFont stays Nothing with this constructor.
        mintCharacterID = nID
        nID += 1
        Me.mchTargetOutputASCIIValue = " "c
        DefineKernals()
        mVectorOriginal = New Vector(pBitmap, mdBrightness)
        mVectorBoundMatrix = BindCharacter(mVectorOriginal)
        Call ProcessBoundSample()
    End Sub
#End Region
#Region " Methods "
    ''' <summary>
    ''' Clears all Character Bitmaps when called
    ''' </summary>
    Public Sub ClearBitmaps()
        ' Initialize the vector sizes to 1x1
        mVectorOriginal = New Vector(1, 1)
        mVectorBoundMatrix = New Vector(1, 1)
        mVectorThinnedMatrix = New Vector(1, 1)
        mVectorSampleMatrix = New Vector(1, 1)
    End Sub
    ''' <summary>
    ''' Sets up the 5x5 pixel grid and the kernal patterns used by the thinning rules.
    ''' </summary>
    Private Sub DefineKernals()
        ' Set the pixel matrix size for the kernals
        mvecGrid = New Vector(mintSampleDynamicStride, mintSampleDynamicStride)

        ' Matched treats '1' and '0' in these patterns as required values and 'X' as either value.
        strKernal(0) = "00000000X00001110100100"
        strKernal(1) = "00000000X00010110000000"
        strKernal(2) = "00000000X01101000100010"
        strKernal(3) = "00000000X10000110010010"
        strKernal(4) = "00000000X00001110100101"
        strKernal(5) = "00000000X01101000100001"
        strKernal(6) = "00000000X10000110010100"
        strKernal(7) = "00000000X00010110000100"
        strKernal(8) = "00000000X00010110010000"
        strKernal(9) = "00000000X10010100001000"
        strKernal(10) = "00000100X01010010100000"
        strKernal(11) = "00000100X10010000010100"
        strKernal(12) = "00000100X11010000000000"
        strKernal(13) = "00000100X00000010110100"
        strKernal(14) = "00000100X01000010111000"
        strKernal(15) = "00000110X01000010100100"
        strKernal(16) = "00000110X01010010000000"
        strKernal(17) = "00000110X10010010100000"
        strKernal(18) = "11000001X01010000100100"
        strKernal(19) = "00000011X11010010000000"
        strKernal(20) = "00000000X00010110110000"
    End Sub
    ''' <summary>
    ''' Sets the given Bit Matrix as the bound matrix and processes it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ProcessSample(ByVal pSegmentMatrix As Vector)
        ' The bound matrix is replaced without cropping and the pipeline reruns. The original
        ' matrix is not changed.
        mVectorBoundMatrix = pSegmentMatrix
        Call ProcessBoundSample()
    End Sub
    ''' <summary>
    ''' This method uses three methods to process the character
    ''' </summary>
    Public Sub ProcessBoundSample()
        ' Check width of the hieght of the bounded sample. If greater than the Reduced stride, reduce it to that size
        If mVectorBoundMatrix.Width > mintReducedStride OrElse _
           mVectorBoundMatrix.Height > mintReducedStride Then
            ' The steps run in this order. The size is capped at ReducedStride, the character is
            ' thinned, then it is cropped again because thinning can leave white margins. It is
            ' then reduced to a 12 x 12 sample and cropped once more so the sample sits at the
            ' top-left. The cap limits the area the thinning passes scan.
            mVectorBoundMatrix = DownSampleCharacter(mVectorBoundMatrix, mintReducedStride)
        End If

        ' Thin the character
        mVectorThinnedMatrix = Me.ThinCharacter(mVectorBoundMatrix)

        ' Bind the thinned character
        mVectorThinnedMatrix = BindCharacter(mVectorThinnedMatrix)

        ' Reduce the bound character to 12x12 pixels
        DownSample()

        ' Bind the Sample Character
        mVectorSampleMatrix = BindCharacter(mVectorSampleMatrix)
    End Sub
    ''' <summary>
    ''' This function takes a character Bit Matrix and crops its edges so that it contains no extra edges.
    ''' </summary>
    ''' <param name="pUnboundMatrix">The original Bit Matrix of any size</param>
    ''' <returns>Returns the Bound vector</returns>
    Public Function BindCharacter(ByVal pUnboundMatrix As Vector) As Vector
        ' The black pixels are cropped and copied to the top-left of a square whose side is the
        ' larger of their width and height, never less than 12. Example: black spanning 8 columns
        ' and 20 rows gives a 20 x 20 result with the character in columns 0 to 7. An all-white
        ' input yields an empty 12 x 12 matrix because the copy loops never run.
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim vecBound As Vector

        'Value for the left side of vector
        Dim intBoundLeft As Integer = GetBoundLeft(pUnboundMatrix)

        'Value for the right side of vector
        Dim intBoundRight As Integer = GetBoundRight(pUnboundMatrix)

        'Value for the top of vector that contains the character
        Dim intBoundTop As Integer = GetBoundTop(pUnboundMatrix)

        'Value for the bottom of vector that contains the character
        Dim intBoundBottom As Integer = GetBoundBottom(pUnboundMatrix)

        'The width of the character (boundry width)
        Dim intBoundWidth As Integer = intBoundBottom - intBoundTop + 1

        'The height of the character (boundry heigt)
        Dim intBoundHeight As Integer = intBoundRight - intBoundLeft + 1

        ' Bound character
        If intBoundHeight > intBoundWidth Then
            intBoundWidth = intBoundHeight
        Else
            intBoundHeight = intBoundWidth
        End If
        ' After the two sides are made equal, this test is true exactly when the side is 12 or
        ' less.
        If intBoundHeight <= 12 OrElse intBoundWidth <= 12 Then
            vecBound = New Vector(12, 12)
        Else
            vecBound = New Vector(intBoundHeight, intBoundWidth)
        End If
        x = 0
        y = 0
        For m As Integer = intBoundTop To intBoundBottom
            For n As Integer = intBoundLeft To intBoundRight
                If pUnboundMatrix.GetIndexPixel(n, m) Then
                    vecBound.SetIndexPixel(x, y, True)
                End If
                x += 1
            Next
            x = 0
            y += 1
        Next
        Return vecBound
    End Function
    ''' <summary>
    ''' This function takes a character Bit Matrix and returns the X index
    ''' of the left list boundary.
    ''' </summary>
    ''' <param name="pUnboundMatrix"></param>
    ''' <returns></returns>
    Private Function GetBoundLeft(ByVal pUnboundMatrix As Vector) As Integer
        ' bCharFound stays True while the scanned columns are all white and turns False at the
        ' first black pixel. The result is the first column holding black, or Width when there is
        ' none.
        Dim bCharFound As Boolean = True
        Dim intFoundX As Integer = 0
        Do
            For i As Integer = 0 To pUnboundMatrix.Height - 1
                If pUnboundMatrix.GetIndexPixel(intFoundX, i) Then
                    bCharFound = False
                End If
            Next
            If bCharFound Then
                intFoundX += 1
            End If
            If intFoundX >= pUnboundMatrix.Width OrElse bCharFound = False Then
                Exit Do
            End If
        Loop
        Return intFoundX
    End Function
    ''' <summary>
    ''' This function takes a character Bit Matrix and returns the Y Index
    ''' of the top boundary.
    ''' </summary>
    ''' <param name="pUnboundMatrix"></param>
    ''' <returns></returns>
    Private Function GetBoundTop(ByVal pUnboundMatrix As Vector) As Integer
        ' The result is the first row holding black, or Height when there is none.
        Dim bCharFound As Boolean = True
        Dim intFoundY As Integer = 0
        Do
            For i As Integer = 0 To pUnboundMatrix.Width - 1
                If pUnboundMatrix.GetIndexPixel(i, intFoundY) Then
                    bCharFound = False
                End If
            Next
            If bCharFound Then
                intFoundY += 1
            End If
            If intFoundY >= pUnboundMatrix.Height OrElse bCharFound = False Then
                Exit Do
            End If
        Loop
        Return intFoundY
    End Function
    ''' <summary>
    ''' This function takes a character Bit Matrix and returns the Y index
    ''' of the bottom boundary.
    ''' </summary>
    ''' <param name="pUnboundMatrix"></param>
    ''' <returns></returns>
    Private Function GetBoundBottom(ByVal pUnboundMatrix As Vector) As Integer
        ' The result is the last row holding black, or -1 when there is none.
        Dim bCharFound As Boolean = True
        Dim intFoundY As Integer = pUnboundMatrix.Height - 1
        Do
            For i As Integer = 0 To pUnboundMatrix.Width - 1
                If pUnboundMatrix.GetIndexPixel(i, intFoundY) Then
                    bCharFound = False
                End If
            Next
            If bCharFound Then
                intFoundY -= 1
            End If
            If intFoundY < 0 OrElse (intFoundY >= pUnboundMatrix.Height OrElse bCharFound = False) Then
                Exit Do
            End If
        Loop
        Return intFoundY
    End Function
    ''' <summary>
    ''' This function takes a character Bit Matrix and returns the X index
    ''' of the right boundary.
    ''' </summary>
    ''' <param name="pUnboundMatrix"></param>
    ''' <returns></returns>
    Private Function GetBoundRight(ByVal pUnboundMatrix As Vector) As Integer
        ' The result is the last column holding black, or -1 when there is none.
        Dim bCharFound As Boolean = True
        Dim intFoundX As Integer = pUnboundMatrix.Width - 1
        Do
            For i As Integer = 0 To pUnboundMatrix.Height - 1
                If pUnboundMatrix.GetIndexPixel(intFoundX, i) Then
                    bCharFound = False
                End If
            Next
            If bCharFound Then
                intFoundX -= 1
            End If
            If intFoundX < 0 OrElse (intFoundX >= pUnboundMatrix.Width OrElse bCharFound = False) Then
                Exit Do
            End If
        Loop
        Return intFoundX
    End Function
    ''' <summary>
    ''' Checks for characters greater than the reduced stride which forces them to be reduced;
    ''' typically this type of character will be a picture, capital letter, or asian character.
    ''' </summary>
    Public Sub ReduceExtraLargeCharacter()
        ' The bound matrix is always resampled into a ReducedStride square. A smaller matrix is
        ' copied unscaled into its top-left corner.
        mVectorBoundMatrix = DownSampleCharacter(mVectorBoundMatrix, mintReducedStride)
    End Sub
    ''' <summary>
    ''' This function takes a Left Aligned Bit Matrix and center aligs it horizontally
    ''' </summary>
    ''' <param name="pVecMatrix"></param>
    ''' <returns>Returns a center aligned Bit matrix</returns>
    Private Function AlignHoriz(ByVal pVecMatrix As Vector) As Vector
        ' Columns 0 through intFoundX move right by intNewX. Example: width 12 and first empty
        ' column 5 give (12 - 1 - 5) \ 2 = 3, so the columns land at 3 to 8. The input comes back
        ' unchanged when column 0 is empty or the shift works out to 0.
        Dim vecAligned As New Vector(pVecMatrix.Width, pVecMatrix.Height)
        Dim intFoundX As Integer = GetFirstColumn(pVecMatrix)
        If intFoundX = 0 Then
            Return pVecMatrix
        End If
        Dim intNewX As Integer = (pVecMatrix.Width - 1 - intFoundX) \ 2
        Dim intNewY As Integer = 0
        If intNewX = 0 Then
            Return pVecMatrix
        End If
        For j As Integer = 0 To intFoundX
            For i As Integer = 0 To pVecMatrix.Height - 1
                If pVecMatrix.GetIndexPixel(j, i) Then
                    vecAligned.SetIndexPixel(intNewX, intNewY, True)
                End If
                intNewY += 1
            Next
            intNewY = 0
            intNewX += 1
        Next
        Return vecAligned
    End Function
    ''' <summary>
    ''' This function takes a Top Aligned Bit Matrix and center aligs it vertically
    ''' </summary>
    ''' <param name="pVecMatrix"></param>
    ''' <returns>Returns a center aligned Bit matrix</returns>
    Private Function AlignVert(ByVal pVecMatrix As Vector) As Vector
        ' Rows 0 through intFoundY move down by intNewY, computed the same way as in AlignHoriz.
        Dim vecAligned As New Vector(pVecMatrix.Width, pVecMatrix.Height)
        Dim intFoundY As Integer = GetFirstRow(pVecMatrix)
        If intFoundY = 0 Then
            Return pVecMatrix
        End If

        Dim intNewX As Integer = 0
        Dim intNewY As Integer = (pVecMatrix.Height - 1 - intFoundY) \ 2
        If intNewY = 0 Then
            Return pVecMatrix
        End If
        For j As Integer = 0 To intFoundY
            For i As Integer = 0 To pVecMatrix.Width - 1
                If pVecMatrix.GetIndexPixel(i, j) Then
                    vecAligned.SetIndexPixel(intNewX, intNewY, True)
                End If
                intNewX += 1
            Next
            intNewX = 0
            intNewY += 1
        Next
        Return vecAligned
    End Function
    ''' <summary>
    ''' This function takes a Bit Matrix and returns the X index position of the
    ''' first empty column which has been reached without processing a positive
    ''' pixel.
    ''' </summary>
    ''' <param name="pVecMatrix">The Bit Matrix to be tested</param>
    ''' <returns>The X value of the first empty column from the left</returns>
    Private Function GetFirstColumn(ByVal pVecMatrix As Vector) As Integer
        ' The result is the index of the first all-white column counted from the left. It is 0
        ' when column 0 is white and Width when every column holds black.
        Dim nFound As Integer
        Dim intFoundX As Integer = 0
        Dim intWidth As Integer = pVecMatrix.Width
        Dim intFirstRow As Integer = 0
        Dim intLastRow As Integer = pVecMatrix.Height
        Do
            nFound = 0
            For i As Integer = intFirstRow To intLastRow - 1
                If pVecMatrix.GetIndexPixel(intFoundX, i) Then
                    nFound += 1
                End If
            Next
            If nFound > 0 Then
                intFoundX += 1
            Else
                Exit Do
            End If
        Loop While intFoundX < intWidth
        Return intFoundX
    End Function
    ''' <summary>
    ''' This function takes a Bit Matrix and returns the Y index position of the
    ''' first horizonatl line of pixels which has been reached without processing 
    ''' a positive pixel 
    ''' </summary>
    ''' <param name="pVecMatrix">The Bit Matrix to be tested</param>
    ''' <returns>The Y value of the first empty row from the top</returns>
    Private Function GetFirstRow(ByVal pVecMatrix As Vector) As Integer
        ' The result is the number of consecutive non-empty rows starting at row 0, which is also
        ' the index of the first all-white row.
        Dim nFound As Integer
        Dim intFoundX As Integer = 0
        Dim intWidth As Integer = pVecMatrix.Width
        Dim intFoundY As Integer = 0
        Dim intHeight As Integer = pVecMatrix.Height
        Do
            nFound = 0
            For i As Integer = intFoundX To intWidth - 1
                If pVecMatrix.GetIndexPixel(i, intFoundY) Then
                    nFound += 1
                End If
            Next
            If nFound > 0 Then
                intFoundY += 1
            Else
                Exit Do
            End If
        Loop While intFoundY < intHeight
        Return intFoundY
    End Function
    ''' <summary>
    ''' This function takes the vector and dertermines if the character needs to be thinned
    ''' </summary>
    ''' <param name="pArray">The original bit matrix</param>
    ''' <returns>Returns a boolean value which triggers the thinning procedures</returns>
    Private Function IsThinningCandidate(ByVal pArray As Vector) As Boolean
        If mbThinCharacters = False Then
            Return False
        End If
        Dim nRunSize As Integer = 5
        Dim intHeight As Integer = pArray.Height
        Dim intWidth As Integer = pArray.Width
        Dim nRowTotalVert As Integer = 0
        Dim nColTotalHorz As Integer = 0
        Dim nTotalThicknessVert As Integer = 0
        Dim nTotalThicknessHorz As Integer = 0
        Dim nTotalBlackCount As Integer = 0
        Dim nTotalRunHorz As Integer = 0
        Dim nTotalGapVert As Integer = 0
        Dim nRun As Integer = 0
        ' Nothing is thinned unless ThinCharacters is set. A matrix at most 16 columns wide and 16
        ' rows high is never thinned.
        If intWidth <= 16 AndAlso intHeight < 17 Then
            Return False
        End If
        ' Each row is scanned once, from its first black pixel to the right edge. Black runs
        ' shorter than nRunSize (5) count in nRowTotalVert, and runs of 5 or more count in
        ' nColTotalHorz. A white gap is added to nTotalRunHorz only when another black pixel
        ' follows it, so trailing white at the row end is not counted.
        For i As Integer = 0 To intHeight - 1
            nRowTotalVert = 0
            nColTotalHorz = 0
            For j As Integer = 0 To intWidth - 1
                If pArray.GetIndexPixel(j, i) Then
                    nRun = 0
                    nTotalGapVert = 0
                    For r As Integer = j To intWidth - 1
                        If pArray.GetIndexPixel(r, i) Then
                            nTotalRunHorz += nTotalGapVert
                            nTotalGapVert = 0
                            nRun += 1
                            nTotalBlackCount += 1
                        ElseIf pArray.GetIndexPixel(r, i) = False Then
                            nTotalGapVert += 1
                            If nRun > 0 Then
                                If nRun < nRunSize Then
                                    nRowTotalVert += 1
                                Else
                                    nColTotalHorz += 1
                                End If
                                nRun = 0
                            End If
                        End If
                    Next
                    If nRun > 0 Then
                        If nRun < nRunSize Then
                            nRowTotalVert += 1
                        Else
                            nColTotalHorz += 1
                        End If
                    Else
                        ' Both branches leave the column loop, since the inner scan has already
                        ' covered the rest of the row.
                        Exit For
                    End If
                    Exit For
                End If
            Next
            If (nRowTotalVert + nColTotalHorz) > 0 Then
                nTotalThicknessVert += nRowTotalVert
                nTotalThicknessHorz += nColTotalHorz
            End If
        Next
        ' Example: a 20-row matrix needs at least 16 runs of 5 or more pixels over all rows.
        Dim nRunThick As Integer = Convert.ToInt32(intHeight * 0.8)
        If nTotalThicknessHorz < nRunThick Then
            Return False
        End If
        ' The candidate is refused when the gaps inside rows exceed half the black pixels counted,
        ' when there are no inner gaps at all, or when short runs outnumber long ones.
        If nTotalRunHorz * 2 > nTotalBlackCount Then
            Return False
        End If
        If nTotalRunHorz = 0 Then
            Return False
        End If
        If nTotalThicknessVert > nTotalThicknessHorz Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Processes the bound array pixel by pixel. First, it evaluates if the pixel is 
    ''' a black pixel; if so, the method will put it in the form of a grid vector of
    ''' 5x5 pixels. It then goes through Kernal Matrix Conditioning to determine if
    ''' the pixel needs to be erased based on the pre-determined Kernals array. For
    ''' more information on how patterns and Kernal Conditioning works, go to Ripon
    ''' College thinning algorithm.
    ''' </summary>
    ''' <param name="pArray">This is the array being thinned</param>
    ''' <returns>Returns the thinned array</returns>
    Public Function ThinCharacter(ByVal pArray As Vector) As Vector
        Dim nLoopCount As Integer = 0
        Dim nVert As Integer
        Dim nHorz As Integer

        ' Kernal patterns used in conditioning
        Dim strKernel As String = ""
        Dim strHoriz As String = ""
        Dim strVert As String = ""
        ' Boolean to cancel the horizontal Not statement for vertical size rules
        Dim bCancelHorz As Boolean

        'Copy of pArray
        Dim vecOriginal As New Vector(pArray.Width, pArray.Height)

        'Vector for the thinned character
        Dim vecThinned As New Vector(pArray.Width, pArray.Height)

        'Vector for the bound thinned character
        Dim vecGrid As New Vector(pArray.Width, pArray.Height)

        ' When the image does not qualify, pArray itself is returned, not a copy. The two early
        ' exits below return the fresh copy instead.
        If IsThinningCandidate(pArray) = False Then
            Return pArray
        End If

        ' Copy pArray to back image
        Dim intHeight As Integer = pArray.Height
        Dim intWidth As Integer = pArray.Width

        For i As Integer = 0 To intHeight - 1
            For j As Integer = 0 To intWidth - 1
                vecOriginal.SetIndexPixel(j, i, pArray.GetIndexPixel(j, i))
                vecThinned.SetIndexPixel(j, i, pArray.GetIndexPixel(j, i))
            Next
        Next

        ' Check if character is being thinned and make a 
        ' confinement.  If character has been thinned at
        ' least one time, do not allow to thin to less than
        ' a 12X12 Bit Matrix.
        If vecThinned.Width <= mintSampleStride AndAlso _
           vecThinned.Height <= mintSampleStride Then
            Return vecThinned
        End If

        ' If BlackCount of character is 7 or less, don't thin
        ' anymore
        Dim intCharacterBlackCount As Integer = BlackCountHorizontal(vecThinned)
        ' BlackCountHorizontal counts horizontal runs of two or more black pixels, not pixels.
        ' Seven runs or fewer skips thinning.
        If intCharacterBlackCount <= 7 Then
            Return vecThinned
        End If

        Dim nHeight As Integer = vecThinned.Height
        Dim nWidth As Integer = vecThinned.Width

        Dim bNoMoreLoop As Boolean = False

        ' Any exception ends thinning. vecThinned is returned as it stood after the last completed
        ' pass, and the deletions marked in the failing pass are dropped.
        Try
            Dim i As Integer = 0
            Do
                nLoopCount = 0
                For r As Integer = 0 To nHeight - 1
                    For c As Integer = nWidth - 1 To 0 Step -1
                        If vecThinned.GetIndexPixel(c, r) Then
                            bCancelHorz = False
                            ' GetGrid overwrites the shared mvecGrid, so the CheckLine and
                            ' GetString calls must read it before the next pixel's GetGrid.
                            GetGrid(vecThinned, c, r)
                            nVert = CheckLine(mvecGrid, VERTICAL_LINE)
                            nHorz = CheckLine(mvecGrid, HORIZONTAL_LINE)
                            strKernel = GetString(mvecGrid, KERNAL_SEGMENT)
                            ' strHoriz is built from the vertical classification and strVert from
                            ' the horizontal one, and every check below pairs them that way. For
                            ' VERTICAL_NOT or HORIZONTAL_NOT, GetString returns an empty string.
                            ' The AndAlso tests below reach Matched only after checking the
                            ' direction value.
                            strHoriz = GetString(mvecGrid, nVert)
                            strVert = GetString(mvecGrid, nHorz)

                            ' Check to change require size
                            If nVert = VERTICAL_TOP OrElse nVert = VERTICAL_BOTTOM Then
                                If Matched(strHoriz, "000") = False Then
                                    nVert = VERTICAL_NOT
                                End If
                            End If

                            ' Check to change required size.
                            If nHorz = HORIZONTAL_LEFT OrElse nHorz = HORIZONTAL_RIGHT Then
                                If Matched(strVert, "000") = False Then
                                    nHorz = HORIZONTAL_NOT
                                End If
                            End If

                            ' Once bCancelHorz is set, no later rule can delete this pixel. The
                            ' order of these blocks therefore sets their priority: vertical rules
                            ' first, then horizontal, then the general rules.
                            If nVert = VERTICAL_BOTTOM AndAlso Matched(strHoriz, "11000") Then
                                bCancelHorz = True
                            End If

                            ' This is one of three direct deletions that bypass Run20Rules. Each
                            ' deletion counts toward nLoopCount, which decides whether another
                            ' pass runs.
                            If nVert = VERTICAL_TOP AndAlso Matched(strHoriz, "00011") AndAlso bCancelHorz = False Then
                                vecOriginal.SetIndexPixel(c, r, False)
                                nLoopCount += 1
                                bCancelHorz = True
                            End If

                            If nVert = VERTICAL_BOTTOM AndAlso (Matched(strHoriz, "01100") OrElse Matched(strHoriz, "00110")) Then
                                bCancelHorz = True
                            End If

                            If nVert = VERTICAL_TOP AndAlso (Matched(strHoriz, "00011") OrElse Matched(strHoriz, "00110")) Then
                                bCancelHorz = True
                            End If

                            ' A pixel on a vertical two-pixel run gets at most one Run20Rules
                            ' test. bCancelHorz is set either way, so no horizontal or general
                            ' rule can still remove it.
                            If nVert = VERTICAL_TOP OrElse nVert = VERTICAL_BOTTOM Then
                                If bCancelHorz = False AndAlso Run20Rules(strKernel) Then
                                    vecOriginal.SetIndexPixel(c, r, False)
                                    nLoopCount += 1
                                End If
                                bCancelHorz = True
                            End If

                            If nHorz = HORIZONTAL_RIGHT AndAlso Matched(strVert, "11000") Then
                                bCancelHorz = True
                            End If

                            If nHorz = HORIZONTAL_LEFT AndAlso Matched(strVert, "00011") AndAlso bCancelHorz = False Then
                                vecOriginal.SetIndexPixel(c, r, False)
                                nLoopCount += 1
                                bCancelHorz = True
                            End If

                            If nHorz = HORIZONTAL_RIGHT AndAlso (Matched(strVert, "01100") OrElse Matched(strVert, "00110")) Then
                                bCancelHorz = True
                            End If
                            If nHorz = HORIZONTAL_LEFT AndAlso (Matched(strVert, "00011") OrElse Matched(strVert, "00110")) Then
                                bCancelHorz = True
                            End If

                            If nHorz = HORIZONTAL_LEFT OrElse nHorz = HORIZONTAL_RIGHT Then
                                If bCancelHorz = False Then
                                    If Run20Rules(strKernel) Then
                                        vecOriginal.SetIndexPixel(c, r, False)
                                        nLoopCount += 1
                                    End If
                                End If
                                bCancelHorz = True
                            End If

                            ' Only pixels with no two-pixel run through them in either direction
                            ' reach this test.
                            If nVert = VERTICAL_NOT AndAlso nHorz = HORIZONTAL_NOT AndAlso bCancelHorz = False Then
                                If Run20Rules(strKernel) Then
                                    vecOriginal.SetIndexPixel(c, r, False)
                                    nLoopCount += 1
                                End If
                                bCancelHorz = True
                            End If
                        End If
                    Next
                Next

                ' Deletions are marked in vecOriginal during a pass and copied into vecThinned
                ' only here. Every decision in a pass therefore reads the same unchanged image,
                ' and the scan order of the loops above does not change which pixels are removed.
                For r As Integer = 0 To nHeight - 1
                    For c As Integer = 0 To nWidth - 1
                        If vecThinned.GetIndexPixel(c, r) AndAlso vecOriginal.GetIndexPixel(c, r) = False Then
                            vecThinned.SetIndexPixel(c, r, False)
                        End If
                    Next
                Next

                vecGrid = BindCharacter(vecThinned)
                ' The candidate test runs on the re-cropped result, so its size limit and its 0.8
                ' × height threshold use the thinned character's own extent. Another pass runs
                ' only while the last pass removed more than 3 pixels, fewer than 3 passes have
                ' run, and the cropped result still qualifies.
                bNoMoreLoop = IsThinningCandidate(vecGrid)
                i += 1
            Loop While nLoopCount > 3 AndAlso i < 3 AndAlso bNoMoreLoop
        Catch
        End Try

        Return vecThinned
    End Function
    ''' <summary>
    ''' Draws a grid of 5x5 pixels around the pixel being prcessed in the thinning
    ''' algorithm and sets the vector to hold those pixels
    ''' </summary>
    ''' <param name="pMatrix"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    Public Sub GetGrid(ByVal pMatrix As Vector, ByVal x As Integer, ByVal y As Integer)
        Dim w As Integer = pMatrix.Width
        Dim h As Integer = pMatrix.Height
        ' The 5 x 5 neighbourhood of (x, y) is copied into the shared mvecGrid, with (x, y)
        ' landing at cell (2, 2). Cells that fall outside pMatrix stay white after ClearVector, so
        ' edge pixels see a white border. Only the neighbours are bounds-checked, so x and y
        ' themselves must lie inside pMatrix.
        mvecGrid.ClearVector()
        ' Row One
        If x - 2 >= 0 AndAlso y - 2 >= 0 Then
            mvecGrid.SetIndexPixel(0, 0, pMatrix.GetIndexPixel(x - 2, y - 2))
        End If
        If x - 1 >= 0 AndAlso y - 2 >= 0 Then
            mvecGrid.SetIndexPixel(1, 0, pMatrix.GetIndexPixel(x - 1, y - 2))
        End If
        If y - 2 >= 0 Then
            mvecGrid.SetIndexPixel(2, 0, pMatrix.GetIndexPixel(x, y - 2))
        End If
        If x + 1 < w AndAlso y - 2 >= 0 Then
            mvecGrid.SetIndexPixel(3, 0, pMatrix.GetIndexPixel(x + 1, y - 2))
        End If
        If x + 2 < w AndAlso y - 2 >= 0 Then
            mvecGrid.SetIndexPixel(4, 0, pMatrix.GetIndexPixel(x + 2, y - 2))
        End If

        ' Row Two
        If x - 2 >= 0 AndAlso y - 1 >= 0 Then
            mvecGrid.SetIndexPixel(0, 1, pMatrix.GetIndexPixel(x - 2, y - 1))
        End If
        If x - 1 >= 0 AndAlso y - 1 >= 0 Then
            mvecGrid.SetIndexPixel(1, 1, pMatrix.GetIndexPixel(x - 1, y - 1))
        End If
        If y - 1 >= 0 Then
            mvecGrid.SetIndexPixel(2, 1, pMatrix.GetIndexPixel(x, y - 1))
        End If
        If x + 1 < w AndAlso y - 1 >= 0 Then
            mvecGrid.SetIndexPixel(3, 1, pMatrix.GetIndexPixel(x + 1, y - 1))
        End If
        If x + 2 < w AndAlso y - 1 >= 0 Then
            mvecGrid.SetIndexPixel(4, 1, pMatrix.GetIndexPixel(x + 2, y - 1))
        End If

        ' Row Three
        If x - 2 >= 0 Then
            mvecGrid.SetIndexPixel(0, 2, pMatrix.GetIndexPixel(x - 2, y))
        End If
        If x - 1 >= 0 Then
            mvecGrid.SetIndexPixel(1, 2, pMatrix.GetIndexPixel(x - 1, y))
        End If
        mvecGrid.SetIndexPixel(2, 2, pMatrix.GetIndexPixel(x, y))
        If x + 1 < w Then
            mvecGrid.SetIndexPixel(3, 2, pMatrix.GetIndexPixel(x + 1, y))
        End If
        If x + 2 < w Then
            mvecGrid.SetIndexPixel(4, 2, pMatrix.GetIndexPixel(x + 2, y))
        End If

        ' Row Four
        If x - 2 >= 0 AndAlso y + 1 < h Then
            mvecGrid.SetIndexPixel(0, 3, pMatrix.GetIndexPixel(x - 2, y + 1))
        End If
        If x - 1 >= 0 AndAlso y + 1 < h Then
            mvecGrid.SetIndexPixel(1, 3, pMatrix.GetIndexPixel(x - 1, y + 1))
        End If
        If y + 1 < h Then
            mvecGrid.SetIndexPixel(2, 3, pMatrix.GetIndexPixel(x, y + 1))
        End If
        If x + 1 < w AndAlso y + 1 < h Then
            mvecGrid.SetIndexPixel(3, 3, pMatrix.GetIndexPixel(x + 1, y + 1))
        End If
        If x + 2 < w AndAlso y + 1 < h Then
            mvecGrid.SetIndexPixel(4, 3, pMatrix.GetIndexPixel(x + 2, y + 1))
        End If

        ' Row Five
        If x - 2 >= 0 AndAlso y + 2 < h Then
            mvecGrid.SetIndexPixel(0, 4, pMatrix.GetIndexPixel(x - 2, y + 2))
        End If
        If x - 1 >= 0 AndAlso y + 2 < h Then
            mvecGrid.SetIndexPixel(1, 4, pMatrix.GetIndexPixel(x - 1, y + 2))
        End If
        If y + 2 < h Then
            mvecGrid.SetIndexPixel(2, 4, pMatrix.GetIndexPixel(x, y + 2))
        End If
        If x + 1 < w AndAlso y + 2 < h Then
            mvecGrid.SetIndexPixel(3, 4, pMatrix.GetIndexPixel(x + 1, y + 2))
        End If
        If x + 2 < w AndAlso y + 2 < h Then
            mvecGrid.SetIndexPixel(4, 4, pMatrix.GetIndexPixel(x + 2, y + 2))
        End If
    End Sub
    ''' <summary>
    ''' Using the pGrid vector which holds the values of the pixels around the 
    ''' one being processed, this method draws a string which represents the
    ''' pixel status.  If current pixel is black, string value is 1, if it is
    ''' white, string value is 0, and stores this string value in a string varable 
    ''' called Kernal
    ''' </summary>
    ''' <param name="pGrid">This vector represents the 5x5 grid of pixels arrounf the one being processed</param>
    ''' <param name="pLine">This values determines if the string being returns is based on a Vertical, Horixonal or Kernal string status</param>
    ''' <returns></returns>
    Public Function GetString(ByVal pGrid As Vector, ByVal pLine As Integer) As String
        ' Each string is row-major, top to bottom then left to right, with '1' for black.
        ' KERNAL_SEGMENT gives the inner 3 x 3 block: 9 characters with the centre at index 4.
        ' VERTICAL_TOP and VERTICAL_BOTTOM give columns 1 to 3 over rows 0-3 or 1-4, 12
        ' characters. HORIZONTAL_LEFT and HORIZONTAL_RIGHT give rows 1 to 3 over columns 0-3 or
        ' 1-4, also 12 characters. Any other pLine returns an empty string.
        Dim mvecKernal As String = ""
        If pLine = KERNAL_SEGMENT Then
            mvecKernal = ""
            For y As Integer = 1 To 3
                For x As Integer = 1 To 3
                    If pGrid.GetIndexPixel(x, y) Then
                        mvecKernal += "1"
                    Else
                        mvecKernal += "0"
                    End If
                Next
            Next
        End If
        If pLine = VERTICAL_TOP Then
            mvecKernal = ""
            For y As Integer = 0 To 3
                For x As Integer = 1 To 3
                    If pGrid.GetIndexPixel(x, y) Then
                        mvecKernal += "1"
                    Else
                        mvecKernal += "0"
                    End If
                Next
            Next
        End If
        If pLine = VERTICAL_BOTTOM Then
            mvecKernal = ""
            For y As Integer = 1 To 4
                For x As Integer = 1 To 3
                    If pGrid.GetIndexPixel(x, y) Then
                        mvecKernal += "1"
                    Else
                        mvecKernal += "0"
                    End If
                Next
            Next
        End If
        If pLine = HORIZONTAL_LEFT Then
            mvecKernal = ""
            For y As Integer = 1 To 3
                For x As Integer = 0 To 3
                    If pGrid.GetIndexPixel(x, y) Then
                        mvecKernal += "1"
                    Else
                        mvecKernal += "0"
                    End If
                Next
            Next
        End If
        If pLine = HORIZONTAL_RIGHT Then
            mvecKernal = ""
            For y As Integer = 1 To 3
                For x As Integer = 1 To 4
                    If pGrid.GetIndexPixel(x, y) Then
                        mvecKernal += "1"
                    Else
                        mvecKernal += "0"
                    End If
                Next
            Next
        End If
        Return mvecKernal
    End Function
    ''' <summary>
    ''' Draws a horizontal or vertial line of 5x5 pixels for the center pixel.
    ''' </summary>
    ''' <param name="pGrid">5x5 pixel grid that represents the center pixel being evaluated</param>
    ''' <param name="pLine">The orientation of the line(Horizontal/Vertial)</param>
    ''' <returns>Output value from the Check Line function depending on vertical or horizontal line</returns>
    Public Function CheckLine(ByVal pGrid As Vector, ByVal pLine As Integer) As Integer
        Dim bCenter As Boolean
        Dim bCenterForward As Boolean
        Dim bCenterBackward As Boolean
        Dim bForwardOne As Boolean
        Dim bForwardTwo As Boolean
        Dim nDirection As Integer = 0
        Dim nKernal As Integer = 0

        ' Set direction of line, horizontal or vertical
        If pLine = HORIZONTAL_LINE Then
            bCenter = pGrid.GetIndexPixel(0, 2)
            bCenterForward = pGrid.GetIndexPixel(1, 2)
            bCenterBackward = pGrid.GetIndexPixel(2, 2)
            bForwardOne = pGrid.GetIndexPixel(3, 2)
            bForwardTwo = pGrid.GetIndexPixel(4, 2)
        Else
            bCenter = pGrid.GetIndexPixel(2, 0)
            bCenterForward = pGrid.GetIndexPixel(2, 1)
            bCenterBackward = pGrid.GetIndexPixel(2, 2)
            bForwardOne = pGrid.GetIndexPixel(2, 3)
            bForwardTwo = pGrid.GetIndexPixel(2, 4)
        End If

        ' Check for a Line orientation
        If bCenter = False AndAlso bCenterForward Then
            If bCenterBackward Then
                If bForwardOne = False Then
                    nDirection = 1
                End If
            End If
        ElseIf bCenterForward = False Then
            If bCenterBackward Then
                If bForwardOne Then
                    If bForwardTwo = False Then
                        nDirection = 2
                    End If
                End If
            End If
        End If

        ' Calculate the return value based on horizontal or verical line
        If pLine = HORIZONTAL_LINE AndAlso nDirection = 0 Then
            nKernal = HORIZONTAL_NOT
        End If
        If pLine = HORIZONTAL_LINE AndAlso nDirection = 1 Then
            nKernal = HORIZONTAL_LEFT
        End If
        If pLine = HORIZONTAL_LINE AndAlso nDirection = 2 Then
            nKernal = HORIZONTAL_RIGHT
        End If

        If pLine = VERTICAL_LINE AndAlso nDirection = 0 Then
            nKernal = VERTICAL_NOT
        End If
        If pLine = VERTICAL_LINE AndAlso nDirection = 1 Then
            nKernal = VERTICAL_TOP
        End If
        If pLine = VERTICAL_LINE AndAlso nDirection = 2 Then
            nKernal = VERTICAL_BOTTOM
        End If

        Return nKernal
    End Function
    ''' <summary>
    ''' Loops through the 20 Kernal conditions
    ''' to detect a 1-4 black pixel run in 
    ''' the right location.
    ''' </summary>
    ''' <param name="pKernal">The kernal being tested.</param>
    ''' <returns>Returns boolean variable of True if RunOuts 
    ''' matches any of the 20 conditions.</returns>
    Public Function Run20Rules(ByVal pKernal As String) As Boolean
        Dim nCase As Integer = 1
        Dim bSuccess As Boolean = False
        ' Entries strKernal(1) through strKernal(20) are tried in order, stopping at the first
        ' match. The result only tells whether some entry matched, not which one.
        Do
            bSuccess = Matched(pKernal, strKernal(nCase))
            nCase += 1
        Loop While bSuccess = False AndAlso nCase <= 20

        Return bSuccess
    End Function
    ''' <summary>
    ''' This function compares the output from a grid template(nKernal) with a 
    ''' condition to find a match (nRule).
    ''' </summary>
    ''' <param name="pKernal">The Commptrd Template.</param>
    ''' <param name="pRule">The condition being tested.</param>
    ''' <returns>Returns the result==true if the transformed template
    '''         matches the condition.</returns>
    Public Function Matched(ByVal pKernal As String, ByVal pRule As String) As Boolean
        Dim nPixelString As String = pKernal
        Dim nCondition As String = pRule
        Dim nPixel As Char = " "c
        Dim nCave As Char = " "c

        Dim nMatchX As Integer = 0
        Dim nTotalX As Integer = 0
        Dim bMatch As Boolean = True

        ' Positions are compared over the rule's length. A '1' or '0' in the rule must match
        ' pKernal exactly, 'X' accepts either value, and any other character accepts anything.
        ' pKernal must be at least as long as pRule, or Substring throws
        ' ArgumentOutOfRangeException. Example: Matched("1100010", "11") is True because only the
        ' first two characters are compared.
        For i As Integer = 0 To nCondition.Length - 1
            nPixel = Char.Parse(nPixelString.Substring(i, 1))
            nCave = Char.Parse(nCondition.Substring(i, 1))

            ' The X tallies are kept but do not affect the result.
            If nCave = "X"c Then
                nTotalX += 1
                If nPixel = "1"c Then
                    nMatchX += 1
                End If
            End If

            If (nCave = "1"c AndAlso nPixel <> "1"c) OrElse (nCave = "0"c AndAlso nPixel <> "0"c) Then
                Return False
            End If
        Next

        Return bMatch
    End Function
    ''' <summary>
    ''' Calls the DownSampleCharacter method to reduce the sample character to 12x12
    ''' pixels.
    ''' </summary>
    Public Sub DownSample()
        ' The target size is the literal 12, independent of SampleStride.
        mVectorSampleMatrix = DownSampleCharacter(mVectorThinnedMatrix, 12)
    End Sub
    ''' <summary>
    ''' Reduces the character image to the sample stride size of 12x12 pixels.
    ''' </summary>
    ''' <param name="pSource">The original thinned vector</param>
    ''' <param name="pStride">The sample size</param>
    ''' <returns>The re-sized Vector cropped to the sample stride size.</returns>
    Public Function DownSampleCharacter(ByVal pSource As Vector, ByVal pStride As Integer) As Vector
        Dim nStride As Integer
        Dim intSourceWidth As Integer = pSource.Width
        Dim intSourceHeight As Integer = pSource.Height
        ' The source is first padded to a square of its larger side, with the content at the
        ' top-left, so one ratio serves both axes. Example: a 10 x 20 source becomes 20 x 20 with
        ' columns 10 to 19 white.
        nStride = pSource.Width
        If nStride < pSource.Height Then
            nStride = intSourceHeight
        End If
        Dim vecBound As New Vector(nStride, nStride)
        For y As Integer = 0 To intSourceHeight - 1
            For x As Integer = 0 To intSourceWidth - 1
                If pSource.GetIndexPixel(x, y) Then
                    vecBound.SetIndexPixel(x, y, True)
                End If
            Next
        Next
        Dim vecSample As New Vector(pStride, pStride)
        Dim intSampleWidth As Integer = vecSample.Width
        Dim intSampleHeight As Integer = vecSample.Height
        ' A source that already fits is copied unscaled into the top-left of the pStride square
        ' and is never enlarged.
        If intSourceWidth <= intSampleWidth AndAlso intSourceHeight <= intSampleHeight Then
            For formerY As Integer = 0 To nStride - 1
                For formerX As Integer = 0 To nStride - 1
                    If vecBound.GetIndexPixel(formerX, formerY) Then
                        vecSample.SetIndexPixel(formerX, formerY, vecBound.GetIndexPixel(formerX, formerY))
                    End If
                Next
            Next
            Return vecSample
        End If
        ' Example: nStride 30 and pStride 12 give a ratio of 2.5 source pixels per target cell.
        Dim xRatio As Double = (nStride / intSampleWidth)
        Dim yRatio As Double = (nStride / intSampleHeight)
        For newY As Integer = 0 To intSampleHeight - 1
            For newX As Integer = 0 To intSampleWidth - 1
                If PixelProcessed(vecBound, newX, xRatio, newY, yRatio) Then
                    vecSample.SetIndexPixel(newX, newY, True)
                End If
            Next
        Next
        Return vecSample
    End Function
    ''' <summary>
    ''' Sets new grid sizes for conversion
    ''' </summary>
    ''' <param name="pArray">The Bit Matrix</param>
    ''' <param name="pNewX">The new width</param>
    ''' <param name="pXRatio">New X sample ratio</param>
    ''' <param name="pNewY">The new height</param>
    ''' <param name="pYRatio">New Y sample ratio</param>
    ''' <returns>The redefined pixel array</returns>
    Private Function PixelProcessed(ByVal pArray As Vector, ByVal pNewX As Integer, ByVal pXRatio As Double, ByVal pNewY As Integer, ByVal pYRatio As Double) As Boolean
        ' Each target cell covers source indices from CInt(n × ratio) up to, but excluding,
        ' CInt((n + 1) × ratio). CInt rounds halves to even, so blocks differ in width: with ratio
        ' 2.5, cell 0 covers 0-1, cell 1 covers 2-4 and cell 2 covers 5-7. The last cell ends
        ' exactly at nStride.
        Dim nStartX1 As Integer = CInt(pNewX * pXRatio)
        Dim nEndX2 As Integer = CInt(pNewX * pXRatio + pXRatio)
        Dim nStartY1 As Integer = CInt(pNewY * pYRatio)
        Dim nEndY2 As Integer = CInt(pNewY * pYRatio + pYRatio)
        Dim nCount As Integer = 0
        Dim bProcessed As Boolean = False
        ' The outer loop walks rows and the inner loop walks columns, and GetIndexPixel takes the
        ' column first.
        For x As Integer = nStartY1 To nEndY2 - 1
            For y As Integer = nStartX1 To nEndX2 - 1
                If pArray.GetIndexPixel(y, x) Then
                    nCount += 1
                End If
            Next
        Next
        ' A single black source pixel makes the target cell black, so one-pixel strokes survive
        ' the reduction.
        If nCount > 0 Then
            bProcessed = True
        Else
            bProcessed = False
        End If
        Return bProcessed
    End Function
    ''' <summary>
    ''' Checks for any array with more than 3 rows of black pixels and
    ''' reduces them to 2 rows.  This is used tp prevent dithering.
    ''' </summary>
    ''' <param name="pASCIIValue">The character the sample matrix represents</param>
    ''' <returns>Returns the Bit Matrix with a maximum of 
    ''' 2 rows of black pixels.</returns>
    Public Function BreakSampleMatrix(ByVal pASCIIValue As String) As Vector

        Dim intHeight As Integer = mVectorSampleMatrix.Height
        Dim intWidth As Integer = mVectorSampleMatrix.Width

        ' Call this function only with the characters below
        If pASCIIValue.Trim.Length > 0 AndAlso mstrSampleHighErrorOutputs.IndexOf(pASCIIValue.Trim) < 0 Then
            Return mVectorSampleMatrix
        End If

        ' If three or more rows of characters are adjacent to each other
        ' it is causes the neural network to produce higher errors. In this
        ' case, take the top row of only
        Dim intIsolatedRows As Integer = GetFirstRow(mVectorSampleMatrix)

        ' GetFirstRow gives the count of consecutive non-empty rows from the top. At 3 or more,
        ' row 1 is cleared; for example, rows 0, 1 and 2 all hold black, so row 1 is wiped. The
        ' sample matrix is changed in place and that same object is returned.
        If intIsolatedRows >= 3 Then
            ' Character has adjacent lines, clear the rows
            For i As Integer = 0 To intWidth - 1
                If mVectorSampleMatrix.GetIndexPixel(i, 1) Then
                    mVectorSampleMatrix.SetIndexPixel(i, 1, False)
                End If
            Next
        End If
        Return mVectorSampleMatrix
    End Function
    ''' <summary>
    ''' Checks the original bit matrix for a black pixel at the last
    ''' position on the bottom left of the sample matrix.  If this
    ''' pixel is black the character is considered as descending by
    ''' the neural net.
    ''' </summary>
    ''' <returns>Returns the logical zero based index for the descender.</returns>
    Public Function GetLLCD() As Integer
        ' The result is 1 when the bottom-left pixel of the bound matrix is white and 0 when it is
        ' black.
        If mVectorBoundMatrix.GetIndexPixel(0, mVectorBoundMatrix.Height - 1) = False Then
            Return 1
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Prints the original Bit Matrix to the diagnostics 
    ''' output window.
    ''' </summary>
    Public Sub PrintOriginalMatrix()
        mVectorOriginal.Print()
    End Sub
    ''' <summary>
    ''' Prints the boundary Bit Matrix to the diagnostics 
    ''' output window.
    ''' </summary>
    Public Sub PrintBoundMatrix()
        mVectorBoundMatrix.Print()
    End Sub
    ''' <summary>
    ''' Prints the thinned Bit Matrix to the diagnostics 
    ''' output window.
    ''' </summary>
    Public Sub PrintThinnedMatrix()
        mVectorThinnedMatrix.Print()
    End Sub
    ''' <summary>
    ''' Prints the sample Bit Matrix to the diagnostics 
    ''' output window.
    ''' </summary>
    Public Sub PrintSampleMatrix()
        mVectorSampleMatrix.Print()
    End Sub
    ''' <summary>
    ''' This function determines the horizontal black pixel count for the matrix
    ''' </summary>
    ''' <param name="pVector">The orgianl matrix</param>
    ''' <returns>The horizontal black pixel count.</returns>
    Public Function BlackCountHorizontal(ByVal pVector As Vector) As Integer
        ' Horizontal runs of nRunSize (2) or more black pixels are counted. nRow is not reset at a
        ' row end, so black at the right edge of one row joins black at the left edge of the next.
        ' A run still open after the last pixel counts when its length is 2 or more.
        Dim nRow As Integer = 0
        Dim nRunSize As Integer = 2
        Dim nTotalBlack As Integer = 0

        ' Calculate the total black count for the three longest vectors
        Dim intHeight As Integer = pVector.Height
        Dim intWidth As Integer = pVector.Width

        ' Scan for total black count
        For r As Integer = 0 To intHeight - 1
            For c As Integer = 0 To intWidth - 1
                ' Any black 
                If pVector.GetIndexPixel(c, r) Then
                    nRow += 1
                Else
                    If nRow >= nRunSize Then
                        nTotalBlack += 1
                    End If
                    nRow = 0
                End If
            Next
        Next
        If nRow >= nRunSize Then
            nTotalBlack += 1
        End If
        Return nTotalBlack
    End Function
    ''' <summary>
    ''' This function adds all black pixles in the Bit Matrix together to 
    ''' determine  the total black count for the entire character.
    ''' </summary>
    ''' <param name="pArray">The original Bit Matrix</param>
    ''' <returns>The black pixle count for the entire array</returns>
    Public Function BlackCount(ByVal pArray As Vector) As Integer
        Dim nBlackCount As Integer = 0

        ' Get the width and height of the vector
        Dim vectorWidth As Integer = pArray.Width
        Dim vectorHeight As Integer = pArray.Height

        ' Calculates the black pixel count in the original Bit Matrix
        For r As Integer = 0 To vectorHeight - 1
            For c As Integer = 0 To vectorWidth - 1
                If pArray.GetIndexPixel(c, r) Then
                    nBlackCount += 1
                End If
            Next
        Next

        Return nBlackCount
    End Function
    ''' <summary>
    ''' Returns the Original Bitmap from the boxes sample matrix.
    ''' This matrix represents the pre-processed character.
    ''' </summary>
    ''' <returns>The original bitmap.</returns>
    Public Function GetOriginalBitmap() As System.Drawing.Bitmap
        Return mVectorOriginal.GetBitmap
    End Function
    ''' <summary>
    ''' Returns the boundary Bitmap from the boxes sample 
    ''' matrix.  This matrix represents the pre-processed character.
    ''' </summary>
    ''' <returns>The Bounded Bitmap.</returns>
    Public Function GetBoundBitmap() As System.Drawing.Bitmap
        Return mVectorBoundMatrix.GetBitmap
    End Function
    ''' <summary>
    ''' Returns the thinned Bitmap from the boxes sample 
    ''' matrix.  This matrix is used to reduce and center
    ''' the character image.
    ''' </summary>
    ''' <returns>The thinned bitmap.</returns>
    Public Function GetThinnedBitmap() As System.Drawing.Bitmap
        Return mVectorThinnedMatrix.GetBitmap
    End Function
    ''' <summary>
    ''' Returns the sample Bitmap from the boxes sample matrix.
    ''' </summary>
    ''' <returns>The sample matris.</returns>
    Public Function GetSampleBitmap() As System.Drawing.Bitmap
        Return mVectorSampleMatrix.GetBitmap
    End Function
#End Region
#Region " Properties "
    ''' <summary>
    ''' Gets/Sets the Thinning character status boolean variable.
    ''' </summary>
    Public Property ThinCharacters() As Boolean
        Get
            Return mbThinCharacters
        End Get
        Set(ByVal Value As Boolean)
            mbThinCharacters = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the preset brightness setting from the recingbox string.
    ''' </summary>
    Public Property Brightness() As Double
        Get
            Return mdBrightness
        End Get
        Set(ByVal Value As Double)
            mdBrightness = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the assigned Character ID (CGT) for the box.
    ''' </summary>
    Public Property CharacterID() As Integer
        Get
            Return mintCharacterID
        End Get
        Set(ByVal Value As Integer)
            mintCharacterID = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Iteration ID associated with the CharacterID
    ''' of this boxes training character.
    ''' </summary>
    Public Property NeuralNetworkSampleID() As Integer
        Get
            Return mintNeuralNetSampleID
        End Get
        Set(ByVal Value As Integer)
            mintNeuralNetSampleID = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Character index, possible values are:
    ''' UPPER_CASE_CHARACTER      = 0
    ''' LOWER_CASE_CHARACTER      = 1
    ''' NUMERIC_CHARACTER         = 2
    ''' SYMBOL_CHARACTER          = 3
    ''' UNKNOWN_CHARACTER         = 4
    ''' MICR_CODE_CHARACTER       = 5
    ''' </summary>
    Public Property CharacterType() As Integer
        Get
            Return mintCharacterType
        End Get
        Set(ByVal Value As Integer)
            mintCharacterType = Value
        End Set
    End Property
    ''' <summary>
    ''' Get/Sets the font for the single training character in the box.
    ''' </summary>
    Public Property CharacterFont() As System.Drawing.Font
        Get
            Return mCharFont
        End Get
        Set(ByVal Value As Font)
            mCharFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the ASCII character for the box.
    ''' </summary>
    Public Property TargetOutputASCIIValue() As Char
        Get
            Return mchTargetOutputASCIIValue
        End Get
        Set(ByVal Value As Char)
            mchTargetOutputASCIIValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the ASCII target Output value
    ''' </summary>
    Public Property TargetOutputValue() As Single
        Get
            Return mfTargetOutputValue
        End Get
        Set(ByVal Value As Single)
            mfTargetOutputValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the ReducedStride.
    ''' </summary>
    Public Property ReducedStride() As Integer
        Get
            Return mintReducedStride
        End Get
        Set(ByVal Value As Integer)
            ' A new value takes effect at the next ProcessBoundSample or ReduceExtraLargeCharacter
            ' call. Existing matrices are not resized.
            mintReducedStride = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Sample Sample Stride.
    ''' </summary>
    Public Property SampleStride() As Integer
        Get
            Return mintSampleStride
        End Get
        Set(ByVal Value As Integer)
            mintSampleStride = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Bound MatrixVector.
    ''' </summary>
    Public Property BoundMatrix() As Vector
        Get
            Return mVectorBoundMatrix
        End Get
        Set(ByVal Value As Vector)
            ' Setting the bound matrix does not rerun processing; ProcessSample does.
            mVectorBoundMatrix = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Sample Matrix Vector.
    ''' </summary>
    Public Property SampleMatrix() As Vector
        Get
            Return mVectorSampleMatrix
        End Get
        Set(ByVal Value As Vector)
            mVectorSampleMatrix = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Original Matrix Vector.
    ''' </summary>
    Public Property OriginalMatrix() As Vector
        Get
            Return mVectorOriginal
        End Get
        Set(ByVal Value As Vector)
            mVectorOriginal = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Thinned Matrix Vector.
    ''' </summary>
    Public Property ThinnedMatrix() As Vector
        Get
            Return mVectorThinnedMatrix
        End Get
        Set(ByVal Value As Vector)
            mVectorThinnedMatrix = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets the character Balck Count.
    ''' </summary>
    Public ReadOnly Property CharacterBlackCount() As Integer
        Get
            Return mintCharacterBlackCount
        End Get
    End Property
#End Region
End Class
