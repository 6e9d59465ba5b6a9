''' <summary>
''' Splits a bilevel pixel matrix built from a bitmap into 8-connected black components and turns
''' them into character samples or barcode bar records. The constructors unlock the object only for
''' an argument equal to the current day times month, and ToVector builds mVector with the
''' brightness, contrast and colour settings. Both dynamic scans raster-scan mVector and flood-fill
''' each black pixel's component through GetCharacter_Dynamic, which erases it, so ToVector must run
''' again before another scan. Characters go to mHashList and PG with row numbers. Bars are
''' shape-filtered, split when crossed, stored per orientation in two tables, then numbered into
''' rows and groups and gathered into BarList.
''' </summary>
Public NotInheritable Class Segment

    ' **************************
    ' *      CLASS SEGMENT     *
    ' **************************
    Private Const SpaceCode As Byte = 0 ' Space between
    ''' <summary>
    ''' The crossed-bar methods below test these same values as literals on cells of
    ''' mCharacteristics.CharacterList. Code 1 is what IsXMark looks for on both sides of a code.
    ''' Codes 2 to 250 are the ones FindFilledColumn, CollectSpaces and ClearArea treat as strokes.
    ''' RemoveXMark writes 251, which also marks codes CollectSpaces has already gathered. ClearArea
    ''' writes 253, and RemoveFromVector leaves any cell holding 253 out of mVector.
    ''' </summary>
    Private Const BackgroundCode As Byte = 1 ' Background
    Private Const FirstLetterCode As Byte = 2 ' First color code for letters
    Private Const LastLetterCode As Byte = 250 ' Last color code for letters
    Private Const ReservedCode1 As Byte = 251 ' Reserved
    Private Const ReservedCode2 As Byte = 252 ' Reserved
    Private Const RemovedCode As Byte = 253 ' Pixel has been physically removed

    Private mDataSet As DataSet
    Private mDataTable As DataTable
    Private mDataView As DataView
    Private mBitmap As Bitmap
    Private mVector As Vector
    Private mBrightness As Double
    Private mAbort As Boolean
    Private mDebug As Boolean
    Private mEnforceSpaceRules As Boolean
    Private mRemoveHorizontal As Integer
    Private mRemoveVertical As Integer
    ''' <summary>
    ''' Created with the current day times month, the value the constructors also demand. The
    ''' character scan fills its ElementList and assigns mHashList to its HashList, and several
    ''' setters forward their values to it.
    ''' </summary>
    Public PG As Page = New Page(System.DateTime.Now.Day * System.DateTime.Now.Month)
    Private mCharacteristics As Characteristics = New Characteristics()
    Private mGlobalizer As Globalizer = New Globalizer()
    Private mBarList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Starts True, and only the constructors clear it, after their argument check passes. While it
    ''' is set, both ToVector overloads and the three scan-all methods return at once without
    ''' reading or changing mVector.
    ''' </summary>
    Private mLocked As Boolean = True
    Private mThinCharacters As Boolean = True
    ''' <summary>
    ''' Depth of the edge bands RemoveEdgeGaps works on and part of the row margin
    ''' HasStrokesOnBothSides skips. A sample under three times this value in either direction, 9
    ''' pixels with the default, skips edge-gap removal entirely.
    ''' </summary>
    Private mEdgeRows As Integer = 3
    Public mErrorCorrection As Boolean = True
    Private mCharacterList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Queue for the flood fill. Entries are taken from index 0 and added at the end, so pixels are
    ''' visited breadth first.
    ''' </summary>
    Private mPendingList As ArrayList = New ArrayList()
    Private mProcessedList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Pixels of the component found by the last flood fill. Scans read it to get the bounding box
    ''' and to copy the component into its own matrix.
    ''' </summary>
    Private mCoordinateList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Keyed by the running integer counter of the last scan, 0 upward without gaps. Character
    ''' scans store a HashValue with OriginalMatrix, ThinnedMatrix and SampleMatrix, while bar scans
    ''' store one with only OriginalMatrix set.
    ''' </summary>
    Private mHashList As Hashtable = New Hashtable()
    Private mRowList As ArrayList = New ArrayList()
    Private mRowNumberList As ArrayList = New ArrayList()
    Private mPageRowNumbers As ArrayList = New ArrayList()
    ''' <summary>
    ''' Shared scratch buffer of 500 bins that GetMostCommonWidth and GetPrefixSpace zero and refill
    ''' on every call, so nothing in it survives from one call to the next. mHistogramSize must stay
    ''' equal to the array length, because GetPrefixSpace clamps its gaps to mHistogramSize - 1
    ''' before indexing.
    ''' </summary>
    Private mHistogram() As Integer = New Integer(499) {}
    Private mHistogramSize As Integer = 500
    ''' <summary>
    ''' The Decimal constructor takes low, middle and high words, a sign and a scale, so 5 with
    ''' scale 2 is 0.05.
    ''' </summary>
    Private mTolerance As Decimal = New Decimal(5, 0, 0, False, 2)
    ''' <summary>
    ''' Edge limits for CheckFrontEdge and CheckBackEdge. A line's first black pixel may lie at most
    ''' mMaxEdgeJump cells in from its end, and across lines the first-black positions may spread by
    ''' at most mMaxEdgeVariance.
    ''' </summary>
    Private mMaxEdgeJump As Integer = 10
    Private mMaxEdgeVariance As Integer = 2
    ''' <summary>
    ''' Percentage of the pixel count that CountCrossings allows as interior white. With the default
    ''' 40, a count of 100 allows 40 white pixels.
    ''' </summary>
    Private mCrossPercent As Integer = 40
    ''' <summary>
    ''' Passed to the Vector constructor only inside ToVector, together with mBrightness and
    ''' mFontColor.
    ''' </summary>
    Private mColorContrast As Integer = 5
    Private mMinimumSpace As Integer = 4
    Private mFontColor As Color = Color.Black
    ''' <summary>
    ''' Caps accepted characters in the character scan and accepted bars in the bar scan. With the
    ''' default, the 5001st acceptance makes the counter exceed it and ends the scan.
    ''' </summary>
    Private mMaximumCharacters As Integer = 5000
    ''' <summary>
    ''' Inclusive pixel-count range for a component to become a character, 2 to 10000 by default, so
    ''' a lone pixel is always dropped.
    ''' </summary>
    Private mMaximumSize As Integer = 10000
    Private mMinimumSize As Integer = 2
    Private mMaximumWidth As Integer = 150
    Private mMinimumWidth As Integer = 1
    Private mMaximumHeight As Integer = 150
    Private mMinimumHeight As Integer = 1
    ''' <summary>
    ''' Bar limits on the long side (height) and short side (width) of a component.
    ''' GetAllBars_Dynamic_ScanHorizontal also multiplies them to bound a bar's pixel count.
    ''' </summary>
    Private mMaximumBarWidth As Integer = 100
    Private mMaximumBarHeight As Integer = 500
    Private mMinimumBarHeight As Integer = 20
    Private mMinimumBarWidth As Integer = 1

    ''' <summary>
    ''' The argument must equal the current day of month times the month number, read from the clock
    ''' again here, or a registration exception is raised. The catch replaces it with a new
    ''' registration exception carrying a different message. mLocked is cleared only after the check
    ''' passes. Exceptions of any other type from CreateDataTableBar are not caught and pass to the
    ''' caller unchanged.
    ''' </summary>
    Public Sub New(ByVal pZ As Integer)
        Try
            If pZ <> DateTime.Now.Day * DateTime.Now.Month Then
                Throw New Errors.OCR_RegistrationException(c.pu)
            End If
            mLocked = False
            ' Both constructors create the two bar tables. Bar scanning needs them.
            CreateDataTableBar()
        Catch ex As Errors.OCR_RegistrationException
            Throw New Errors.OCR_RegistrationException(c.pw)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same check, then keeps the bitmap and builds mVector from it at once. Because
    ''' no property can be set before the constructor returns, this first matrix always uses the
    ''' field defaults: brightness 0, contrast 5 and black font. Setting those properties later
    ''' takes effect only after calling ToVector again.
    ''' </summary>
    Public Sub New(ByVal pZ As Integer, ByVal pBitmap As Bitmap)
        Try
            If pZ <> DateTime.Now.Day * DateTime.Now.Month Then
                Throw New Errors.OCR_RegistrationException(c.py)
            End If
            mLocked = False
            CreateDataTableBar()
            mBitmap = pBitmap
            Me.ToVector()
        Catch ex As Errors.OCR_RegistrationException
            Throw New Errors.OCR_RegistrationException(c.qa)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the bilevel matrix from mBitmap and disposes the previous one first. Brightness,
    ''' ColorContrast and FontColor are read only here. Both dynamic scans erase the pixels they
    ''' flood, so calling this is the way to get the full image back before another scan.
    ''' </summary>
    Public Sub ToVector()
        If mLocked Then
            Exit Sub
        End If
        If Not mVector Is Nothing Then
            mVector.Dispose()
            mVector = Nothing
        End If
        mVector = New Vector(mBitmap, mBrightness, mColorContrast, mFontColor)
    End Sub

    ''' <summary>
    ''' Stores the bitmap through SegmentBitmap, which only swaps the reference, then builds mVector
    ''' from mBitmap exactly as the overload without arguments does.
    ''' </summary>
    Public Sub ToVector(ByVal pBitmap As Bitmap)
        If mLocked Then
            Exit Sub
        End If
        If Not mVector Is Nothing Then
            mVector.Dispose()
            mVector = Nothing
        End If
        SegmentBitmap = pBitmap
        mVector = New Vector(mBitmap, mBrightness, mColorContrast, mFontColor)
    End Sub

    ''' <summary>
    ''' Looks up the HashValue stored under an integer key by the last scan. For a character, key n
    ''' is the element ID given to the nth accepted component. Bar entries carry only
    ''' OriginalMatrix.
    ''' </summary>
    Public Function HashedSampleMatrix(ByVal pIndex As Integer) As Vector
        Dim hv As HashValue = CType(mHashList(pIndex), HashValue)
        Return hv.SampleMatrix
    End Function

    ''' <summary>
    ''' Same lookup as HashedSampleMatrix, returning the unthinned copy of the component cut from
    ''' its bounding box.
    ''' </summary>
    Public Function HashedOriginalMatrix(ByVal pIndex As Integer) As Vector
        Dim hv As HashValue = CType(mHashList(pIndex), HashValue)
        Return hv.OriginalMatrix
    End Function

    Public Sub SegmentMatrixPrint()
        mVector.Print()
    End Sub

    ''' <summary>
    ''' Replaces the data set with a new one holding two tables with identical columns.
    ''' InsertDataRowCharacterBar chooses the table by its orientation value, so table 0 receives
    ''' bars at least as tall as wide and table 1 wider bars. The old set's rows are cleared first,
    ''' so a view obtained earlier now shows empty tables.
    ''' </summary>
    Public Sub CreateDataTableBar()
        If Not mDataView Is Nothing Then
            mDataView = Nothing
        End If
        If Not mDataSet Is Nothing Then
            mDataSet.Clear()
        End If
        mDataSet = Nothing
        mDataSet = New DataSet()
        mDataSet.Tables.Add(c.qc)
        mDataSet.Tables.Add(c.qe)
        ' CreateColumns is called once per table because a DataColumn can belong to only one
        ' table.
        mDataSet.Tables(0).Columns.AddRange(CreateColumns())
        mDataSet.Tables(1).Columns.AddRange(CreateColumns())
    End Sub

    ''' <summary>
    ''' Builds 21 columns: the first 19 hold integers defaulting to -1, and the last two hold
    ''' strings defaulting to an empty string. Any value not written when a row is created therefore
    ''' reads as -1 or empty.
    ''' </summary>
    Private Function CreateColumns() As DataColumn()
        Dim accols() As DataColumn
        ReDim accols(20)
        accols(0) = New DataColumn(c.qg, GetType(Integer))
        accols(1) = New DataColumn(c.qi, GetType(Integer))
        accols(2) = New DataColumn(c.qk, GetType(Integer))
        accols(3) = New DataColumn(c.qm, GetType(Integer))
        accols(4) = New DataColumn(c.qo, GetType(Integer))
        accols(5) = New DataColumn(c.qq, GetType(Integer))
        accols(6) = New DataColumn(c.qs, GetType(Integer))
        accols(7) = New DataColumn(c.qu, GetType(Integer))
        accols(8) = New DataColumn(c.qw, GetType(Integer))
        accols(9) = New DataColumn(c.qy, GetType(Integer))
        accols(10) = New DataColumn(c.ra, GetType(Integer))
        accols(11) = New DataColumn(c.rc, GetType(Integer))
        accols(12) = New DataColumn(c.re, GetType(Integer))
        accols(13) = New DataColumn(c.rg, GetType(Integer))
        accols(14) = New DataColumn(c.ri, GetType(Integer))
        accols(15) = New DataColumn(c.rk, GetType(Integer))
        accols(16) = New DataColumn(c.rm, GetType(Integer))
        accols(17) = New DataColumn(c.ro, GetType(Integer))
        accols(18) = New DataColumn(c.rq, GetType(Integer))
        accols(19) = New DataColumn(c.rs, GetType(String))
        accols(20) = New DataColumn(c.ru, GetType(String))
        Dim i As Integer
        For i = 0 To accols.Length() - 1
            If accols(i).DataType Is GetType(Integer) Then
                accols(i).DefaultValue = -1
            ElseIf accols(i).DataType Is GetType(String) Then
                accols(i).DefaultValue = ""
            ElseIf accols(i).DataType Is GetType(String) Then
                accols(i).DefaultValue = False
            End If
        Next i
        Return accols
    End Function

    ''' <summary>
    ''' Appends one bar record to the table chosen by pOrientation, so that value must be 0 or 1. A
    ''' bar scan passes the same counter as both pUniqueID and pHashTableIndex, matching the key of
    ''' the bar's matrix in mHashList.
    ''' </summary>
    Public Sub InsertDataRowCharacterBar(
            ByVal pUniqueID As Integer,
            ByVal pHashTableIndex As Integer,
            ByVal pStarting_X As Integer,
            ByVal pStarting_Y As Integer,
            ByVal pSegment_X1 As Integer,
            ByVal pSegment_Y1 As Integer,
            ByVal pSegment_X2 As Integer,
            ByVal pSegment_Y2 As Integer,
            ByVal pTrueLeft As Integer,
            ByVal pTrueRight As Integer,
            ByVal pHeight As Integer,
            ByVal pWidth As Integer,
            ByVal pOrientation As Integer,
            ByVal pRowNumber As Integer,
            ByVal pColumnNumber As Integer,
            ByVal pBarcodeID As Integer,
            ByVal pSequence As Integer,
            ByVal pBlackCount As Integer,
            ByVal pPrefixSpace As Integer,
            ByVal pBlackValue As String,
            ByVal pWhiteValue As String)
        Dim dr As DataRow
        dr = mDataSet.Tables(pOrientation).NewRow()
        dr(c.rw) = pUniqueID
        dr(c.ry) = pHashTableIndex
        dr(c.sa) = pStarting_X
        dr(c.sc) = pStarting_Y
        dr(c.se) = pSegment_X1
        dr(c.sg) = pSegment_Y1
        dr(c.si) = pSegment_X2
        dr(c.sk) = pSegment_Y2
        dr(c.sm) = pTrueLeft
        dr(c.so) = pTrueRight
        dr(c.sq) = pHeight
        dr(c.ss) = pWidth
        dr(c.su) = pOrientation
        dr(c.sw) = pRowNumber
        dr(c.sy) = pColumnNumber
        dr(c.ta) = pBarcodeID
        dr(c.tc) = pSequence
        dr(c.te) = pBlackCount
        dr(c.tg) = pPrefixSpace
        dr(c.ti) = pBlackValue
        dr(c.tk) = pWhiteValue
        mDataSet.Tables(pOrientation).Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Cuts the image into vertical slices that span the full height. Each
    ''' GetCharacter_HorizontalScan call skips blank columns, turns the following run of non-blank
    ''' columns into one Character, and returns the column where that run ended, which is where the
    ''' next call resumes. A call that finds no black column returns the right bound, which ends the
    ''' loop. mCharacterList is not cleared first, so results add to those of earlier calls.
    ''' </summary>
    Public Sub GetAllCharacters_HorizontalScan()

        If mLocked Then
            Exit Sub
        End If

        Dim left As Integer = 0
        Dim right As Integer = mVector.Width
        Dim top As Integer = 0
        Dim bottom As Integer = mVector.Height

        Do
            left = GetCharacter_HorizontalScan(left, top, right, bottom)
        Loop While left < right

    End Sub

    ''' <summary>
    ''' The new Character receives the first non-blank column and the first blank column after it as
    ''' its horizontal bounds, and the full pTop to pBottom range vertically. For example, with
    ''' black in columns 5 to 8 and column 9 blank, a call from 0 passes 5 and 9 and returns 9. No
    ''' Character is made when no black column remains, because the two indices are then equal.
    ''' </summary>
    Public Function GetCharacter_HorizontalScan(ByVal pLeft As Integer, ByVal pTop As Integer, ByVal pRight As Integer, ByVal pBottom As Integer) As Integer
        Dim f As New Font(c.tm, CSng(pRight - pLeft))
        Dim leftindex As Integer = pLeft
        Dim topindex As Integer = pTop
        Dim rightindex As Integer = pRight
        Dim bottomindex As Integer = pBottom

        leftindex = FindFirstNonBlankColumn(leftindex, topindex, rightindex, bottomindex)

        rightindex = FindFirstBlankColumn(leftindex, topindex, rightindex, bottomindex)
        If leftindex < rightindex Then
            mCharacterList.Add(New Character(mVector, leftindex, rightindex, topindex, bottomindex, mBrightness))
        End If

        f.Dispose()
        Return rightindex

    End Function

    ''' <summary>
    ''' Tests columns from pLeft upward, reading rows pTop to pBottom - 1 of each, and returns the
    ''' first column holding a black pixel, or pRight if there is none. The test sits at the loop's
    ''' end, so column pLeft is always read once.
    ''' </summary>
    Public Function FindFirstNonBlankColumn(ByVal pLeft As Integer, ByVal pTop As Integer, ByVal pRight As Integer, ByVal pBottom As Integer) As Integer
        Dim y As Integer
        Dim bFound As Boolean = False
        Dim leftindex As Integer = pLeft
        Dim rightindex As Integer = pRight
        Dim topindex As Integer = pTop
        Dim bottomindex As Integer = pBottom

        Do
            For y = topindex To bottomindex - 1
                If mVector.GetIndexPixel(leftindex, y) Then
                    bFound = True
                End If
            Next y
            If Not bFound Then
                leftindex += 1
            End If
        Loop While Not bFound And leftindex < rightindex
        FindFirstNonBlankColumn = leftindex
    End Function

    ''' <summary>
    ''' Returns the first column at or after pLeft with no black pixel in rows pTop to pBottom - 1.
    ''' If every column up to pRight holds black, it returns pRight.
    ''' </summary>
    Public Function FindFirstBlankColumn(ByVal pLeft As Integer, ByVal pTop As Integer, ByVal pRight As Integer, ByVal pBottom As Integer) As Integer
        Dim y As Integer
        Dim iBlackCount As Integer
        Dim leftindex As Integer = pLeft
        Dim rightindex As Integer = pRight
        Dim topindex As Integer = pTop
        Dim bottomindex As Integer = pBottom
        Do
            iBlackCount = 0
            For y = topindex To bottomindex - 1
                If mVector.GetIndexPixel(leftindex, y) Then
                    iBlackCount += 1
                End If
            Next y
            If iBlackCount > 0 Then
                leftindex += 1
            End If
        Loop While iBlackCount > 0 And leftindex < rightindex
        FindFirstBlankColumn = leftindex
    End Function

    ''' <summary>
    ''' Main character segmentation. The image is scanned row by row, and each black pixel seeds a
    ''' flood fill that removes its whole component from mVector, so no component is met twice.
    ''' Components within the size limits are copied out of their bounding box, split once more if
    ''' edge bridges hide a gap, processed into samples kept in mHashList, and added to PG as
    ''' elements with a row number. Returns False for a locked or empty vector, for no elements, or
    ''' when the cap is exceeded, and True otherwise.
    ''' </summary>
    Public Function GetAllCharacters_Dynamic_ScanHorizontal() As Boolean

        Dim elm As Page.Element
        Dim begincount As Integer = 0
        Dim rownumber As Integer = 0
        Dim count As Integer = 0
        Dim blackcount As Integer = 0
        Dim cnt As Integer = 0
        Dim charwidth As Integer = 0
        Dim charheight As Integer = 0
        Dim start_x As Integer = 0
        Dim start_y As Integer = 0
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim x2 As Integer = 0
        Dim y2 As Integer = 0
        Dim first_x As Integer = 0
        Dim first_y As Integer = 0
        Dim rowtop As Integer = -1
        Dim rowbottom As Integer = -1
        Dim end_x As Integer
        Dim end_y As Integer

        Dim bProccessed As Boolean = False
        Dim bProccessedTop As Boolean = False
        Dim hv As HashValue
        Dim oChar As Character
        Dim LS_S As Vector
        Dim s As Vector
        Dim i1 As Integer
        Dim column_index As Integer

        If mLocked Then Return False

        ' Do not parse an empty bitmap, otherwise a stack overflow occurs
        If mVector Is Nothing Then Return False
        If mVector.Size = 0 Then Return False
        end_x = mVector.Width
        end_y = mVector.Height
        Try
            ' Every list used by the scan and the flood fill is emptied and PG is reinitialised,
            ' so results never mix with those of an earlier run.
            PG.Initilialize()
            mCharacterList.Clear()
            mPendingList.Clear()
            mProcessedList.Clear()
            mCoordinateList.Clear()
            mHashList.Clear()
            mRowList.Clear()
            mRowNumberList.Clear()
            Dim co As Coordinate
            ' One Character instance processes every sample. Its ThinnedMatrix and SampleMatrix
            ' are copied into the HashValue right after each ProcessSample call.
            oChar = New Character(mBrightness, mThinCharacters)

            mHashList.Clear()
            Me.DebugTime(c.to)
            start_y = 0
            Do While start_y < end_y
                ' Both loops test the cap before each pixel. Once begincount passes
                ' mMaximumCharacters, the scan stops and the method returns False after sorting,
                ' although PG keeps every element added.
                If begincount > mMaximumCharacters Then
                    Exit Do
                End If
                start_x = 0
                Do While start_x < end_x
                    If begincount > mMaximumCharacters Then
                        Exit Do
                    End If
                    ' Only black pixels start a fill, and the abort flag is read only here. A scan
                    ' that has already started therefore notices Abort only when it reaches its
                    ' next black pixel.
                    If mVector.GetIndexPixel(start_x, start_y) Then
                        ' Returning here skips assigning PG.HashList and sorting PG.ElementList,
                        ' so PG keeps the elements added so far in scan order.
                        If mAbort Then
                            Return True
                        End If
                        ' The seed is the first black pixel in raster order, so it always lies in
                        ' its component's top row and y1 equals start_y. Any pixel of the
                        ' component in an earlier row would have been met, and the whole component
                        ' consumed, earlier in the scan.
                        first_x = start_x
                        first_y = start_y
                        ' The fill has already cleared every pixel of the component from mVector.
                        ' A component outside the size range is simply gone from the matrix, and
                        ' nothing restores it.
                        count = GetCharacter_Dynamic(start_x, start_y)
                        If count >= mMinimumSize AndAlso count <= mMaximumSize Then
                            ' The spans are inclusive. For example, x1 = 40 and x2 = 47 give a
                            ' sample 8 pixels wide.
                            CoordinateBounds(x1, y1, x2, y2)
                            GetLengths(x1, y1, x2, y2, charwidth, charheight)
                            ' Two copies are made. RemoveEdgeGaps edits LS_S on trial, while s
                            ' keeps the full shape and is the copy that is split, written back or
                            ' stored.
                            s = New Vector(charwidth, charheight)
                            LS_S = New Vector(charwidth, charheight)
                            cnt = mCoordinateList.Count
                            For i1 = 0 To cnt - 1
                                co = CType(mCoordinateList(i1), Coordinate)
                                ' Coordinate entries are distinct objects, so this test does not
                                ' skip repeated pixels. Setting a pixel that is already black
                                ' leaves the copies unchanged.
                                If Not co.Processed Then
                                    s.SetIndexPixel(co.X - x1, co.Y - y1, True)
                                    LS_S.SetIndexPixel(co.X - x1, co.Y - y1, True)
                                    co.Processed = True
                                End If
                            Next i1
                            ' RemoveEdgeGaps reports True when it erased bridge pixels from LS_S.
                            ' Only when that opened a fully blank column is the component split: s
                            ' loses that column, the rest goes back into mVector, and start_x
                            ' steps back one. After the increment, the same position is scanned
                            ' again and each piece is flooded on its own. Otherwise bProccessed is
                            ' reset and the component is kept whole.
                            bProccessed = RemoveEdgeGaps(LS_S)
                            If bProccessed Then
                                column_index = FindEmptyColumn(LS_S)
                                If column_index >= 0 Then
                                    ' Every column of a connected component's bounding box holds a
                                    ' black pixel, so clearing one column of s always removes at
                                    ' least one pixel. Repeated splitting of the same pieces
                                    ' therefore ends.
                                    ClearColumn(s, column_index)
                                    RestoreToVector(s, x1, y1, x2, y2)
                                    start_x = start_x - 1
                                Else
                                    bProccessed = False
                                End If
                            End If
                            ' A sample is stored only if it was not split and is strictly smaller
                            ' than mMaximumWidth by mMaximumHeight, 150 by 150 by default. A
                            ' component 150 pixels wide is dropped, and its pixels stay erased.
                            If s.Width() < mMaximumWidth AndAlso s.Height() < mMaximumHeight AndAlso Not bProccessed AndAlso Not bProccessedTop Then
                                oChar.ProcessSample(s)
                                hv = New HashValue()
                                hv.OriginalMatrix = s
                                hv.ThinnedMatrix = oChar.ThinnedMatrix
                                hv.SampleMatrix = oChar.SampleMatrix
                                blackcount = oChar.BlackCount(hv.SampleMatrix)
                                ' begincount serves both as the hash key and as the element ID.
                                ' Keys therefore run 0, 1, 2 and so on, and Add never meets a
                                ' duplicate within one scan.
                                mHashList.Add(begincount, hv)
                                ' Seeds lie in their component's top row and rows are scanned
                                ' downward, so y1 never decreases from one accepted sample to the
                                ' next. A sample starting inside the current band and reaching
                                ' below it stretches the band, while one starting below the band
                                ' opens the next row. Example: band 10 to 30, then a sample from
                                ' 12 to 35 makes the band 10 to 35, and a sample at y1 = 40 starts
                                ' row 1 with band 40 to y2.
                                If rowtop < 0 Then
                                    rownumber = 0
                                    rowtop = y1
                                    rowbottom = y2
                                Else
                                    If y1 >= rowtop AndAlso y1 <= rowbottom AndAlso y2 > rowbottom Then
                                        rowbottom = y2
                                    End If
                                    If y1 > rowbottom Then
                                        rownumber += 1
                                        rowtop = y1
                                        rowbottom = y2
                                    End If
                                End If
                                elm = New Page.Element(begincount, first_x, first_y, x1, y1, x2, y2, rownumber, x1, count, blackcount)
                                PG.ElementList.Add(elm)
                                begincount += 1
                            End If
                        End If
                    End If
                    start_x += 1
                Loop
                start_y += 1
            Loop
            ' PG.HashList receives mHashList only when the scan completes. The element list is
            ' then sorted with Page.Element's own ordering.
            Me.DebugTime(c.tq)
            PG.HashList = mHashList
            PG.ElementList.Sort()
            ' An empty page gives False. When the cap was exceeded the result is also False, even
            ' though PG holds the elements found. An abort seen at the last black pixel returns
            ' above; otherwise the scan ends with True.
            If PG.ElementList.Count <= 0 Then Return False
            If begincount > mMaximumCharacters Then Return False
            If mAbort Then Return True
            Return True
        Catch ex As Exception
            ' The rethrown exception's message is c.ts followed by the caught message, and the
            ' caught exception is not attached as an inner exception.
            Throw New Exception(c.ts + ex.Message())
        End Try
    End Function

    ' Removes gaps near the top and bottom edges of a sample
    Private Function RemoveEdgeGaps(ByRef LS_xco As Vector) As Boolean

        ' Erases edge pixels that can join two touching characters. A black pixel in the top band
        ' whose column has nothing below it, or a pixel in the bottom band with nothing above it,
        ' is erased when HasStrokesOnBothSides finds strokes on both sides of its column. If the
        ' top pass erased anything, the bottom pass is skipped. The return value tells the caller
        ' whether LS_xco changed.
        Dim j1 As Integer = 0
        Dim i1 As Integer = 0
        Dim j2 As Integer = 0
        Dim Width As Integer = LS_xco.Width()
        Dim Height As Integer = LS_xco.Height()
        Dim bFound1 As Boolean = False
        Dim bHorizontalBetweenSpace As Boolean = False
        Dim bProccessed As Boolean = False

        If Height < 3 * mEdgeRows OrElse Width < 3 * mEdgeRows Then
            Return False
        End If

        Try

            If bHorizontalBetweenSpace Then
                LS_xco.Print()
            End If

            '******************************************************
            '*****Looking for gaps below the top of the letters****
            '******************************************************
            j1 = mEdgeRows
            ' Rows 3, 2, 1 and 0 are visited from the bottom up. Once a row-3 pixel with nothing
            ' below it is erased, the pixel above it in the same column also has nothing below and
            ' can be erased next, so a column that is dark only in the top band clears upward. As
            ' soon as any column is fully blank, HasStrokesOnBothSides refuses, and no further
            ' pixel is erased.
            Do While j1 >= 0
                i1 = Width - 1
                Do While i1 >= 0
                    If LS_xco.GetIndexPixel(i1, j1) Then

                        bFound1 = False
                        j2 = j1 + 1
                        Do While j2 < Height
                            If LS_xco.GetIndexPixel(i1, j2) Then
                                bFound1 = True
                                Exit Do
                            End If
                            j2 += 1
                        Loop
                        If Not bFound1 AndAlso HasStrokesOnBothSides(LS_xco, i1) Then
                            LS_xco.SetIndexPixel(i1, j1, False)
                            bProccessed = True
                        End If
                    End If
                    i1 -= 1
                Loop
                j1 -= 1
            Loop
            If bProccessed Then Return True
            '******************************************************
            '*****Looking for gaps above the bottom of the letters*
            '******************************************************
            j1 = Height - mEdgeRows
            Do While j1 < Height
                i1 = Width - 1
                Do While i1 >= 0
                    If LS_xco.GetIndexPixel(i1, j1) Then
                        bFound1 = False
                        j2 = j1 - 1
                        Do While j2 >= 0
                            If LS_xco.GetIndexPixel(i1, j2) Then
                                bFound1 = True
                                Exit Do
                            End If
                            j2 -= 1
                        Loop
                        If Not bFound1 AndAlso HasStrokesOnBothSides(LS_xco, i1) Then
                            LS_xco.SetIndexPixel(i1, j1, False)
                            bProccessed = True
                        End If
                    End If
                    i1 -= 1
                Loop
                j1 += 1
            Loop
            If bProccessed Then Return True
            Return False

        Catch ex As Exception
            ' A failure reports False. The caller then ignores LS_xco even if some of its pixels
            ' were already erased, and keeps its untouched copy s instead.
            Dim err As String = ex.Message()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Blanks every pixel of one column of the sample. An index outside 0 to Width - 1 leaves the
    ''' sample unchanged.
    ''' </summary>
    Private Sub ClearColumn(ByVal LS_Ss As Vector, ByVal i_column_index As Integer)

        Dim Width As Integer = LS_Ss.Width()
        Dim Height As Integer = LS_Ss.Height()
        Dim j_row_index As Integer

        If i_column_index >= 0 AndAlso i_column_index < Width Then
            For j_row_index = 0 To Height - 1
                If LS_Ss.GetIndexPixel(i_column_index, j_row_index) Then
                    LS_Ss.SetIndexPixel(i_column_index, j_row_index, False)
                End If
            Next j_row_index
        End If

    End Sub

    ' Returns the first column without black pixels, or -1
    Private Function FindEmptyColumn(ByVal LS_xco As Vector) As Integer

        ' Columns are read from left to right, so the leftmost blank column wins, and a zero-width
        ' sample gives -1. In a freshly cut connected component every column holds black, so a
        ' non-negative result appears only after pixels have been erased.
        Dim Width As Integer = LS_xco.Width()
        Dim Height As Integer = LS_xco.Height()
        Dim bEmpty As Boolean = True
        Dim Result As Integer = -1
        Dim i1 As Integer
        Dim j1 As Integer

        For i1 = 0 To Width - 1
            bEmpty = True
            For j1 = 0 To Height - 1
                If LS_xco.GetIndexPixel(i1, j1) Then
                    bEmpty = False
                End If
            Next j1
            If bEmpty Then
                Result = i1
                Exit For
            End If
        Next i1
        Return Result

    End Function

    ' Checks that at least two strokes lie on each side of the column
    Private Function HasStrokesOnBothSides(ByVal LS_xco As Vector, ByVal column As Integer) As Boolean

        ' Looks only at a middle band of rows and counts stroke starts on each side of the column.
        ' A stroke start is a black pixel reached from white or from the column itself.
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim Width As Integer = LS_xco.Width()
        Dim Height As Integer = LS_xco.Height()
        Dim leftCount As Integer = 0
        Dim rightCount As Integer = 0
        Dim bLast As Boolean = False
        Dim bPixel As Boolean = False
        ' The margin is mEdgeRows plus a tenth of the height rounded by Convert.ToInt32. For
        ' example, Height 20 gives 3 + 2 = 5, so rows 5 to 14 are examined.
        Dim margin As Integer = mEdgeRows + Convert.ToInt32(0.1 * Height)
        Dim startRow As Integer = margin
        Dim endRow As Integer = Height - margin

        ' At the smallest height RemoveEdgeGaps lets through, 9, the margin is 3 + 1 = 4, so only
        ' row 4 is examined.
        If startRow >= Height - 1 OrElse endRow >= Height - 1 Then
            Return False
        End If

        Try
            ' A sample that already has a blank column is treated as split, so no further bridge
            ' pixel is approved.
            Dim emptyColumn As Integer = FindEmptyColumn(LS_xco)
            If emptyColumn >= 0 Then
                Return False
            End If

            ' Each band row is walked left from the column down to 0 and right up to Width - 1,
            ' stopping once a side has two starts; the column itself is part of both walks. A side
            ' that already has two keeps that count, so the two sides may be satisfied in
            ' different rows. Example: walking left over white, black, black, white and black
            ' finds starts at the second and fifth cells, which gives two.
            For index_Y = startRow To endRow - 1
                If leftCount >= 2 AndAlso rightCount >= 2 Then
                    Return True
                End If
                If leftCount < 2 Then
                    leftCount = 0
                    bLast = False
                    For index_X = column To 0 Step -1
                        bPixel = LS_xco.GetIndexPixel(index_X, index_Y)
                        If bPixel AndAlso Not bLast Then
                            leftCount += 1
                        End If
                        If leftCount >= 2 Then
                            Exit For
                        End If
                        bLast = bPixel
                    Next index_X
                End If
                If rightCount < 2 Then
                    rightCount = 0
                    bLast = False
                    For index_X = column To Width - 1
                        bPixel = LS_xco.GetIndexPixel(index_X, index_Y)
                        If bPixel AndAlso Not bLast Then
                            rightCount += 1
                        End If
                        If rightCount >= 2 Then
                            Exit For
                        End If
                        bLast = bPixel
                    Next index_X
                End If
            Next index_Y

            If leftCount >= 2 AndAlso rightCount >= 2 Then
                Return True
            End If
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    ' Removes columns that hold a single black pixel
    Private Function RemoveSinglePixelColumns(ByRef LS_xco As Vector) As Boolean

        ' Erases the only black pixel of every column that holds exactly one; lastRow remembers
        ' which row it was in. Returns True if any column changed, and False after a failure even
        ' if some columns had already changed.
        Dim i1 As Integer = 0
        Dim j1 As Integer = 0
        Dim Width As Integer = LS_xco.Width()
        Dim Height As Integer = LS_xco.Height()
        Dim iCount As Integer = 0
        Dim lastRow As Integer = 0
        Dim bRemoved As Boolean = False

        Try
            For i1 = 0 To Width - 1
                iCount = 0
                For j1 = 0 To Height - 1
                    If LS_xco.GetIndexPixel(i1, j1) Then
                        iCount += 1
                        lastRow = j1
                    End If
                Next j1
                If iCount = 1 Then
                    LS_xco.SetIndexPixel(i1, lastRow, False)
                    bRemoved = True
                End If
            Next i1
        Catch ex As Exception
            Return False
        End Try
        Return bRemoved

    End Function

    ' Writes the sample back into the segment vector
    Private Sub RestoreToVector(ByVal LS_S As Vector, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        ' Only sets pixels: each black pixel of the sample goes into mVector at offset (x1, y1),
        ' and pixels already black are left as they are. This rebuilds the part a flood fill
        ' removed. A failure is swallowed and may leave the write incomplete.
        Dim index_X As Integer
        Dim index_Y As Integer
        Dim Width As Integer = LS_S.Width()
        Dim Height As Integer = LS_S.Height()

        Try
            For index_X = 0 To Width - 1
                For index_Y = 0 To Height - 1
                    If LS_S.GetIndexPixel(index_X, index_Y) Then
                        mVector.SetIndexPixel(index_X + x1, index_Y + y1, True)
                    End If
                Next index_Y
            Next index_X
        Catch ex As Exception
            Dim err As String = ex.Message
        End Try

    End Sub

    ' Fills blank pixels next to a region in the given direction
    Private Sub GrowInDirection(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal width As Integer, ByVal height As Integer, ByVal direction As Integer, ByVal distance As Integer)

        ' Directions are 0 up, 1 right, 2 down and 3 left, the same codes FindNearestDirection
        ' returns. distance counts whole lines and is turned into a pixel budget by multiplying
        ' with the region's span. Example: direction 3 over rows 10 to 14 with distance 2 allows
        ' 10 pixels, which fills columns x1 - 1 and x1 - 2. The whole method stops at the first
        ' black pixel or when the budget is spent, so the last line may be only partly filled.
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim bPixel As Boolean
        Dim iCount As Integer = 0

        If direction = 0 OrElse direction = 2 Then
            distance *= x2 - x1 + 1
        Else
            distance *= y2 - y1 + 1
        End If

        Select Case direction
            Case 3
                For index_X = x1 - 1 To 0 Step -1
                    For index_Y = y1 To y2
                        bPixel = mVector.GetIndexPixel(index_X, index_Y)
                        If Not bPixel AndAlso iCount < distance Then
                            mVector.SetIndexPixel(index_X, index_Y, True)
                            iCount += 1
                        Else
                            Exit Sub
                        End If
                    Next index_Y
                Next index_X
            Case 1
                For index_X = x2 + 1 To width - 1
                    For index_Y = y1 To y2
                        bPixel = mVector.GetIndexPixel(index_X, index_Y)
                        If Not bPixel AndAlso iCount < distance Then
                            mVector.SetIndexPixel(index_X, index_Y, True)
                            iCount += 1
                        Else
                            Exit Sub
                        End If
                    Next index_Y
                Next index_X
            Case 0
                For index_Y = y1 - 1 To 0 Step -1
                    For index_X = x1 To x2
                        bPixel = mVector.GetIndexPixel(index_X, index_Y)
                        If Not bPixel AndAlso iCount < distance Then
                            mVector.SetIndexPixel(index_X, index_Y, True)
                            iCount += 1
                        Else
                            Exit Sub
                        End If
                    Next index_X
                Next index_Y
            Case 2
                For index_Y = y2 + 1 To height - 1
                    For index_X = x1 To x2
                        bPixel = mVector.GetIndexPixel(index_X, index_Y)
                        If Not bPixel AndAlso iCount < distance Then
                            mVector.SetIndexPixel(index_X, index_Y, True)
                            iCount += 1
                        Else
                            Exit Sub
                        End If
                    Next index_X
                Next index_Y
        End Select

    End Sub

    ' Finds the direction with the smallest free space around a region
    Private Sub FindNearestDirection(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal width As Integer, ByVal height As Integer,
                                     ByRef direction As Integer, ByRef distance As Integer,
                                     ByRef leftSpace As Integer, ByRef rightSpace As Integer,
                                     ByRef topSpace As Integer, ByRef bottomSpace As Integer)

        ' For each side, white pixels are counted line by line outward from the region until the
        ' first black pixel, and the total is then divided by the region's span to give whole free
        ' lines. Example: above a 4-column region, one all-white row followed by a row whose third
        ' cell is black gives 6 white pixels, and 6 \ 4 = 1 free row.
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim bPixel As Boolean
        Dim bLeft As Boolean = False
        Dim bRight As Boolean = False
        Dim bTop As Boolean = False
        Dim bBottom As Boolean = False

        leftSpace = 0
        rightSpace = 0
        topSpace = 0
        bottomSpace = 0

        For index_X = x1 - 1 To 0 Step -1
            For index_Y = y1 To y2
                bPixel = mVector.GetIndexPixel(index_X, index_Y)
                If Not bPixel Then
                    leftSpace = leftSpace + 1
                Else
                    bLeft = True
                    Exit For
                End If
            Next index_Y
            If bLeft Then
                Exit For
            End If
        Next index_X

        For index_X = x2 + 1 To width - 1
            For index_Y = y1 To y2
                bPixel = mVector.GetIndexPixel(index_X, index_Y)
                If Not bPixel Then
                    rightSpace = rightSpace + 1
                Else
                    bRight = True
                    Exit For
                End If
            Next index_Y
            If bRight Then
                Exit For
            End If
        Next index_X

        For index_Y = y1 - 1 To 0 Step -1
            For index_X = x1 To x2
                bPixel = mVector.GetIndexPixel(index_X, index_Y)
                If Not bPixel Then
                    topSpace = topSpace + 1
                Else
                    bTop = True
                    Exit For
                End If
            Next index_X
            If bTop Then
                Exit For
            End If
        Next index_Y

        For index_Y = y2 + 1 To height - 1
            For index_X = x1 To x2
                bPixel = mVector.GetIndexPixel(index_X, index_Y)
                If Not bPixel Then
                    bottomSpace = bottomSpace + 1
                Else
                    bBottom = True
                    Exit For
                End If
            Next index_X
            If bBottom Then
                Exit For
            End If
        Next index_Y

        leftSpace = leftSpace \ (y2 - y1 + 1)
        rightSpace = rightSpace \ (y2 - y1 + 1)
        topSpace = topSpace \ (x2 - x1 + 1)
        bottomSpace = bottomSpace \ (x2 - x1 + 1)

        ' Only sides that met a black pixel compete, and the smallest free space wins. Ties go to
        ' the side tested first, in the order left, right, top, bottom. If no side met black, the
        ' result stays direction 0 with distance width * height.
        direction = 0
        distance = width * height
        If bLeft AndAlso leftSpace < distance Then
            direction = 3
            distance = leftSpace
        End If
        If bRight AndAlso rightSpace < distance Then
            direction = 1
            distance = rightSpace
        End If
        If bTop AndAlso topSpace < distance Then
            direction = 0
            distance = topSpace
        End If
        If bBottom AndAlso bottomSpace < distance Then
            direction = 2
            distance = bottomSpace
        End If

    End Sub

    ' Sets the first and last rows of the front part of a row
    Private Sub SetFrontBounds(ByRef pRow As PageRowNumber)

        ' The front band is columns 0 to limit inclusive, where limit is 20 percent of the width
        ' rounded away from zero and at least 1. Width 23 gives 4.6, which rounds to 5, so columns
        ' 0 to 5. FY1 and FY2 become Y1 plus the first and the last row with black in that band.
        ' For a blank band the loops run out, leaving FY1 = Y1 + Height and FY2 = Y1 - 1.
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim m As Vector = pRow.CharacterMatrix
        Dim height As Integer = pRow.Height
        Dim limit As Integer = Convert.ToInt32(RoundAway(0.2D * pRow.Width))
        If limit <= 0 Then
            limit = 1
        End If
        Dim bFound As Boolean = False

        For index_Y = 0 To height - 1
            For index_X = 0 To limit
                If m.GetIndexPixel(index_X, index_Y) Then
                    bFound = True
                    Exit For
                End If
            Next index_X
            If bFound Then
                Exit For
            End If
        Next index_Y
        pRow.FY1 = pRow.Y1 + index_Y

        bFound = False
        For index_Y = height - 1 To 0 Step -1
            For index_X = 0 To limit
                If m.GetIndexPixel(index_X, index_Y) Then
                    bFound = True
                    Exit For
                End If
            Next index_X
            If bFound Then
                Exit For
            End If
        Next index_Y
        pRow.FY2 = pRow.Y1 + index_Y

    End Sub

    ' Sets the first and last rows of the back part of a row
    Private Sub SetBackBounds(ByRef pRow As PageRowNumber)

        ' The back band starts 20 percent of the width, rounded, from the right end; Width 10
        ' gives columns 8 and 9. Here the columns form the outer loop, so BY1 and BY2 come from
        ' the leftmost non-blank column of the band alone, not from the band as a whole as in
        ' SetFrontBounds.
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim m As Vector = pRow.CharacterMatrix
        Dim height As Integer = pRow.Height
        Dim width As Integer = pRow.Width
        Dim start As Integer = pRow.Width - Convert.ToInt32(RoundAway(0.2D * pRow.Width))
        If start > width Then
            start = width - 1
        End If
        Dim bFound As Boolean = False

        For index_X = start To width - 1
            For index_Y = 0 To height - 1
                If m.GetIndexPixel(index_X, index_Y) Then
                    bFound = True
                    Exit For
                End If
            Next index_Y
            If bFound Then
                Exit For
            End If
        Next index_X
        pRow.BY1 = pRow.Y1 + index_Y

        bFound = False
        For index_X = start To width - 1
            For index_Y = height - 1 To 0 Step -1
                If m.GetIndexPixel(index_X, index_Y) Then
                    bFound = True
                    Exit For
                End If
            Next index_Y
            If bFound Then
                Exit For
            End If
        Next index_X
        pRow.BY2 = pRow.Y1 + index_Y

    End Sub

    ' Prints, resets or evaluates a histogram of 100 values
    Private Function HistogramCommand(ByVal pCommand As String, ByRef pValues() As Integer) As Integer

        ' Only the first 100 entries of pValues are used, so the array must hold at least 100. The
        ' print and reset commands are recognised by comparison with c.tu and c.tw, and GET by its
        ' literal text.
        Dim result As Integer = 0
        Dim i As Integer = 0

        If pCommand = c.tu Then
            Console.WriteLine("")
            For i = 0 To 99
                Console.WriteLine(pValues(i).ToString())
            Next i
        End If
        If pCommand = c.tw Then
            For i = 0 To 99
                pValues(i) = 0
            Next i
        End If
        ' GET takes the fullest bin, preferring the lowest index on ties, and doubles its index.
        ' If no bin from there to 99 is non-zero, the result is 99. Otherwise the result starts at
        ' the unweighted mean of the non-zero indices 0 to 98, plus 2. Example: bins 1 and 2 with
        ' 2 each, bin 20 with 9 and bin 45 with 1 give 40, then (1 + 2 + 20 + 45) \ 4 + 2 = 19.
        ' Bin 19 is empty, so the walk below stops at once and 19 is returned.
        If pCommand = "GET" Then
            Dim maxValue As Integer = 0
            Dim maxIndex As Integer = 0
            For i = 99 To 0 Step -1
                If pValues(i) >= maxValue Then
                    maxValue = pValues(i)
                    maxIndex = i
                End If
            Next i
            maxIndex *= 2
            Dim bFound As Boolean = False
            For i = maxIndex To 99
                If pValues(i) > 0 Then
                    bFound = True
                    Exit For
                End If
            Next i
            If Not bFound Then
                result = 99
                Return result
            End If
            Dim nonzero As Integer = 0
            Dim sum As Integer = 0
            For i = 0 To 98
                If pValues(i) > 0 Then
                    nonzero += 1
                    sum += i
                End If
            Next i
            Dim limit As Integer = 0
            If nonzero > 0 Then
                limit = Convert.ToInt32(RoundAway(CDec(sum \ nonzero + 2)))
                ' Walks up from limit to the first empty bin below the doubled peak index. If that
                ' bin is fewer than 4 steps away, limit moves onto it.
                For i = limit To maxIndex - 1
                    If pValues(i) = 0 Then
                        Exit For
                    End If
                Next i
                If i - limit < 4 Then
                    limit = i
                End If
            End If
            result = limit
        End If
        Return result

    End Function

    ''' <summary>
    ''' Floods out the first component found in raster order, copies it into a matrix exactly the
    ''' size of its bounding box, and returns it as a Character that is also appended to
    ''' mCharacterList. The component is erased from mVector, so repeated calls return successive
    ''' components. Neither mLocked nor the size limits are checked. When no black pixel is found,
    ''' the result is a Character built from the whole bitmap.
    ''' </summary>
    Public Function GetOneCharacter_Dynamic_ScanHorizontal() As Character

        Dim co As Coordinate
        Dim start_x As Integer = 0
        Dim start_y As Integer = 0
        Dim end_x As Integer = mVector.Width - 1
        Dim end_y As Integer = mVector.Height - 1
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim x2 As Integer = 0
        Dim y2 As Integer = 0
        Dim i As Integer
        Dim oChar As Character

        For start_y = 0 To end_y - 1
            For start_x = 0 To end_x - 1
                If mVector.GetIndexPixel(start_x, start_y) Then
                    GetCharacter_Dynamic(start_x, start_y)
                    CoordinateBounds(x1, y1, x2, y2)
                    Dim m As Vector = New Vector(x2 - x1 + 1, y2 - y1 + 1)
                    For i = 0 To mCoordinateList.Count - 1
                        co = CType(mCoordinateList(i), Coordinate)
                        m.SetIndexPixel(co.X - x1, co.Y - y1, True)
                    Next i
                    oChar = New Character(m, mBrightness, mThinCharacters)
                    mCharacterList.Add(oChar)
                    Return oChar
                End If
            Next start_x
        Next start_y
        oChar = New Character(mBitmap)
        Return oChar

    End Function

    ''' <summary>
    ''' Breadth-first flood fill over 8-connected black pixels starting at (x, y). Each pixel is
    ''' cleared when it is queued, so none is queued twice and the loop ends. The result is the
    ''' number of pixels taken off the queue, which is the component size. mCoordinateList gets the
    ''' seed once and every other pixel twice, once when it is queued and once when it is dequeued,
    ''' so n pixels give 2n - 1 entries. The seed is counted without testing it, so callers pass a
    ''' black pixel.
    ''' </summary>
    Public Function GetCharacter_Dynamic(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim count As Integer = 0
        mPendingList.Clear()
        mProcessedList.Clear()
        mCoordinateList.Clear()
        ListAdd(mPendingList, x, y)
        Do
            If GetOnePending(x, y) Then
                mPendingList.RemoveAt(0)
                ListAdd(mProcessedList, x, y)
                ListAdd(mCoordinateList, x, y)
                ' The seed is the only pixel queued without being cleared; for every other pixel
                ' this line changes nothing.
                mVector.SetIndexPixel(x, y, False)
                AddNeighbors(x, y)
                count += 1
            End If
        Loop While mPendingList.Count > 0
        Return count
    End Function

    ''' <summary>
    ''' Visits the eight neighbours clockwise, starting straight up, so pixels touching only at a
    ''' corner still join one component.
    ''' </summary>
    Public Sub AddNeighbors(ByVal x As Integer, ByVal y As Integer)
        ProcessOneCoordinate(x, y - 1)
        ProcessOneCoordinate(x + 1, y - 1)
        ProcessOneCoordinate(x + 1, y)
        ProcessOneCoordinate(x + 1, y + 1)
        ProcessOneCoordinate(x, y + 1)
        ProcessOneCoordinate(x - 1, y + 1)
        ProcessOneCoordinate(x - 1, y)
        ProcessOneCoordinate(x - 1, y - 1)
    End Sub

    ''' <summary>
    ''' Positions outside the image are skipped. A black neighbour is recorded, cleared and queued
    ''' together, which keeps any other neighbour from queuing it again.
    ''' </summary>
    Public Sub ProcessOneCoordinate(ByVal x As Integer, ByVal y As Integer)
        If x < 0 OrElse x >= mVector.Width OrElse y < 0 OrElse y >= mVector.Height Then
            Exit Sub
        End If
        If mVector.GetIndexPixel(x, y) Then
            ListAdd(mCoordinateList, x, y)
            mVector.SetIndexPixel(x, y, False)
            ListAdd(mPendingList, x, y)
        End If
    End Sub

    ''' <summary>
    ''' Gives the inclusive minimum and maximum over mCoordinateList, and repeated entries make no
    ''' difference. An empty list leaves X1 and Y1 at 99999999 and X2 and Y2 at -1.
    ''' </summary>
    Public Sub CoordinateBounds(ByRef X1 As Integer, ByRef Y1 As Integer, ByRef X2 As Integer, ByRef Y2 As Integer)
        X1 = 99999999
        X2 = -1
        Y1 = 99999999
        Y2 = -1
        Dim cnt As Integer = mCoordinateList.Count
        Dim i As Integer
        Dim co As Coordinate
        For i = 0 To cnt - 1
            co = CType(mCoordinateList(i), Coordinate)
            If co.X < X1 Then
                X1 = co.X
            End If
            If co.X > X2 Then
                X2 = co.X
            End If
            If co.Y < Y1 Then
                Y1 = co.Y
            End If
            If co.Y > Y2 Then
                Y2 = co.Y
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Reads the head of the queue without removing it; GetCharacter_Dynamic removes it afterwards.
    ''' Returns False with (0, 0) when the queue is empty.
    ''' </summary>
    Public Function GetOnePending(ByRef x As Integer, ByRef y As Integer) As Boolean
        x = 0
        y = 0
        If mPendingList.Count > 0 Then
            Dim co As Coordinate = CType(mPendingList(0), Coordinate)
            x = co.X
            y = co.Y
            Return True
        End If
        Return False
    End Function

    Public Sub ListAdd(ByVal pArray As ArrayList, ByVal x As Integer, ByVal y As Integer)
        Dim co As Coordinate = New Coordinate(x, y)
        pArray.Add(co)
    End Sub

    ''' <summary>
    ''' Removes one matching coordinate. ListFind sorts the list first, so the list stays sorted
    ''' afterwards.
    ''' </summary>
    Public Sub ListRemove(ByVal pArray As ArrayList, ByVal x As Integer, ByVal y As Integer)
        Dim index As Integer = ListFind(pArray, x, y)
        If index >= 0 Then
            pArray.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Sorts pArray in place before the binary search, using Coordinate's own comparison, so the
    ''' list's previous order is lost. Calling it on mPendingList during a fill would break the
    ''' queue order GetCharacter_Dynamic depends on. The result is an index into the sorted list, or
    ''' -1 when the list is empty or has no match.
    ''' </summary>
    Public Function ListFind(ByVal pArray As ArrayList, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim co As Coordinate = New Coordinate(x, y)
        Dim index As Integer = 0
        If pArray.Count = 0 Then
            Return -1
        End If
        pArray.Sort()
        index = pArray.BinarySearch(co)
        If index < 0 Then
            Return -1
        End If
        Return index
    End Function

    ''' <summary>
    ''' Bar detection. The image is scanned like the character scan, and every component within the
    ''' bar pixel range is copied out. Upright bar shapes are tested for crossing strokes, and when
    ''' strokes can be cleared the remaining pieces are written back and scanned again. Components
    ''' that IsBar accepts get a matrix in mHashList and a row in the table for their orientation.
    ''' Afterwards both tables receive row numbers, prefix gaps and groups, and BuildBarList turns
    ''' them into strips.
    ''' </summary>
    Public Sub GetAllBars_Dynamic_ScanHorizontal()

        If mLocked Then
            Exit Sub
        End If
        If mVector Is Nothing Then
            Exit Sub
        End If
        If mVector.Size = 0 Then
            Exit Sub
        End If

        Dim co As Coordinate
        Dim oChar As Character = New Character(mBrightness, False)
        Dim bar As Vector
        Dim hv As HashValue
        Dim bRemoved As Boolean = False
        Dim barcount As Integer = 0
        Dim height As Integer = 0
        Dim width As Integer = 0
        Dim orientation As Integer = 0
        Dim rownumber As Integer = -1
        Dim columnnumber As Integer = 0
        Dim barcodeid As Integer = -1
        Dim sequence As Integer = -1
        Dim count As Integer = 0
        Dim prefixspace As Integer = 0
        Dim blackvalue As String = ""
        Dim whitevalue As String = ""
        Dim trueleft As Integer = 0
        Dim trueright As Integer = 0
        Dim bCandidate As Boolean = False
        Dim bShape As Boolean = False
        Dim bBar As Boolean = False
        Dim foundcount As Integer = 0
        Dim candidatecount As Integer = 0
        ' The pixel-count range is the product of the bar limits, 20 * 1 = 20 to 500 * 100 = 50000
        ' with the defaults.
        Dim minsize As Integer = mMinimumBarHeight * mMinimumBarWidth
        Dim maxsize As Integer = mMaximumBarHeight * mMaximumBarWidth
        Dim start_x As Integer = 0
        Dim start_y As Integer = 0
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim x2 As Integer = 0
        Dim y2 As Integer = 0
        Dim first_x As Integer = 0
        Dim first_y As Integer = 0
        Dim end_x As Integer = mVector.Width
        Dim end_y As Integer = mVector.Height
        ' CreateDataTableBar must have run before this, as both constructors do.
        mDataSet.Tables(0).Clear()
        ' Both tables and mHashList are emptied. BarList receives a new list, so a list a caller
        ' took from BarList earlier keeps its old strips.
        mDataSet.Tables(1).Clear()
        mHashList.Clear()
        BarList = New ArrayList()
        BarList.Clear()
        DebugTime(c.ty)
        Dim crossedcount As Integer = 0
        Dim removedcount As Integer = 0
        Dim i As Integer
        Dim restored As Integer

        Try
            start_y = 0
            Do While start_y < end_y
                start_x = 0
                Do While start_x < end_x
                    ' Only the inner loop tests the cap. Once barcount passes mMaximumCharacters,
                    ' the outer loop still walks the remaining rows, but each inner loop exits at
                    ' once.
                    If barcount > mMaximumCharacters Then
                        Exit Do
                    End If
                    If mVector.GetIndexPixel(start_x, start_y) Then
                        first_x = start_x
                        first_y = start_y
                        count = GetCharacter_Dynamic(start_x, start_y)
                        foundcount += 1
                        ' Leaving here skips processing the tables, so the rows inserted so far
                        ' stay without row numbers. No scan resets mAbort, so later scans also
                        ' stop at their first black pixel until Abort is set to False.
                        If mAbort Then
                            Exit Sub
                        End If
                        If count >= minsize AndAlso count <= maxsize Then
                            CoordinateBounds(x1, y1, x2, y2)
                            bar = New Vector(x2 - x1 + 1, y2 - y1 + 1)
                            ' From here count is the number of entries in mCoordinateList, 2n - 1
                            ' for an n-pixel component. This is the value passed to IsBarShape and
                            ' IsBar and stored as the black count.
                            count = mCoordinateList.Count
                            For i = 0 To count - 1
                                co = CType(mCoordinateList(i), Coordinate)
                                If Not co.Processed Then
                                    bar.SetIndexPixel(co.X - x1, co.Y - y1, True)
                                    co.Processed = True
                                End If
                            Next i
                            candidatecount += 1
                            bCandidate = IsBarCandidate(bar)
                            If bCandidate Then
                                bRemoved = False
                                ' IsBarShape accepts only samples at least as tall as wide, so
                                ' crossing strokes are searched for only in upright bars. When
                                ' IsCrossedBar clears strokes, RemoveFromVector writes the rest
                                ' back and start_x steps back one, so the pieces are scanned again
                                ' as new components. If nothing could be written back, bRemoved is
                                ' reset and the component is judged whole.
                                bShape = IsBarShape(bar, count)
                                If bShape Then
                                    bRemoved = IsCrossedBar(bar)
                                    crossedcount += 1
                                    If bRemoved Then
                                        restored = RemoveFromVector(bar, x1, y1, x2, y2)
                                        If restored <= 0 Then
                                            bRemoved = False
                                        End If
                                        removedcount += 1
                                        start_x -= 1
                                    End If
                                End If
                                ' IsBar runs even after a successful removal, but its result is
                                ' used only when nothing was removed. It sets height to the long
                                ' side, orientation to 0 or 1 for the table index, and width to
                                ' the short side; GetBarWidth replaces that width below.
                                bBar = IsBar(bar, count, height, width, orientation)
                                If bBar AndAlso Not bRemoved Then
                                    ' The Character's output is not kept; the HashValue stores
                                    ' only OriginalMatrix.
                                    oChar.ProcessSample(bar)
                                    hv = New HashValue()
                                    hv.OriginalMatrix = bar
                                    mHashList.Add(barcount, hv)
                                    ' GetTrueEdges returns the offset of the bar's first black run
                                    ' from the start side and the distance after it. These are
                                    ' turned into image coordinates along x for upright bars and
                                    ' along y for lying ones. Example: x1 = 100, x2 = 107 and a
                                    ' run from local x 2 to 5 give offsets 2 and 2, so trueleft
                                    ' 102 and trueright 105.
                                    GetTrueEdges(bar, trueleft, trueright, orientation)
                                    If orientation = 0 Then
                                        trueleft = x1 + trueleft
                                        trueright = x2 - trueright
                                    Else
                                        trueleft = y1 + trueleft
                                        trueright = y2 - trueright
                                    End If
                                    width = GetBarWidth(bar, orientation)
                                    ' Row, column, barcode ID, sequence, prefix space and the two
                                    ' strings go in with the same start values for every bar;
                                    ' ProcessOrientation edits the rows afterwards.
                                    InsertDataRowCharacterBar(barcount, barcount, first_x, first_y, x1, y1, x2, y2, trueleft, trueright, height, width, orientation, rownumber, columnnumber, barcodeid, sequence, count, prefixspace, blackvalue, whitevalue)
                                    barcount += 1
                                End If
                            End If
                        End If
                    End If
                    start_x += 1
                Loop
                start_y += 1
            Loop
        Catch ex As Exception
            ' A failure ends the scan silently; the bars inserted before it are still processed
            ' below.
            Dim err As String = ex.Message
        End Try
        DebugTime(c.ua)
        ' With no bar found, the tables stay empty and BarList stays the new empty list.
        If barcount = 0 Then
            Exit Sub
        End If
        ' Table 0 is processed before table 1, and BuildBarList runs last, after both tables have
        ' been edited.
        ProcessOrientation(0)
        ProcessOrientation(1)
        BuildBarList()

    End Sub

    ''' <summary>
    ''' Accepts every sample, so the two checks that call it never reject here.
    ''' </summary>
    Private Function IsBarCandidate(ByVal LS_S As Vector) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rejects samples that are wider than tall, outside the upright bar limits, holding a long
    ''' white run across the middle band, or whose count is less than half the interior white pixels
    ''' CountCrossings reports. Example: 30 white pixels require a count of at least 15, and 31
    ''' require at least 16. CountCrossings is called here only for its white count. Any exception
    ''' also gives False.
    ''' </summary>
    Private Function IsBarShape(ByVal LS_S As Vector, ByVal count As Integer) As Boolean
        Dim bResult As Boolean = True
        Dim HorzSpace As Integer = 0
        Dim OrtsSpace As Integer = 0
        Try
            If LS_S.Width > LS_S.Height Then
                Return False
            End If
            If LS_S.Height > mMaximumBarHeight OrElse LS_S.Height < mMinimumBarHeight OrElse LS_S.Width > mMaximumBarWidth OrElse LS_S.Width < mMinimumBarWidth Then
                Return False
            End If
            If Not HasNoLargeGaps(LS_S) Then
                Return False
            End If
            CountCrossings(LS_S, count, 0, HorzSpace, OrtsSpace)
            If count < Convert.ToInt32(RoundAway(0.5D * HorzSpace)) Then
                Return False
            End If
            Return bResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans the rows from Height \ 3 to twice that value, each from right to left, and measures
    ''' runs of white that end at a black pixel; a run longer than Width \ 3 fails. The run counter
    ''' is not reset between rows, so white at a row's left end joins white at the next row's right
    ''' end, and a run with no black after it is never measured. Example: Width 9 allows runs up to
    ''' 3.
    ''' </summary>
    Private Function HasNoLargeGaps(ByVal LS_S As Vector) As Boolean
        Dim Height As Integer = LS_S.Height
        Dim Width As Integer = LS_S.Width
        Dim iMaxGap As Integer = 0
        Dim iGap As Integer = 0
        Dim third As Integer = Height \ 3
        Dim index_X As Integer
        Dim index_Y As Integer
        For index_Y = third To third + third
            For index_X = Width - 1 To 0 Step -1
                If Not LS_S.GetIndexPixel(index_X, index_Y) Then
                    iGap += 1
                Else
                    If iGap > iMaxGap Then
                        iMaxGap = iGap
                    End If
                    iGap = 0
                End If
            Next index_X
        Next index_Y
        If iMaxGap > Width \ 3 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies the bar size limits to the long and short sides whichever way the sample lies. For a
    ''' wide sample, its height is checked against the bar width limits and its width against the
    ''' bar height limits. CheckBar then sets the outputs and runs the shape tests, and any
    ''' exception gives False.
    ''' </summary>
    Private Function IsBar(ByVal LS_S As Vector, ByVal count As Integer, ByRef pHeight As Integer, ByRef pWidth As Integer, ByRef pOrientation As Integer) As Boolean
        Dim bResult As Boolean = True
        Dim bChecked As Boolean = False
        Try
            If Not IsBarCandidate(LS_S) Then
                Return False
            End If
            If LS_S.Width > LS_S.Height Then
                If LS_S.Height > mMaximumBarWidth OrElse LS_S.Height < mMinimumBarWidth OrElse LS_S.Width > mMaximumBarHeight OrElse LS_S.Width < mMinimumBarHeight Then
                    Return False
                End If
            ElseIf LS_S.Height > mMaximumBarHeight OrElse LS_S.Height < mMinimumBarHeight OrElse LS_S.Width > mMaximumBarWidth OrElse LS_S.Width < mMinimumBarWidth Then
                Return False
            End If
            bChecked = CheckBar(LS_S, count, pHeight, pWidth, pOrientation)
            If Not bChecked Then
                bResult = False
            End If
            Return bResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the bar into mCharacteristics and works on CharacterList, a byte grid indexed y *
    ''' Width + x. Once FillGrid succeeds, RemoveXMarks retires codes, FindFilledColumn picks the
    ''' first column mostly covered by codes 2 to 250, and CollectSpaces builds one Space per
    ''' remaining code. FilterSpaces keeps the spaces that span that column, and ConnectSpaces marks
    ''' cells with 253. True means ConnectSpaces marked at least one coded cell, which
    ''' RemoveFromVector then leaves out.
    ''' </summary>
    Private Function IsCrossedBar(ByVal LS_S As Vector) As Boolean

        Dim bResult As Boolean = True
        Dim FilledColumn As Integer = 0
        Dim LS_ma As ArrayList = New ArrayList()

        Try
            mCharacteristics.Matrix = LS_S

            bResult = mCharacteristics.FillGrid()
            If Not bResult Then
                Return False
            End If

            RemoveXMarks()
            FilledColumn = FindFilledColumn()
            If FilledColumn < 0 Then
                Return False
            End If
            CollectSpaces(LS_ma)
            FilterSpaces(LS_ma, FilledColumn)
            bResult = ConnectSpaces(LS_ma)

            Return bResult

        Catch ex As Exception
            Dim err As String = ex.Message
            Return False
        End Try

    End Function

    ' Pre-process sample
    Private Sub RemoveXMarks()

        ' Visits every cell. Each code from 2 to 250 found there is tested with IsXMark, and if it
        ' passes, all its cells become 251, which puts that code outside the tested range for
        ' later cells. IsXMark scans the whole grid on every call, so the cost grows with the
        ' square of the cell count.
        Dim bFound As Boolean = False
        Dim index_X As Integer
        Dim index_Y As Integer = 0
        Dim counter_XCo As Integer = 0

        For index_Y = 0 To mCharacteristics.Height() - 1
            For index_X = 0 To mCharacteristics.Width() - 1
                counter_XCo = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_X)
                If counter_XCo > 1 AndAlso counter_XCo <= 250 Then
                    bFound = IsXMark(counter_XCo)
                    If bFound Then
                        RemoveXMark(counter_XCo)
                    End If
                End If
            Next index_X
        Next index_Y

    End Sub

    ''' <summary>
    ''' Returns False if any row has a cell of code 1 before the first cell holding code and another
    ''' code-1 cell after it. Otherwise it returns True, including when code does not occur at all.
    ''' Example: a row reading 1, 1, 7, 7, 1 makes code 7 fail the test, while 7, 7, 1 in every row
    ''' where 7 appears lets it pass.
    ''' </summary>
    Private Function IsXMark(ByVal code As Integer) As Boolean

        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim index_Z As Integer = 0
        Dim i_Size As Integer = 0
        Dim bFound1 As Boolean = False
        Dim bFound3 As Boolean = False
        Dim bFound4 As Boolean = False

        For index_Y = 0 To mCharacteristics.Height() - 1
            bFound1 = False
            bFound3 = False
            bFound4 = False
            For index_X = 0 To mCharacteristics.Width() - 1
                i_Size = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_X)
                If i_Size = 1 Then
                    bFound1 = True
                End If
                If i_Size = code Then
                    bFound4 = True
                    Exit For
                End If
            Next index_X
            If bFound4 Then
                For index_Z = index_X To mCharacteristics.Width() - 1
                    i_Size = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_Z)
                    If i_Size = 1 Then
                        bFound3 = True
                    End If
                Next index_Z
                If bFound1 Then
                    If bFound3 Then
                        Return False
                    End If
                End If
            End If

        Next index_Y
        Return True

    End Function

    ''' <summary>
    ''' Overwrites every cell holding the given code with 251, which FindFilledColumn, CollectSpaces
    ''' and ClearArea count neither as a stroke nor as code 1.
    ''' </summary>
    Private Sub RemoveXMark(ByVal code As Integer)
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim i_Size As Integer = 0

        For index_Y = 0 To mCharacteristics.Height() - 1
            For index_X = 0 To mCharacteristics.Width() - 1
                i_Size = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_X)
                If i_Size = code Then
                    mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_X) = 251
                End If
            Next index_X
        Next index_Y
    End Sub

    ''' <summary>
    ''' The threshold is 70 percent of the grid height, converted with Convert.ToInt32, which rounds
    ''' halves to even. Height 20 needs 14 cells, and Height 15 gives 10.5, which needs 10. Returns
    ''' the leftmost column with at least that many cells coded 2 to 250, or -1 when no column
    ''' qualifies.
    ''' </summary>
    Private Function FindFilledColumn() As Integer
        Dim index_X As Integer
        Dim index_Y As Integer = 0
        Dim value As Integer = 0
        Dim iCount As Integer = 0
        Dim FilterSize As Integer = Convert.ToInt32(0.7D * mCharacteristics.Height())
        Dim Result As Integer = -1
        For index_X = 0 To mCharacteristics.Width - 1
            iCount = 0
            For index_Y = 0 To mCharacteristics.Height - 1
                value = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width() + index_X)
                If value >= 2 AndAlso value <= 250 Then
                    iCount += 1
                End If
            Next index_Y
            If iCount >= FilterSize Then
                Return index_X
            End If
        Next index_X
        Return Result
    End Function

    ''' <summary>
    ''' Works on two copies of the grid. In oGrid each gathered code is overwritten with 251 so it
    ''' is collected once, while oGrid1 stays intact for locating end columns. For each new code,
    ''' the whole grid is scanned for its bounding box and cell count. TopX to TopX2 are the first
    ''' and last columns of the code in its top row, and BottomX to BottomX2 the same in its bottom
    ''' row. The list is then sorted by Space's own ordering, and ConnectSpaces pairs neighbours in
    ''' that order.
    ''' </summary>
    Private Sub CollectSpaces(ByVal spcArray As ArrayList)

        Dim k As Integer = 0
        Dim index_X As Integer
        Dim index_Y As Integer = 0
        Dim index_Z As Integer
        Dim value As Byte = 0
        Dim oSpc As Space
        Dim oGrid() As Byte = CType(mCharacteristics.CharacterList.Clone(), Byte())
        Dim oGrid1() As Byte = CType(mCharacteristics.CharacterList.Clone(), Byte())
        spcArray.Clear()

        For index_Y = 0 To mCharacteristics.Height() - 1

            For index_X = 0 To mCharacteristics.Width() - 1

                value = oGrid(index_Y * mCharacteristics.Width() + index_X)
                If value >= 2 AndAlso value <= 250 Then

                    oSpc = New Space(value)
                    oSpc.X = index_X
                    oSpc.Y = index_Y
                    oSpc.X2 = index_X
                    oSpc.Y2 = index_Y
                    index_Z = 0
                    Do While index_Z < mCharacteristics.Height
                        k = 0
                        Do While k < mCharacteristics.Width
                            If oGrid(index_Z * mCharacteristics.Width() + k) = value Then
                                If oSpc.X > k Then
                                    oSpc.X = k
                                End If
                                If oSpc.X2 < k Then
                                    oSpc.X2 = k
                                End If
                                If oSpc.Y > index_Z Then
                                    oSpc.Y = index_Z
                                End If
                                If oSpc.Y2 < index_Z Then
                                    oSpc.Y2 = index_Z
                                End If
                                oSpc.Count += 1
                                oGrid(index_Z * mCharacteristics.Width() + k) = 251

                            End If
                            k += 1
                        Loop
                        index_Z += 1
                    Loop

                    k = 0
                    Do While k < mCharacteristics.Width
                        If oGrid1(oSpc.Y * mCharacteristics.Width() + k) = value Then
                            oSpc.TopX = k
                            Exit Do
                        End If
                        k += 1
                    Loop
                    k = mCharacteristics.Width - 1
                    Do While k >= 0
                        If oGrid1(oSpc.Y * mCharacteristics.Width() + k) = value Then
                            oSpc.TopX2 = k
                            Exit Do
                        End If
                        k -= 1
                    Loop
                    k = 0
                    Do While k < mCharacteristics.Width
                        If oGrid1(oSpc.Y2 * mCharacteristics.Width() + k) = value Then
                            oSpc.BottomX = k
                            Exit Do
                        End If
                        k += 1
                    Loop
                    k = mCharacteristics.Width - 1
                    Do While k >= 0
                        If oGrid1(oSpc.Y2 * mCharacteristics.Width() + k) = value Then
                            oSpc.BottomX2 = k
                            Exit Do
                        End If
                        k -= 1
                    Loop
                    spcArray.Add(oSpc)
                End If
            Next index_X
        Next index_Y
        spcArray.Sort()

    End Sub

    ''' <summary>
    ''' Keeps only spaces whose column range X to X2 includes col. Removal runs from the end, so the
    ''' indices still to be visited stay valid.
    ''' </summary>
    Private Sub FilterSpaces(ByVal spcArray As ArrayList, ByVal col As Integer)
        Dim oSpc As Space
        Dim i As Integer
        For i = 0 To spcArray.Count - 1
            oSpc = CType(spcArray(i), Space)
            If oSpc.X > col OrElse oSpc.X2 < col Then
                oSpc.Active = False
            End If
        Next i

        For i = spcArray.Count - 1 To 0 Step -1
            oSpc = CType(spcArray(i), Space)
            If Not oSpc.Active Then
                spcArray.RemoveAt(i)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' The first space's top span is cleared from row 0 down to its top row, and the last space's
    ''' bottom span from its bottom row to the grid's last row; a single space gets both.
    ''' Consecutive pairs are cleared from the upper space's bottom row to the lower space's top
    ''' row. When their spans overlap, the upper space's bottom span is used, plus the lower space's
    ''' top span on its top row. Otherwise the union is used: bottom span 2 to 4 and top span 6 to 8
    ''' give columns 2 to 8.
    ''' </summary>
    Private Function ConnectSpaces(ByVal spcArray As ArrayList) As Boolean
        Dim SpanLeft As Integer = 0
        Dim SpanRight As Integer = 0

        Dim scpTop As Space
        Dim scpBottom As Space
        Dim i As Integer
        Dim ClearedTotal As Integer = 0
        Dim ClearedCount As Integer = 0

        For i = 0 To spcArray.Count - 1

            scpTop = CType(spcArray(i), Space)
            If i = 0 Then
                If scpTop.Y > 0 Then
                    ClearedCount = ClearArea(scpTop.TopX, scpTop.TopX2, 0, scpTop.Y)
                    ClearedTotal += ClearedCount
                End If
            End If
            If i = spcArray.Count - 1 Then
                If scpTop.Y2 < mCharacteristics.Height - 1 Then
                    ClearedCount = ClearArea(scpTop.BottomX, scpTop.BottomX2, scpTop.Y2, mCharacteristics.Height - 1)
                    ClearedTotal += ClearedCount
                End If
            Else
                scpBottom = CType(spcArray(i + 1), Space)
                If scpTop.BottomX2 >= scpBottom.TopX AndAlso scpTop.BottomX <= scpBottom.TopX2 Then
                    ClearedCount = ClearArea(scpTop.BottomX, scpTop.BottomX2, scpTop.Y2, scpBottom.Y)
                    ClearedTotal += ClearedCount
                    ClearedCount = ClearArea(scpBottom.TopX, scpBottom.TopX2, scpBottom.Y, scpBottom.Y)
                    ClearedTotal += ClearedCount

                Else

                    If scpTop.BottomX < scpBottom.TopX Then
                        SpanLeft = scpTop.BottomX
                    Else
                        SpanLeft = scpBottom.TopX
                    End If

                    If scpTop.BottomX2 > scpBottom.TopX2 Then
                        SpanRight = scpTop.BottomX2
                    Else
                        SpanRight = scpBottom.TopX2
                    End If
                    ClearedCount = ClearArea(SpanLeft, SpanRight, scpTop.Y2, scpBottom.Y)
                    ClearedTotal += ClearedCount

                End If
            End If
        Next i
        ' True only when a cleared cell held a code from 2 to 250. An empty list therefore gives
        ' False.
        If ClearedTotal > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Clears an inclusive rectangle: every cell becomes 253 whatever it held, but only cells that
    ''' held 2 to 250 are counted. Reversed bounds make the loops empty and return 0.
    ''' </summary>
    Private Function ClearArea(ByVal start_X As Integer, ByVal end_X As Integer, ByVal start_Y As Integer, ByVal end_Y As Integer) As Integer

        Dim i As Integer = 0
        Dim J As Integer = 0
        Dim Value As Integer = 0
        Dim Counter As Integer = 0

        For i = start_X To end_X
            For J = start_Y To end_Y
                Value = mCharacteristics.CharacterList(J * mCharacteristics.Width() + i)
                If Value >= 2 AndAlso Value <= 250 Then
                    Counter += 1
                End If
                mCharacteristics.CharacterList(J * mCharacteristics.Width() + i) = 253
            Next J
        Next i
        Return Counter

    End Function

    ' Writes the pixels that were not removed back into the segment vector
    Private Function RemoveFromVector(ByVal LS_Super As Vector, ByVal begincounter_XCo As Integer, ByVal start_y As Integer, ByVal end_x As Integer, ByVal end_y As Integer) As Integer

        ' Writes the bar's black pixels back into mVector at offset (begincounter_XCo, start_y),
        ' except those whose grid cell is 253. The flood fill had removed the whole component, so
        ' the marked pixels stay erased. Returns the number of pixels written, or 0 after a
        ' failure, and the caller treats 0 as nothing removed.
        Dim index_X As Integer
        Dim index_Y As Integer = 0
        Dim Width As Integer = LS_Super.Width()
        Dim Height As Integer = LS_Super.Height()
        Dim Datum As Integer = 0
        Dim cnt As Integer = 0

        Try
            For index_X = 0 To Width - 1
                For index_Y = 0 To Height - 1
                    Datum = mCharacteristics.CharacterList(index_Y * mCharacteristics.Width + index_X)
                    If LS_Super.GetIndexPixel(index_X, index_Y) AndAlso Datum <> 253 Then
                        mVector.SetIndexPixel(index_X + begincounter_XCo, index_Y + start_y, True)
                        cnt += 1
                    End If
                Next index_Y
            Next index_X
            Return cnt
        Catch ex As Exception
            Dim err As String = ex.Message
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Runs the three passes for one orientation on a fresh view of that table, and each pass sets
    ''' the view's sort itself. An exception in AssignRows skips the other two passes, while the
    ''' other two catch their own.
    ''' </summary>
    Private Sub ProcessOrientation(ByVal orientation As Integer)
        Try
            mDataView = New DataView(mDataSet.Tables(orientation))
            mRowNumberList.Clear()
            AssignRows(orientation)
            AssignPrefixSpaces(orientation)
            AssignSequences(orientation)
        Catch ex As Exception
            Dim err As String = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' For each record whose c.ug value is negative, every record with a negative c.ui value that
    ''' IsSameRow matches against it gets the current counter, and the counter then rises. Matching
    ''' is against that first record only, not chained, and costs n squared comparisons. Numbers
    ''' start at 1 for orientation 0 and at 1000 for orientation 1, which keeps them apart for
    ''' BuildBarList, where lastrow is not reset between the two tables.
    ''' </summary>
    Private Sub AssignRows(ByVal orientation As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim rowcount As Integer = 1
        Dim rn As RowNumber = New RowNumber()
        Dim drfrow As DataRow
        Dim dscrow As DataRow
        If orientation = 0 Then
            mDataView.Sort = c.uc
        ElseIf orientation = 1 Then
            rowcount = 1000
            mDataView.Sort = c.ue
        End If

        m = mDataView.Count
        mDataView.AllowEdit = True
        For i = 0 To m - 1
            drfrow = mDataView.Item(i).Row
            If CType(drfrow(c.ug), Integer) < 0 Then
                For j = 0 To m - 1
                    dscrow = mDataView.Item(j).Row
                    If CType(dscrow(c.ui), Integer) < 0 AndAlso IsSameRow(drfrow, dscrow, orientation) Then
                        dscrow.BeginEdit()
                        dscrow(c.uk) = 0
                        dscrow(c.um) = rowcount
                        dscrow.EndEdit()
                    End If
                Next j
                rowcount += 1
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Walks the view in its sort order and stores, for each bar, the gap to the previous bar of
    ''' the same row as measured by GetPrefixSpace on both matrices. For orientation 0 the previous
    ''' bounds reset to -1 at each new row, so the first bar's gap is x1 + 1; x1 = 40 gives 41. For
    ''' orientation 1 they reset to 0, which does not trigger GetPrefixSpace's shortcut for a
    ''' missing previous bar. Any exception ends the pass silently and leaves the later records
    ''' unchanged.
    ''' </summary>
    Private Sub AssignPrefixSpaces(ByVal orientation As Integer)
        Dim row As Integer = 0
        Dim lastrow As Integer = -1
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim x2 As Integer = 0
        Dim y2 As Integer = 0
        Dim lastX1 As Integer = -1
        Dim lastY1 As Integer = -1
        Dim lastX2 As Integer = -1
        Dim lastY2 As Integer = -1
        Dim trueleft As Integer = -1
        Dim trueright As Integer = -1
        Dim lasttrue As Integer = -1
        Dim prefix As Integer = -1
        Dim hashindex As Integer = -1
        Dim hv As HashValue
        Dim matrix As Vector
        Dim lastmatrix As Vector = New Vector()

        Try
            If orientation = 0 Then mDataView.Sort = c.uo Else mDataView.Sort = c.uq
            For Each clrw As DataRowView In mDataView
                row = CType(clrw(c.us), Integer)
                hashindex = CType(clrw(c.uu), Integer)
                hv = CType(mHashList(hashindex), HashValue)
                matrix = hv.OriginalMatrix
                If orientation = 0 Then
                    If row <> lastrow Then
                        lastX1 = -1
                        lastY1 = -1
                        lastX2 = -1
                        lastY2 = -1
                        lasttrue = -1
                    End If
                    x1 = CType(clrw(c.uw), Integer)
                    y1 = CType(clrw(c.uy), Integer)
                    x2 = CType(clrw(c.va), Integer)
                    y2 = CType(clrw(c.vc), Integer)
                    trueleft = CType(clrw(c.ve), Integer)
                    trueright = CType(clrw(c.vg), Integer)
                    prefix = GetPrefixSpace(orientation, lastmatrix, matrix, lastX1, lastY1, lastX2, lastY2, x1, y1, x2, y2, lasttrue, trueleft)
                    clrw.BeginEdit()
                    clrw(c.vi) = prefix
                    clrw.EndEdit()
                    lastrow = row
                    lastmatrix = matrix
                    lastX1 = x1
                    lastY1 = y1
                    lastX2 = x2
                    lastY2 = y2
                    lasttrue = trueright
                ElseIf orientation = 1 Then
                    If row <> lastrow Then
                        lastX1 = 0
                        lastY1 = 0
                        lastX2 = 0
                        lastY2 = 0
                        lasttrue = 0
                    End If
                    x1 = CType(clrw(c.vk), Integer)
                    y1 = CType(clrw(c.vm), Integer)
                    x2 = CType(clrw(c.vo), Integer)
                    y2 = CType(clrw(c.vq), Integer)
                    trueleft = CType(clrw(c.vs), Integer)
                    trueright = CType(clrw(c.vu), Integer)
                    prefix = GetPrefixSpace(orientation, lastmatrix, matrix, lastX1, lastY1, lastX2, lastY2, x1, y1, x2, y2, lasttrue, trueleft)
                    clrw.BeginEdit()
                    clrw(c.vw) = prefix
                    clrw.EndEdit()
                    lastrow = row
                    lastmatrix = matrix
                    lastX1 = x1
                    lastY1 = y1
                    lastX2 = x2
                    lastY2 = y2
                    lasttrue = trueright
                End If
            Next clrw
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Splits each sorted row into groups. A new group starts at each row change, and also inside a
    ''' row when a bar's gap exceeds ten times its own width: width 3 with gap 31 starts a group,
    ''' gap 30 does not. Each record gets its group number and its position in the group, counted
    ''' from 0. Group numbers start at 1 for orientation 0 and at 1001 for orientation 1.
    ''' </summary>
    Private Sub AssignSequences(ByVal orientation As Integer)
        Dim prefix As Integer = 0
        Dim row As Integer = 0
        Dim lastrow As Integer = -1
        Dim tcount As Integer = 0
        Dim dcount As Integer = 0
        Dim barwidth As Integer
        Dim barheight As Integer
        Try
            If orientation = 0 Then
                mDataView.Sort = c.vy
                For Each t As DataRowView In mDataView
                    row = CType(t(c.wa), Integer)
                    prefix = CType(t(c.wc), Integer)
                    barwidth = CType(t(c.we), Integer)
                    barheight = CType(t(c.wg), Integer)
                    If row <> lastrow Then
                        GetMinimumRowWidth(row, barwidth, barheight, 0)
                        tcount += 1
                        dcount = 0
                    ElseIf prefix > barwidth * 10 Then
                        tcount += 1
                        dcount = 0
                    End If
                    t.BeginEdit()
                    t(c.wi) = tcount
                    t(c.wk) = dcount
                    dcount += 1
                    t.EndEdit()
                    lastrow = row
                Next t
            ElseIf orientation = 1 Then
                tcount = 1000
                mDataView.Sort = c.wm
                For Each t As DataRowView In mDataView
                    row = CType(t(c.wo), Integer)
                    prefix = CType(t(c.wq), Integer)
                    barwidth = CType(t(c.ws), Integer)
                    barheight = CType(t(c.wu), Integer)
                    If row <> lastrow Then
                        GetMinimumRowWidth(row, barwidth, barheight, 1)
                        tcount += 1
                        dcount = 0
                    ElseIf prefix > barwidth * 10 Then
                        tcount += 1
                        dcount = 0
                    End If
                    t.BeginEdit()
                    t(c.ww) = tcount
                    t(c.wy) = dcount
                    dcount += 1
                    t.EndEdit()
                    lastrow = row
                Next t
            End If
        Catch ex As Exception
            Dim err As String = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns table records into RowStatisticBar strips, taking table 0 in its sort order and then
    ''' table 1, and opening a new strip whenever the row number changes. Each bar adds two items: a
    ''' white one whose width is the prefix gap, then a black one with the bar's width, box and true
    ''' edges. Count therefore ends at twice BarCount. A strip's box starts at its first bar and
    ''' grows to cover every later corner.
    ''' </summary>
    Private Sub BuildBarList()
        Dim currentstrip As RowStatisticBar = New RowStatisticBar()
        Dim t As RowStatisticBar.Item
        Dim width As Integer = 0
        Dim uniqueid As Integer = 0
        Dim prefix As Integer = 0
        Dim rownumber As Integer = 0
        Dim lastrow As Integer = -1
        Dim ipos As Integer = 0
        Dim iwhitepos As Integer = 1000
        Dim orien As Integer = 0
        Dim truel As Integer = 0
        Dim truer As Integer = 0
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim x2 As Integer = 0
        Dim y2 As Integer = 0
        Dim start_x As Integer = 0
        mBarList.Clear()

        Try
            currentstrip.Items.Clear()

            mDataView = New DataView(mDataSet.Tables(0))
            mDataView.Sort = c.xa
            For Each r As DataRowView In mDataView
                rownumber = CType(r(c.xc), Integer)
                uniqueid = CType(r(c.xe), Integer)
                width = CType(r(c.xg), Integer)
                start_x = CType(r(c.xi), Integer)
                prefix = CType(r(c.xk), Integer)
                orien = CType(r(c.xm), Integer)
                x1 = CType(r(c.xo), Integer)
                y1 = CType(r(c.xq), Integer)
                x2 = CType(r(c.xs), Integer)
                y2 = CType(r(c.xu), Integer)
                truel = CType(r(c.xw), Integer)
                truer = CType(r(c.xy), Integer)
                If rownumber <> lastrow Then
                    currentstrip = New RowStatisticBar()
                    currentstrip.Sequence = ipos
                    ipos += 1
                    ' In this first loop, item sequence numbers restart at 1000 for each new
                    ' strip.
                    iwhitepos = 1000
                    currentstrip.Orientation = orien
                    currentstrip.X1 = x1
                    currentstrip.Y1 = y1
                    currentstrip.X2 = x2
                    currentstrip.Y2 = y2
                    mBarList.Add(currentstrip)
                End If
                t = New RowStatisticBar.Item()
                t.Sequence = iwhitepos
                iwhitepos += 1
                t.Black = False
                t.Width = prefix
                currentstrip.Count += 1
                currentstrip.Items.Add(t)

                t = New RowStatisticBar.Item()
                t.UniqueID = uniqueid
                t.Sequence = iwhitepos
                iwhitepos += 1
                t.Black = True
                t.Width = width
                t.X1 = x1
                t.Y1 = y1
                t.X2 = x2
                t.Y2 = y2
                t.TrueLeft = truel
                t.TrueRight = truer
                currentstrip.Count += 1
                currentstrip.BarCount += 1
                currentstrip.Items.Add(t)

                If x1 < currentstrip.X1 Then currentstrip.X1 = x1
                If x2 < currentstrip.X1 Then currentstrip.X1 = x2
                If x2 > currentstrip.X2 Then currentstrip.X2 = x2
                If x1 > currentstrip.X2 Then currentstrip.X2 = x1

                If y1 < currentstrip.Y1 Then currentstrip.Y1 = y1
                If y2 < currentstrip.Y1 Then currentstrip.Y1 = y2
                If y2 > currentstrip.Y2 Then currentstrip.Y2 = y2
                If y1 > currentstrip.Y2 Then currentstrip.Y2 = y1
                lastrow = rownumber
            Next r
            mDataView = New DataView(mDataSet.Tables(1))
            mDataView.Sort = c.ya
            For Each r As DataRowView In mDataView
                rownumber = CType(r(c.yc), Integer)
                uniqueid = CType(r(c.ye), Integer)
                width = CType(r(c.yg), Integer)
                start_x = CType(r(c.yi), Integer)
                prefix = CType(r(c.yk), Integer)
                orien = CType(r(c.ym), Integer)
                x1 = CType(r(c.yo), Integer)
                y1 = CType(r(c.yq), Integer)
                x2 = CType(r(c.ys), Integer)
                y2 = CType(r(c.yu), Integer)
                truel = CType(r(c.yw), Integer)
                truer = CType(r(c.yy), Integer)
                If rownumber <> lastrow Then
                    currentstrip = New RowStatisticBar()
                    currentstrip.Sequence = ipos
                    ipos += 1
                    currentstrip.Orientation = orien
                    currentstrip.X1 = x1
                    currentstrip.Y1 = y1
                    currentstrip.X2 = x2
                    currentstrip.Y2 = y2
                    mBarList.Add(currentstrip)
                End If
                t = New RowStatisticBar.Item()
                t.Sequence = iwhitepos
                iwhitepos += 1
                t.Black = False
                t.Width = prefix
                currentstrip.Count += 1
                currentstrip.Items.Add(t)

                t = New RowStatisticBar.Item()
                t.UniqueID = uniqueid
                t.Sequence = iwhitepos
                iwhitepos += 1
                t.Black = True
                t.Width = width
                t.X1 = x1
                t.Y1 = y1
                t.X2 = x2
                t.Y2 = y2
                t.TrueLeft = truel
                t.TrueRight = truer
                currentstrip.Count += 1
                currentstrip.BarCount += 1
                currentstrip.Items.Add(t)
                If x1 < currentstrip.X1 Then currentstrip.X1 = x1
                If x2 < currentstrip.X1 Then currentstrip.X1 = x2
                If x2 > currentstrip.X2 Then currentstrip.X2 = x2
                If x1 > currentstrip.X2 Then currentstrip.X2 = x1

                If y1 < currentstrip.Y1 Then currentstrip.Y1 = y1
                If y2 < currentstrip.Y1 Then currentstrip.Y1 = y2
                If y2 > currentstrip.Y2 Then currentstrip.Y2 = y2
                If y1 > currentstrip.Y2 Then currentstrip.Y2 = y1
                lastrow = rownumber
            Next r
            Dim j As Integer = 0
            Dim cCount As Integer = BarList.Count
            Dim temp1 As Integer = 0
            Dim temp2 As Integer = 0
            For j = 0 To cCount - 1
                With currentstrip
                    If .Y1 > .Y2 Then
                        temp1 = .X1
                        temp2 = .Y1

                        .X1 = .X2
                        .Y1 = .Y2
                        .X2 = temp1
                        .Y2 = temp2
                    End If
                End With
            Next j
        Catch ex As Exception
            Dim err As String = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Passes the sample's height as cols and its width as rows, which is how GetMostCommonWidth's
    ''' loops use them.
    ''' </summary>
    Private Function GetBarWidth(ByVal s1 As Vector, ByVal v1 As Integer) As Integer
        Dim cols As Integer = s1.Height()
        Dim rows As Integer = s1.Width()
        Dim i As Integer = GetMostCommonWidth(s1, v1, cols, rows)
        Return i
    End Function

    ''' <summary>
    ''' For orientation 0, each pixel row's span from its first to its last black pixel is measured,
    ''' and the span length seen most often is returned, with ties going to the smaller value. Any
    ''' other orientation does the same per pixel column. Example: row spans 3, 3, 4 and 3 give 3.
    ''' The result is at least 1. A span that cannot index mHistogram, or any other failure, lands
    ''' in the catch, which returns rows, at least 1.
    ''' </summary>
    Private Function GetMostCommonWidth(ByVal s1 As Vector, ByVal v As Integer, ByVal cols As Integer, ByVal rows As Integer) As Integer

        Dim i As Integer
        For i = 0 To mHistogramSize - 1
            mHistogram(i) = 0
        Next i

        Dim Begin_C As Integer = 0
        Dim iFoundCount As Integer = 0
        Dim FirstXPoint As Integer = 0
        Dim FirstYPoint As Integer = 0
        Dim LastYPoint As Integer = 0
        Dim j As Integer = 0

        Try

            If v = 0 Then

                For j = 0 To cols - 1
                    For FirstYPoint = 0 To rows - 1
                        If s1.GetIndexPixel(FirstYPoint, j) Then
                            Exit For
                        End If
                    Next FirstYPoint
                    LastYPoint = rows - 1
                    Do While LastYPoint > 0
                        If s1.GetIndexPixel(LastYPoint, j) Then
                            Exit Do
                        End If
                        LastYPoint -= 1
                    Loop
                    Begin_C = LastYPoint - FirstYPoint + 1
                    mHistogram(Begin_C) += 1
                Next j

                iFoundCount = 0
                For i = 0 To mHistogram.Length - 1
                    If mHistogram(i) > iFoundCount Then
                        Begin_C = i
                        iFoundCount = mHistogram(i)
                    End If
                Next i

                If Begin_C <= 0 Then
                    Begin_C = 1
                End If
                Return Begin_C
            Else
                For FirstXPoint = 0 To rows - 1
                    For FirstYPoint = 0 To cols
                        If s1.GetIndexPixel(FirstXPoint, FirstYPoint) Then
                            Exit For
                        End If
                    Next FirstYPoint
                    LastYPoint = cols - 1
                    Do While LastYPoint > 0
                        If s1.GetIndexPixel(FirstXPoint, LastYPoint) Then
                            Exit Do
                        End If
                        LastYPoint -= 1
                    Loop
                    Begin_C = LastYPoint - FirstYPoint + 1
                    mHistogram(Begin_C) += 1
                Next FirstXPoint

                iFoundCount = 0
                For i = 0 To mHistogram.Length - 1
                    If mHistogram(i) > iFoundCount Then
                        Begin_C = i
                        iFoundCount = mHistogram(i)
                    End If
                Next i
                If Begin_C <= 0 Then
                    Begin_C = 1
                End If
                Return Begin_C
            End If
        Catch
            If rows <= 0 Then
                rows = 1
            End If
            Return rows

        End Try

    End Function

    ' Returns the most common space between the previous and the current sample
    Private Function GetPrefixSpace(ByVal orientation As Integer,
                  ByVal lastMatrix As Vector, ByVal matrix As Vector,
                  ByVal lastX1 As Integer, ByVal lastY1 As Integer,
                  ByVal lastX2 As Integer, ByVal lastY2 As Integer,
                  ByVal x1 As Integer, ByVal y1 As Integer,
                  ByVal x2 As Integer, ByVal y2 As Integer,
                  ByVal lastTrue As Integer, ByVal currentTrue As Integer) As Integer

        ' Used in AssignPrefixSpaces, on a bar and the one before it in the same row.
        Dim Center As Integer = 0
        Dim iMax As Integer = 0
        Dim FirstPoint As Integer = 0
        Dim LastPoint As Integer = 0
        Dim FirstYPoint As Integer = 0
        Dim LastYPoint As Integer = 0
        Dim index_X As Integer = 0
        Dim index_Y As Integer = 0
        Dim j As Integer = 0
        Dim BeginStart As Integer = 0
        Dim BeginEnd As Integer = 0
        Dim LastWidth As Integer = 0
        Dim CurrentWidth As Integer = 0
        Dim LastHeight As Integer = 0
        Dim CurrentHeight As Integer = 0
        Dim horizontalSpace As Integer = x1 - lastX2
        Dim verticalSpace As Integer = y1 - lastY2

        ' Initialize list of spaces to zero
        For j = 0 To mHistogramSize - 1
            mHistogram(j) = 0
        Next j

        ' Without a previous bar, marked by a negative lastY1, the plain bounding-box gap is
        ' returned: x1 - lastX2 for orientation 0, y1 - lastY2 otherwise.
        If lastY1 < 0 Then
            If orientation = 0 Then
                Return horizontalSpace
            Else
                Return verticalSpace
            End If
        End If

        Try
            If orientation = 0 Then

                ' Vertical beginning
                BeginStart = 0
                BeginEnd = 0
                LastWidth = lastMatrix.Width()
                LastHeight = lastMatrix.Height()
                CurrentWidth = matrix.Width()
                CurrentHeight = matrix.Height()
                ' Only the rows both bars share are measured, from the lower of the two tops to
                ' the higher of the two bottoms, with the end excluded. If they share none, the
                ' histogram stays empty and 0 is returned.
                If y1 > lastY1 Then
                    BeginStart = y1
                Else
                    BeginStart = lastY1
                End If

                If y2 < lastY2 Then
                    BeginEnd = y2
                Else
                    BeginEnd = lastY2
                End If
                For index_Y = BeginStart To BeginEnd - 1
                    j = 0
                    For FirstPoint = 0 To CurrentWidth - 1
                        If matrix.GetIndexPixel(FirstPoint, index_Y - y1) Then
                            Exit For
                        End If
                        j += 1
                    Next FirstPoint
                    FirstPoint = x1 + j
                    j = 0
                    For LastPoint = LastWidth - 1 To 0 Step -1
                        If lastMatrix.GetIndexPixel(LastPoint, index_Y - lastY1) Then
                            Exit For
                        End If
                        j += 1
                    Next LastPoint
                    LastPoint = lastX2 - j
                    ' Each row's gap is the white run between the previous bar's last black pixel
                    ' and the current bar's first. Last black at x = 12 and first black at x = 18
                    ' give 18 - 12 - 1 = 5. Values are clamped to the range 1 to 499, so touching
                    ' or overlapping bars count as 1.
                    Center = FirstPoint - LastPoint - 1
                    If Center >= mHistogramSize Then
                        Center = mHistogramSize - 1
                    ElseIf Center <= 0 Then
                        Center = 1
                    End If
                    mHistogram(Center) = mHistogram(Center) + 1
                Next index_Y

                iMax = 0
                ' Returns the gap seen in the most rows, with ties going to the smaller gap.
                For j = 0 To mHistogram.Length - 1
                    If mHistogram(j) > iMax Then
                        Center = j
                        iMax = mHistogram(j)
                    End If
                Next j
                Return Center

            Else
                ' Horizontal beginning
                BeginStart = 0
                BeginEnd = 0
                LastWidth = lastMatrix.Width()
                LastHeight = lastMatrix.Height()
                CurrentWidth = matrix.Width()
                CurrentHeight = matrix.Height()
                ' Orientation 1 mirrors orientation 0: it uses the columns both bars share, the
                ' current bar's first black row, and the previous bar's last black row, searched
                ' from the bottom down to row 1.
                If x1 > lastX1 Then
                    BeginStart = x1
                Else
                    BeginStart = lastX1
                End If

                If x2 < lastX2 Then
                    BeginEnd = x2
                Else
                    BeginEnd = lastX2
                End If
                For index_X = BeginStart To BeginEnd - 1
                    j = 0
                    For FirstYPoint = 0 To CurrentHeight - 1
                        If matrix.GetIndexPixel(index_X - x1, FirstYPoint) Then
                            Exit For
                        End If
                        j += 1
                    Next FirstYPoint
                    FirstYPoint = y1 + j
                    j = 0
                    For LastYPoint = LastHeight - 1 To 1 Step -1
                        If lastMatrix.GetIndexPixel(index_X - lastX1, LastYPoint) Then
                            Exit For
                        End If
                        j += 1
                    Next LastYPoint
                    LastYPoint = lastY2 - j
                    Center = FirstYPoint - LastYPoint - 1
                    If Center >= mHistogramSize Then
                        Center = mHistogramSize - 1
                    ElseIf Center <= 0 Then
                        Center = 1
                    End If

                    mHistogram(Center) = mHistogram(Center) + 1
                Next index_X

                iMax = 0
                For j = 0 To mHistogram.Length - 1
                    If mHistogram(j) > iMax Then
                        Center = j
                        iMax = mHistogram(j)
                    End If
                Next j

                Return Center
            End If

        Catch
            ' After a failure, the plain bounding-box gap is returned, as in the case with no
            ' previous bar.
            If orientation = 0 Then
                Return horizontalSpace
            Else
                Return verticalSpace
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sets pWidth to the short side and pHeight to the long side, with pOrientation Ninety when
    ''' the sample is wider than tall. The sample fails when twice the short side, passed through
    ''' mGlobalizer.ConvertToDouble, exceeds the long side. It then fails when CountCrossings,
    ''' reading along the chosen orientation, finds more interior white than 40 percent of cols, the
    ''' count passed in.
    ''' </summary>
    Private Function CheckBar(ByVal LS_Ss As Vector, ByVal cols As Integer, ByRef pHeight As Integer, ByRef pWidth As Integer, ByRef pOrientation As Integer) As Boolean

        Dim HorzSpace As Integer = 0
        Dim OrtsSpace As Integer = 0
        pHeight = 0
        pWidth = 0
        pOrientation = Orientation.Zero
        pWidth = LS_Ss.Width()
        pHeight = LS_Ss.Height()
        If pWidth > pHeight Then
            Dim temp As Integer = pWidth
            pWidth = pHeight
            pHeight = temp
            pOrientation = Orientation.Ninety
        End If
        If mGlobalizer.ConvertToDouble(pWidth * 2) > pHeight Then
            Return False
        End If

        If Not CountCrossings(LS_Ss, cols, pOrientation, HorzSpace, OrtsSpace) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Orientation 0 reads each pixel row from x = 0, otherwise each column from y = 0. ibegin is
    ''' not reset between lines, so each line's search resumes where the previous one stopped. piend
    ''' is 0 at each line, so a line fails when its first black pixel lies more than mMaxEdgeJump
    ''' cells from the start. It also fails when the deepest and shallowest positions so far differ
    ''' by more than mMaxEdgeVariance: positions 4, 5 and 7 fail at the third line.
    ''' </summary>
    Private Function CheckFrontEdge(ByVal LS_Ss As Vector, ByVal orientationIndex As Integer) As Boolean

        Dim graphic As Boolean = False
        Dim width As Integer
        Dim height As Integer
        Dim add As Integer = 0
        Dim ibegin As Integer = 0
        Dim iend As Integer = 0
        Dim i As Integer = 0
        Dim piend As Integer = 0
        Dim ipend As Integer = 0
        Dim FilterSize As Decimal
        Dim imFilterSize As Integer

        If orientationIndex = 0 Then
            width = LS_Ss.Height()
            height = LS_Ss.Width()
        Else
            width = LS_Ss.Width()
            height = LS_Ss.Height()
        End If

        FilterSize = RoundAway(CDec(width) * (CDec(mMaxEdgeJump) * 0.01D))

        imFilterSize = Convert.ToInt32(FilterSize)

        iend = height
        add = 0
        i = 0
        Do While i < width
            graphic = False
            piend = 0
            Do While ibegin < height
                If orientationIndex = 0 Then
                    graphic = LS_Ss.GetIndexPixel(ibegin, i)
                Else
                    graphic = LS_Ss.GetIndexPixel(i, ibegin)
                End If
                If graphic Then
                    Exit Do
                End If
                ibegin += 1
            Loop
            ipend = ibegin - piend
            If ipend < 0 Then
                ipend *= -1
            End If
            If ipend > mMaxEdgeJump Then
                Return False
            End If
            If iend > ibegin Then
                iend = ibegin
            End If
            If add < ibegin Then
                add = ibegin
            End If
            piend = ibegin
            ipend = add - iend

            If ipend < 0 Then
                ipend *= -1
            End If
            If ipend > mMaxEdgeVariance Then
                Return False
            End If
            i += 1

        Loop
        Return True

    End Function

    ''' <summary>
    ''' Reads each line from its far end and fails only when a line's first black pixel, counted
    ''' from that end, lies more than mMaxEdgeJump cells in. Example: height 20 with first black at
    ''' index 14 is 5 cells in and passes. A blank line ends at -1 and counts as height cells, so it
    ''' fails whenever the height exceeds the limit.
    ''' </summary>
    Private Function CheckBackEdge(ByVal LS_Ss As Vector, ByVal orientationIndex As Integer) As Boolean

        Dim graphic As Boolean = False
        Dim width As Integer
        Dim height As Integer
        Dim ibegin As Integer = 0
        Dim iend As Integer = 0
        Dim add As Integer = 0
        Dim i As Integer = 0
        Dim piend As Integer = 0
        Dim ipend As Integer = 0

        If orientationIndex = 0 Then
            width = LS_Ss.Height()
            height = LS_Ss.Width()
        Else
            width = LS_Ss.Width()
            height = LS_Ss.Height()
        End If

        iend = height
        add = 0
        i = 0
        Do While i < width
            ibegin = height - 1
            graphic = False
            piend = height - 1
            Do While ibegin >= 0
                If orientationIndex = 0 Then
                    graphic = LS_Ss.GetIndexPixel(ibegin, i)
                Else
                    graphic = LS_Ss.GetIndexPixel(i, ibegin)
                End If
                If graphic Then
                    Exit Do
                End If
                ibegin -= 1
            Loop
            ipend = ibegin - piend
            If ipend < 0 Then
                ipend *= -1
            End If
            If ipend > mMaxEdgeJump Then
                Return False
            End If
            If iend > ibegin Then
                iend = ibegin
            End If
            If add < ibegin Then
                add = ibegin
            End If
            piend = ibegin
            ipend = add - iend
            If ipend < 0 Then
                ipend *= -1
            End If
            i += 1

        Loop

        Return True

    End Function

    ' Counts the blank pixels between the first and last black pixel of each line
    Private Function CountCrossings(ByVal LS_Ss As Vector, ByVal cols As Integer, ByVal orientationIndex As Integer, ByRef HorzSpace As Integer, ByRef OrtsSpace As Integer) As Boolean
        ' Orientation 0 reads pixel rows, otherwise pixel columns. HorzSpace receives the total of
        ' interior white pixels and OrtsSpace the number of lines having any. The result is False
        ' when the total exceeds cols times mCrossPercent percent, rounded away from zero; cols
        ' 100 allows 40. A failure also gives False but still reports the counts gathered so far.
        Dim ihor As Integer = 0
        Dim iort As Integer = 0
        Dim bGap As Integer = 0
        Dim lines As Integer = 0
        Dim length As Integer = 0
        Dim pos As Integer = 0
        Dim iBegin As Integer = 0
        Dim iEnd As Integer = 0
        Dim i As Integer
        Dim j As Integer
        Dim CrossDivider As Decimal = 0.01D
        Dim NumAsFloat As Decimal = RoundAway(CDec(cols) * (CDec(mCrossPercent) * CrossDivider))
        Dim imFilterSize As Integer = Convert.ToInt32(NumAsFloat)

        Try
            If orientationIndex = 0 Then
                lines = LS_Ss.Height()
                length = LS_Ss.Width()
                For i = 0 To lines - 1
                    pos = 0
                    Do While Not LS_Ss.GetIndexPixel(pos, i) AndAlso pos < length
                        pos += 1
                    Loop
                    iBegin = pos
                    pos = length - 1
                    Do While Not LS_Ss.GetIndexPixel(pos, i) AndAlso pos >= 0
                        pos -= 1
                    Loop
                    iEnd = pos
                    bGap = 0
                    For j = iBegin To iEnd
                        If Not LS_Ss.GetIndexPixel(j, i) Then
                            bGap = 1
                            ihor += 1
                        End If
                    Next j
                    If bGap = 1 Then
                        iort += 1
                    End If
                Next i
            Else
                lines = LS_Ss.Width()
                length = LS_Ss.Height()
                For i = 0 To lines - 1
                    pos = 0
                    Do While Not LS_Ss.GetIndexPixel(i, pos) AndAlso pos < length
                        pos += 1
                    Loop
                    iBegin = pos
                    pos = length - 1
                    Do While Not LS_Ss.GetIndexPixel(i, pos) AndAlso pos >= 0
                        pos -= 1
                    Loop
                    iEnd = pos
                    bGap = 0
                    For j = iBegin To iEnd
                        If Not LS_Ss.GetIndexPixel(i, j) Then
                            bGap = 1
                            ihor += 1
                        End If
                    Next j
                    If bGap = 1 Then
                        iort += 1
                    End If
                Next i
            End If

            HorzSpace = ihor
            OrtsSpace = iort
            If ihor > imFilterSize Then
                Return False
            End If
            Return True

        Catch ex As Exception
            HorzSpace = ihor
            OrtsSpace = iort
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Orientation 0 samples the pixel row at a third of the height: top is the first black x
    ''' there, and bottom is the number of columns after the first black run. Example: width 8 with
    ''' black from x = 2 to 5 gives top 2 and bottom 8 - 6 = 2. Otherwise the middle column is read
    ''' downward in the same way. A blank sampled line gives top equal to the full size and bottom
    ''' 0. Exceptions are rethrown carrying only the message.
    ''' </summary>
    Private Sub GetTrueEdges(ByVal LS_Ss As Vector, ByRef top As Integer, ByRef bottom As Integer, ByVal orientationIndex As Integer)
        Try
            Dim nWidth As Integer = LS_Ss.Width()
            Dim nHeight As Integer = LS_Ss.Height()
            Dim sh As Integer = 0
            Dim sw As Integer = 0
            Dim n As Integer = 0
            Dim begin As Integer = 0

            If orientationIndex = 0 Then
                sh = nHeight \ 3
                For n = 0 To nWidth - 1
                    If LS_Ss.GetIndexPixel(n, sh) Then
                        Exit For
                    End If
                Next n
                begin = n
                Do While begin < nWidth
                    If Not LS_Ss.GetIndexPixel(begin, sh) Then
                        Exit Do
                    End If
                    begin += 1
                Loop

                top = n
                bottom = nWidth - begin
            Else
                Dim start As Integer = 0
                Dim iend As Integer = 0
                sw = nWidth \ 2
                start = 0
                Do While start < nHeight
                    If LS_Ss.GetIndexPixel(sw, start) Then
                        Exit Do
                    End If
                    start += 1
                Loop
                iend = start
                Do While iend < nHeight
                    If Not LS_Ss.GetIndexPixel(sw, iend) Then
                        Exit Do
                    End If
                    iend += 1
                Loop

                top = start
                bottom = nHeight - iend
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message())
        End Try

    End Sub

    ''' <summary>
    ''' Walks the current mDataView and returns the smallest width among records of row nRow and the
    ''' given orientation whose height lies strictly between 0.3 and 1.3 times height. If no such
    ''' width is smaller than left, left itself is returned. Example: height 50 admits heights 16 to
    ''' 64.
    ''' </summary>
    Private Function GetMinimumRowWidth(ByVal nRow As Integer, ByVal left As Integer, ByVal height As Integer, ByVal orientationIndex As Integer) As Integer

        Dim currrow As Integer
        Dim currorient As Integer
        Dim currentwid As Integer
        Dim currenthei As Integer
        Dim myValue As Integer = left

        ' For each DataRow in DataView
        For Each hr As DataRowView In mDataView
            currrow = CType(hr(c.za), Integer)
            currorient = CType(hr(c.zc), Integer)
            If currrow = nRow Then
                If currorient = orientationIndex Then
                    currentwid = CType(hr(c.ze), Integer)
                    currenthei = CType(hr(c.zg), Integer)
                    If currentwid < myValue Then
                        If currenthei > 0.3 * height Then
                            If currenthei < 1.3 * height Then
                                myValue = currentwid
                            End If
                        End If
                    End If
                End If
            End If
        Next hr
        Return myValue
    End Function

    Private Function IsSameRow(ByVal r1 As DataRow, ByVal r2 As DataRow, ByVal orientationIndex As Integer) As Boolean

        Dim r1Left As Integer = 0
        Dim r1Right As Integer = 0
        Dim r1Top As Integer = 0
        Dim r1Bottom As Integer = 0
        Dim r1Size As Integer = 0
        Dim r1Height As Integer = 0
        Dim r1Orientation As Integer = 0
        Dim r2Left As Integer = 0
        Dim r2Right As Integer = 0
        Dim r2Top As Integer = 0
        Dim r2Bottom As Integer = 0
        Dim r2Size As Integer = 0
        Dim r2Height As Integer = 0
        Dim r2Count As Integer = 0
        Dim sequenceR1 As Integer = 0
        Dim sequenceR2 As Integer = 0

        Try
            sequenceR1 = CType(r1(c.zi), Integer)
            sequenceR2 = CType(r2(c.zk), Integer)
            ' Equal sequence values return True before any geometry is read.
            If sequenceR1 = sequenceR2 Then
                Return True
            End If
            r1Left = CType(r1(c.zm), Integer)
            r1Right = CType(r1(c.zo), Integer)
            r1Top = CType(r1(c.zq), Integer)
            r1Bottom = CType(r1(c.zs), Integer)
            r1Size = CType(r1(c.zu), Integer)
            r1Height = CType(r1(c.zw), Integer)
            r1Orientation = CType(r1(c.zy), Integer)
            r2Left = CType(r2(c.aaa), Integer)
            r2Right = CType(r2(c.aac), Integer)
            r2Top = CType(r2(c.aae), Integer)
            r2Bottom = CType(r2(c.aag), Integer)
            r2Size = CType(r2(c.aai), Integer)
            r2Height = CType(r2(c.aak), Integer)
            r2Count = CType(r2(c.aam), Integer)

            If orientationIndex = 0 Then
                ' Orientation 0 rejects pairs whose size values differ more than tenfold or whose
                ' vertical ranges do not meet. It then requires each box to reach within 49
                ' percent of its own height past the other's edges. Example: r1 from 100 to 150
                ' with height 50 needs r2Top up to 124.5 and r2Bottom from 125.5, and the same
                ' with the roles swapped.
                If r2Size < r1Size AndAlso r1Size > 10 * r2Size Then
                    Return False
                End If
                If r1Size < r2Size AndAlso r2Size > 10 * r1Size Then
                    Return False
                End If
                If r2Count > r1Size * 10 Then
                    Return False
                End If
                If r1Bottom < r2Top Then
                    Return False
                End If
                If r1Top > r2Bottom Then
                    Return False
                End If
                If r1Top + 0.49 * r1Height >= r2Top AndAlso r1Bottom - 0.49 * r1Height <= r2Bottom AndAlso r2Top + 0.49 * r2Height >= r1Top AndAlso r2Bottom - 0.49 * r2Height <= r1Bottom Then
                    Return True
                End If
            ElseIf orientationIndex = 1 Then
                ' Orientation 1 applies the same tests to the left-to-right extents, using the
                ' height values both for the tenfold test and as the span in the overlap test.
                If r2Height < r1Height AndAlso r1Height > 10 * r2Height Then
                    Return False
                End If
                If r1Height < r2Height AndAlso r2Height > 10 * r1Height Then
                    Return False
                End If
                If r2Count > r1Height * 10 Then
                    Return False
                End If
                If r1Right < r2Left Then
                    Return False
                End If
                If r1Left > r2Right Then
                    Return False
                End If
                If r1Left + 0.49 * r1Height >= r2Left AndAlso r1Right - 0.49 * r1Height <= r2Right AndAlso r2Left + 0.49 * r2Height >= r1Left AndAlso r2Right - 0.49 * r2Height <= r1Right Then
                    Return True
                End If
            End If
            Return False

        Catch ex As Exception
            Dim err As String = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Paints every element of every section in PG onto a new bitmap the size of mVector. Black
    ''' goes only where the element's OriginalMatrix is black, offset by X0 and Y0, and other pixels
    ''' keep the new bitmap's initial value. Matrices are looked up in mHashList, so a bar scan run
    ''' after the character scan replaces the entries this method reads.
    ''' </summary>
    Public Function ToBitmap() As Bitmap

        Dim xcount As Integer = 0
        Dim ycount As Integer = 0
        Dim iWidth As Integer = mVector.Width
        Dim iHeight As Integer = mVector.Height

        If iWidth < 0 OrElse iHeight < 0 Then
            Return New Bitmap(1, 1)
        End If

        Dim bmp As Bitmap
        Dim index_Element As Integer
        Dim iCount As Integer
        Dim elm As Page.Element
        Dim m As Vector
        Dim hv As HashValue
        bmp = New Bitmap(iWidth, iHeight)

        Dim xo As Integer
        Dim yoffset As Integer
        For Each s As Page.Section In PG.SectionList
            iCount = s.ElementList.Count
            For index_Element = 0 To iCount - 1
                elm = CType(s.ElementList(index_Element), Page.Element)
                hv = CType(mHashList(elm.HashTableIndex), HashValue)
                m = hv.OriginalMatrix

                iWidth = m.Width()
                iHeight = m.Height()
                xo = elm.X0
                yoffset = elm.Y0
                ycount = 0
                Do While ycount < iHeight
                    xcount = 0
                    Do While xcount < iWidth
                        If m.GetIndexPixel(xcount, ycount) Then
                            bmp.SetPixel(xo + xcount, yoffset + ycount, Color.Black)
                        End If
                        xcount += 1
                    Loop
                    ycount += 1
                Loop
            Next index_Element
        Next s

        Return bmp

    End Function

    ''' <summary>
    ''' Inclusive spans: x1 = 5 and x2 = 9 give 5. Equal ends give 1, the same as the general
    ''' formula. A reversed pair gives the absolute value of x2 - x1 + 1, so 9 and 5 give 3.
    ''' </summary>
    Private Sub GetLengths(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef i_hori_length As Integer, ByRef i_verti_length As Integer)

        If x1 = x2 Then
            i_hori_length = 1
        Else
            i_hori_length = x2 - x1 + 1
        End If
        If y1 = y2 Then
            i_verti_length = 1
        Else
            i_verti_length = y2 - y1 + 1
        End If
        If i_hori_length < 0 Then
            i_hori_length *= -1
        End If
        If i_verti_length < 0 Then
            i_verti_length *= -1
        End If

    End Sub

    ''' <summary>
    ''' Erases short vertical black runs. Each pixel column is read top to bottom, and a run of 1 to
    ''' RemoveHorizontal black pixels ending at white or at the bottom edge is cleared. Example:
    ''' with 2, a column reading black, black, white, black, black, black loses the first run and
    ''' keeps the second. Nothing happens while RemoveHorizontal is 0 or less, as it is by default.
    ''' </summary>
    Public Sub FilterX(ByVal pSize As Integer)

        Dim xcount As Integer = 0
        Dim sx As Integer = mVector.Width()
        Dim sy As Integer = mVector.Height()
        Dim i As Integer = 0
        Dim iCount As Integer = 0
        Dim jidx As Integer = 0
        Dim iCountIndex As Integer = 0

        If mRemoveHorizontal <= 0 Then
            Exit Sub
        End If

        jidx = 0
        Do While jidx < sx
            iCountIndex = 0
            iCount = 0
            i = 0
            Do While i < sy
                If Not mVector.GetIndexPixel(jidx, i) Then
                    If (iCount > 0 AndAlso iCount <= mRemoveHorizontal) Then
                        For xcount = iCountIndex To i - 1
                            mVector.SetIndexPixel(jidx, xcount, False)
                        Next xcount
                    End If
                    iCountIndex = i
                    iCount = 0
                Else
                    iCount += 1
                End If
                i += 1
            Loop
            If (iCount > 0 AndAlso iCount <= mRemoveHorizontal) Then
                For xcount = iCountIndex To i - 1
                    mVector.SetIndexPixel(jidx, xcount, False)
                Next xcount
            End If
            jidx += 1
        Loop
    End Sub

    ''' <summary>
    ''' Same filter along each pixel row, using RemoveVertical as the longest run erased.
    ''' </summary>
    Public Sub FilterY(ByVal pSize As Integer)

        Dim xcount As Integer = 0
        Dim sx As Integer = mVector.Width()
        Dim sy As Integer = mVector.Height()
        Dim i As Integer = 0
        Dim iCount As Integer = 0
        Dim jidx As Integer = 0
        Dim iCountIndex As Integer = 0

        If mRemoveVertical <= 0 Then
            Exit Sub
        End If
        jidx = 0
        Do While jidx < sy
            iCountIndex = 0
            iCount = 0
            i = 0
            Do While i < sx
                If Not mVector.GetIndexPixel(i, jidx) Then
                    If (iCount > 0 AndAlso iCount <= mRemoveVertical) Then
                        For xcount = iCountIndex To i - 1
                            mVector.SetIndexPixel(xcount, jidx, False)
                        Next xcount
                    End If
                    iCountIndex = i
                    iCount = 0
                Else
                    iCount += 1
                End If
                i += 1
            Loop
            If (iCount > 0 AndAlso iCount <= mRemoveVertical) Then
                For xcount = iCountIndex To i - 1
                    mVector.SetIndexPixel(xcount, jidx, False)
                Next xcount
            End If
            jidx += 1
        Loop
    End Sub

    ' Time
    Public Sub DebugTime(ByVal pType As String)

        ' Writes pType and the current time, formatted with c.aao, to the console, only after
        ' SetDebug has switched debugging on.
        Dim now As System.DateTime

        If mDebug Then
            now = System.DateTime.Now
            Console.WriteLine(pType & ": " & now.ToString(c.aao))
        End If

    End Sub

    ' Time counter
    Private Sub DebugElapsed(ByVal pType As String, ByVal pBegin As DateTime)

        ' Each printed part is the whole interval in its own unit, not a component of a clock
        ' reading: 90 seconds prints 0.025 hours, 1.5 minutes, 90 seconds and 90000 milliseconds.
        Dim nowstop As DateTime
        Dim elapsed As TimeSpan

        If mDebug Then
            nowstop = DateTime.Now
            elapsed = DateTime.Now - pBegin
            Console.WriteLine(pType & ": " & elapsed.TotalHours.ToString() & ":" & elapsed.TotalMinutes.ToString() & ":" & elapsed.TotalSeconds.ToString() & ":" & elapsed.TotalMilliseconds.ToString())
        End If

    End Sub

    ' Rounds half away from zero
    Private Function RoundAway(ByVal a As Decimal) As Decimal
        ' The result goes through CInt, so values outside the Integer range throw
        ' OverflowException. Examples: 4.6 gives 5, 2.5 gives 3, -2.5 gives -3 and 0 gives 0.
        If a > 0 Then
            Return CInt(Fix(a + 0.5D))
        Else
            Return CInt(Fix(a - 0.5D))
        End If
    End Function

    ''' <summary>
    ''' Read only by ToVector, so a new value applies from the next ToVector call; the same holds
    ''' for FontColor.
    ''' </summary>
    Public WriteOnly Property ColorContrast() As Integer
        Set(ByVal Value As Integer)
            mColorContrast = Value
        End Set
    End Property

    Public WriteOnly Property FontColor() As Color
        Set(ByVal Value As Color)
            mFontColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Read from the current mVector, which must exist.
    ''' </summary>
    Public ReadOnly Property BlackAndWhite() As Boolean
        Get
            Return mVector.BlackAndWhite
        End Get
    End Property

    ''' <summary>
    ''' Returns the view assigned most recently. After a bar scan that is BuildBarList's view of
    ''' table 1, and reading SegementDataView1 or SegementDataView2 replaces it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property SegementDataView() As DataView
        Get
            Return mDataView
        End Get
    End Property

    ''' <summary>
    ''' Creates a new sorted view of table 0 and, as a side effect, makes it the shared mDataView.
    ''' </summary>
    Public ReadOnly Property SegementDataView1() As DataView
        Get
            mDataView = New DataView(mDataSet.Tables(0))
            mDataView.Sort = c.aaq
            Return mDataView
        End Get
    End Property

    ''' <summary>
    ''' Same as SegementDataView1, but for table 1, the bars wider than tall.
    ''' </summary>
    Public ReadOnly Property SegementDataView2() As DataView
        Get
            mDataView = New DataView(mDataSet.Tables(1))
            mDataView.Sort = c.aas
            Return mDataView
        End Get
    End Property

    ''' <summary>
    ''' The same value is also reachable through the public field mErrorCorrection.
    ''' </summary>
    Public Property ErrorCorrection() As Boolean
        Get
            Return mErrorCorrection
        End Get
        Set(ByVal Value As Boolean)
            mErrorCorrection = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to PG.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property SectionHorizontalSpace() As Double
        Get
            Return PG.SectionHorizontalSpace
        End Get
        Set(ByVal Value As Double)
            PG.SectionHorizontalSpace = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property SectionVerticalSpace() As Double
        Get
            Return PG.SectionVerticalSpace
        End Get
        Set(ByVal Value As Double)
            PG.SectionVerticalSpace = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by both dynamic scans only when they reach a black pixel. No scan resets it, so it
    ''' stays in force until it is set to False.
    ''' </summary>
    Public Property Abort() As Boolean
        Get
            Return mAbort
        End Get
        Set(ByVal Value As Boolean)
            mAbort = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero marks a sample at least as tall as wide and Ninety one wider than tall, as CheckBar
    ''' sets them; the numeric values double as the bar table index.
    ''' </summary>
    Public Enum Orientation
        Zero = 0
        Ninety = 1
    End Enum

    ''' <summary>
    ''' Replaces the bitmap reference only. mVector keeps the old image until ToVector runs, and the
    ''' old bitmap is not disposed here.
    ''' </summary>
    Public Property SegmentBitmap() As Bitmap
        Get
            Return mBitmap
        End Get
        Set(ByVal Value As Bitmap)
            If Not mBitmap Is Nothing Then
                mBitmap = Nothing
            End If
            mBitmap = Value
        End Set
    End Property

    ''' <summary>
    ''' The page and section views draw on ToBitmap's picture, rebuilt from the stored element
    ''' matrices. The row, word and column views below draw on a copy of the source bitmap instead.
    ''' </summary>
    Public ReadOnly Property DebugSegmentPageBitmap() As Bitmap
        Get
            Dim bmp As Bitmap
            bmp = ToBitmap()
            Return PG.PageBitmap(bmp)
        End Get
    End Property

    Public ReadOnly Property DebugSegmentSectionBitmap() As Bitmap
        Get
            Dim bmp As Bitmap
            bmp = ToBitmap()
            Return PG.SectionBitmap(bmp)
        End Get
    End Property

    Public ReadOnly Property DebugSegmentRowBitmap() As Bitmap
        Get
            Dim bmp As Bitmap
            bmp = New Bitmap(mBitmap)
            Return PG.RowBitmap(bmp)
        End Get
    End Property

    Public ReadOnly Property DebugSegmentWordBitmap() As Bitmap
        Get
            Dim bmp As Bitmap
            bmp = New Bitmap(mBitmap)
            Return PG.WordBitmap(bmp)
        End Get
    End Property

    Public ReadOnly Property DebugSegmentColumnBitmap() As Bitmap
        Get
            Dim bmp As Bitmap
            bmp = New Bitmap(mBitmap)
            Return PG.ColumnBitmap(bmp)
        End Get
    End Property

    ''' <summary>
    ''' Also forwarded to PG. The character scan reads it when it creates its Character at the start
    ''' of each run.
    ''' </summary>
    Public Property ThinCharacters() As Boolean
        Get
            Return mThinCharacters
        End Get
        Set(ByVal Value As Boolean)
            mThinCharacters = Value
            PG.ThinCharacters = mThinCharacters
        End Set
    End Property

    ''' <summary>
    ''' Read by ToVector and by the Character objects the scans create, so it should be set before
    ''' ToVector and before the scan.
    ''' </summary>
    Public Property Brightness() As Double
        Get
            Return mBrightness
        End Get
        Set(ByVal Value As Double)
            mBrightness = Value
        End Set
    End Property

    ''' <summary>
    ''' Caps both accepted characters and accepted bars per scan, and is also forwarded to PG.
    ''' </summary>
    Public Property MaximumCharacters() As Integer
        Get
            Return mMaximumCharacters
        End Get
        Set(ByVal Value As Integer)
            mMaximumCharacters = Value
            PG.MaximumCharacters = Value
        End Set
    End Property

    ''' <summary>
    ''' Upper end of the inclusive pixel-count range for characters; also forwarded to PG.
    ''' </summary>
    Public Property MaximumSize() As Integer
        Get
            Return mMaximumSize
        End Get
        Set(ByVal Value As Integer)
            mMaximumSize = Value
            PG.MaximumSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Lower end of the inclusive pixel-count range for characters; also forwarded to PG.
    ''' </summary>
    Public Property MinimumSize() As Integer
        Get
            Return mMinimumSize
        End Get
        Set(ByVal Value As Integer)
            mMinimumSize = Value
            PG.MinimumSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Exclusive limit: a character sample must be narrower than this to be stored. Also forwarded
    ''' to PG.
    ''' </summary>
    Public Property MaximumWidth() As Integer
        Get
            Return mMaximumWidth
        End Get
        Set(ByVal Value As Integer)
            mMaximumWidth = Value
            PG.MaximumWidth = Value
        End Set
    End Property

    Public Property MinimumWidth() As Integer
        Get
            Return mMinimumWidth
        End Get
        Set(ByVal Value As Integer)
            mMinimumWidth = Value
            PG.MinimumWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Exclusive limit: a character sample must be shorter than this to be stored. Also forwarded
    ''' to PG.
    ''' </summary>
    Public Property MaximumHeight() As Integer
        Get
            Return mMaximumHeight
        End Get
        Set(ByVal Value As Integer)
            mMaximumHeight = Value
            PG.MaximumHeight = Value
        End Set
    End Property

    Public Property MinimumHeight() As Integer
        Get
            Return mMinimumHeight
        End Get
        Set(ByVal Value As Integer)
            mMinimumHeight = Value
            PG.MinimumHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Longest vertical run FilterX erases; 0 or less switches the filter off.
    ''' </summary>
    Public Property RemoveHorizontal() As Integer
        Get
            Return mRemoveHorizontal
        End Get
        Set(ByVal Value As Integer)
            mRemoveHorizontal = Value
        End Set
    End Property

    ''' <summary>
    ''' Longest horizontal run FilterY erases; 0 or less switches the filter off.
    ''' </summary>
    Public Property RemoveVertical() As Integer
        Get
            Return mRemoveVertical
        End Get
        Set(ByVal Value As Integer)
            mRemoveVertical = Value
        End Set
    End Property

    Public Property MinimumSpace() As Integer
        Get
            Return mMinimumSpace
        End Get
        Set(ByVal Value As Integer)
            mMinimumSpace = Value
        End Set
    End Property

    Public Property EnforceSpaceRules() As Boolean
        Get
            Return mEnforceSpaceRules
        End Get
        Set(ByVal Value As Boolean)
            mEnforceSpaceRules = Value
        End Set
    End Property

    ''' <summary>
    ''' The four bar limits act twice. Their products bound a bar component's pixel count, and
    ''' IsBarShape and IsBar compare the sample's sides with them inclusively.
    ''' </summary>
    <System.ComponentModel.Category("Filters"), System.ComponentModel.Browsable(True), System.ComponentModel.Description("Maximum width of a bar in a barcode")> Public Property MaximumBarWidth() As Integer
        Get
            Return mMaximumBarWidth
        End Get
        Set(ByVal Value As Integer)
            mMaximumBarWidth = Value
        End Set
    End Property

    <System.ComponentModel.Category("Filters"), System.ComponentModel.Browsable(True), System.ComponentModel.Description("Maximum height of a bar in a barcode")> Public Property MaximumBarHeight() As Integer
        Get
            Return mMaximumBarHeight
        End Get
        Set(ByVal Value As Integer)
            mMaximumBarHeight = Value
        End Set
    End Property

    <System.ComponentModel.Category("Filters"), System.ComponentModel.Browsable(True), System.ComponentModel.Description("Minimum width of a bar in a barcode")> Public Property MinimumBarWidth() As Integer
        Get
            Return mMinimumBarWidth
        End Get
        Set(ByVal Value As Integer)
            mMinimumBarWidth = Value
        End Set
    End Property

    <System.ComponentModel.Category("Filters"), System.ComponentModel.Browsable(True), System.ComponentModel.Description("Minimum height of a bar in a barcode")> Public Property MinimumBarHeight() As Integer
        Get
            Return mMinimumBarHeight
        End Get
        Set(ByVal Value As Integer)
            mMinimumBarHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared by both scan kinds, each of which clears and refills it.
    ''' </summary>
    Public ReadOnly Property HashList() As Hashtable
        Get
            Return mHashList
        End Get
    End Property

    ''' <summary>
    ''' GetAllCharacters_HorizontalScan and GetOneCharacter_Dynamic_ScanHorizontal append to it, and
    ''' the dynamic character scan clears it. The setter swaps the list those methods use.
    ''' </summary>
    Public Property CharacterList() As ArrayList
        Get
            Return mCharacterList
        End Get
        Set(ByVal Value As ArrayList)
            mCharacterList = Value
        End Set
    End Property

    Public ReadOnly Property RowList() As ArrayList
        Get
            Return mRowList
        End Get
    End Property

    Public ReadOnly Property PageRowNumbers() As ArrayList
        Get
            Return mPageRowNumbers
        End Get
    End Property

    ''' <summary>
    ''' Each bar scan assigns a new list here, and BuildBarList fills it.
    ''' </summary>
    Public Property BarList() As ArrayList
        Get
            Return mBarList
        End Get
        Set(ByVal Value As ArrayList)
            mBarList = Value
        End Set
    End Property

    ''' <summary>
    ''' Switches console timing output on or off, both here and in PG.
    ''' </summary>
    Public WriteOnly Property SetDebug() As Boolean
        Set(ByVal Value As Boolean)
            mDebug = Value
            PG.SetDebug = Value
        End Set
    End Property

End Class
