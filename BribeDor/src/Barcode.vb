' Decodes one-dimensional barcodes from rows of alternating black and white runs (RowStatisticBar
' items) in the Segment SG. It covers Code 39, Code 93, Code 128, Codabar, EAN-13/UPC-A and
' standard and interleaved 2 of 5. CalculateBarcodeMasks and MergeBarcodes first prepare
' SG.BarList. ProcessOneBarcode then takes one row through a bar-count test, PreProcess trimming
' of edge items and Process_Model, which tries each candidate width profile from CreateWidthList
' until a decoder succeeds. Each decoder groups items into characters, turns widths into a module
' string, looks it up and checks start/stop and checksum rules set through the public properties,
' while Update_Best and Restore_Best keep the best partial result on the row.
Option Explicit On 

Imports System.Text
Imports System.Collections

''' <summary>
''' Holds the option flags set through the public properties, the Code 128 lookup table and the text
''' built by SetText. Per-row results are written onto the RowStatisticBar objects themselves, not
''' kept in the class. Most methods read the Segment SG, which the constructor sets and callers may
''' replace.
''' </summary>
Public NotInheritable Class Barcode

#Region " Private Classes "

    ''' <summary>
    ''' Pairs a digit value with three pattern strings labelled A, B and C; the constructor fills
    ''' all four fields.
    ''' </summary>
    Private Class DigitItem
        Public Digit As Integer
        Public PatternA As String = ""
        Public PatternB As String = ""
        Public PatternC As String = ""

        Public Sub New(ByVal pDigit As Integer, ByVal pA As String, ByVal pB As String, ByVal pC As String)
            Digit = pDigit
            PatternA = pA
            PatternB = pB
            PatternC = pC
        End Sub

    End Class

#Region " Code39, Code128 "
    ''' <summary>
    ''' Analyze_Code128_Model writes Code (a set change), FunctionKey and Shift into the Integer
    ''' field ActionType.
    ''' </summary>
    Private Enum Code128Actions
        Code = 0
        FunctionKey = 1
        None = 2
        Shift = 3
        Start = 4
        [Stop] = 5
    End Enum

    Private Enum ParityTypes
        OddParity = 0
        EvenParity = 1
        AllCharacters = 2
    End Enum

    ''' <summary>
    ''' One row of the Code 128 table. CodeValue is the symbol value 0 to 106, and Encoding is the
    ''' module string matched against a character's BinaryValues. CharA and CharB are the characters
    ''' the symbol stands for in sets A and B, and CharC is the number used for set C output and as
    ''' the checksum value. The constructor does not set Position and Used.
    ''' </summary>
    Private Class Code128Item
        Public CodeValue As Integer
        Public Encoding As String = ""
        Public CharA As Char = " "c
        Public CharB As Char = " "c
        ''' <summary>
        ''' CharC is an Int32, not a Char, because Process_Code128_CheckSum multiplies it and
        ''' Process_Code128_Extract prints it as two digits; in Initialize_Code128 every entry sets
        ''' it equal to CodeValue.
        ''' </summary>
        Public CharC As Int32 = 32
        Public Position As Integer
        Public Used As Boolean

        Public Sub New(ByVal pCodeValue As Integer, ByVal pEncoding As String, ByVal pA As Char, ByVal pB As Char, ByVal pC As Int32)
            CodeValue = pCodeValue
            Encoding = pEncoding
            CharA = pA
            CharB = pB
            CharC = pC
        End Sub

    End Class

#End Region

#End Region

#Region " Public Member Variables "

    ''' <summary>
    ''' The width passes read the pixel matrices in SG.HashList, looking up each black item's matrix
    ''' by its UniqueID. The merge, mask and text methods work on the rows in SG.BarList.
    ''' </summary>
    Public SG As Segment
    Public DB As DBG

#End Region

#Region " Private Member Variables "

    ''' <summary>
    ''' These are the start codes for sets A, B and C and the stop code. Analyze_Code128_Model and
    ''' Process_Code128_Extract compare CharacterSet and code values against them, so these
    ''' constants must keep the values of the start and stop entries in mCode128Items.
    ''' </summary>
    Private Const CodeSetA As Integer = 103
    Private Const CodeSetB As Integer = 104
    Private Const CodeSetC As Integer = 105
    Private Const CodeStop As Integer = 106

    Private Const ExtendedPrefixes As String = "/+%$"
    Private Const EncryptionSalt As String = "<salt-placeholder>"

    ''' <summary>
    ''' Renders mText into a bitmap for GetDemoBitmap; the constructor creates it.
    ''' </summary>
    Private mDemoImage As BMP
    Private mScaleImage As AutoScaleImage
    Private mInitialized As Boolean
    ''' <summary>
    ''' Read only at the start of ProcessOneBarcode, so setting Abort stops work before the next row
    ''' is taken, not in the middle of one.
    ''' </summary>
    Private mAbort As Boolean
    Private mDemo As Boolean = True
    Private mBarcodeType As BarcodeTypes = BarcodeTypes.Code39
    ''' <summary>
    ''' The joined values built by SetText; Text returns it encrypted and GetDemoBitmap draws it as
    ''' it is. Process_Code39 clears it at the start of each decode.
    ''' </summary>
    Private mText As String = ""
    ''' <summary>
    ''' After SetText this has one slot per BarList row. A row that did not decode with No_Error
    ''' leaves its slot unassigned.
    ''' </summary>
    Private mTextLines() As String
    ''' <summary>
    ''' Filled once by Initialize_Code128 in value order 0 to 106, so an entry's list index equals
    ''' its CodeValue. Process_Code128_CheckSum and Process_Code128_Extract rely on this when they
    ''' index the list directly by a character's CodeIndex.
    ''' </summary>
    Private mCode128Items As New ArrayList
    Private mItemList As New ArrayList
    Private mDisplayErrors As Boolean
    ''' <summary>
    ''' Used in place of characters that could not be read. Several decoders also compare decoded
    ''' values against it, and the 2 of 5 checksum gives up when a digit equals it.
    ''' </summary>
    Private mErrorCharacter As Char = "?"c
    Private mLoaded As Boolean
    ''' <summary>
    ''' Set at the end of Initialize_Code128 so the table is built once per instance, however often
    ''' the method is called.
    ''' </summary>
    Private mCode128Loaded As Boolean
    Private mStatus As Integer = 1
    Private mErrorCorrection As ErrorCorrectionTypes
    ''' <summary>
    ''' Read by every checksum routine. False skips the checksum work. True turns a mismatch into
    ''' Invalid_CheckSum_Value. Ignore accepts a mismatch, in most decoders by treating the checksum
    ''' character as data again.
    ''' </summary>
    Private mChecksum As TriState = TriState.Ignore
    Private mDisplayChecksum As Boolean
    ''' <summary>
    ''' When set, Codabar, Code 93 and Code 39 fail a row whose first or last character is not a
    ''' start or stop character.
    ''' </summary>
    Private mStartStopRequired As Boolean
    ''' <summary>
    ''' When set, Codabar, Code 93 and Code 39 include start and stop characters in the decoded
    ''' value.
    ''' </summary>
    Private mStartStopDisplay As Boolean
    ''' <summary>
    ''' Code 39 types a character whose value equals this as start or stop. The property setter
    ''' keeps it to one character and stores a space for an empty value, which turns that test off.
    ''' </summary>
    Private mStartStopCharacter As String = "*"
    Private mKey As String = c.alf
    ''' <summary>
    ''' Supplies IntegerDivideRound for the width averages in Process_Width_Statistics and for the
    ''' bar mean in Get_Black_White_Pattern.
    ''' </summary>
    Private mGlobalizer As Globalizer = New Globalizer
    Private mRandom As RandomGenerator = New RandomGenerator

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Throws OCR_RegistrationException unless pZ equals the current day of the month times the
    ''' month number; for example, day 14 of month 3 requires 42. That exception is caught and
    ''' replaced by one with a different message. After the check it stores the image helper and
    ''' segment, builds the demo image and loads the Code 128 table, which every Code 128 decode on
    ''' this instance reads.
    ''' </summary>
    Public Sub New(ByRef pAS As AutoScaleImage, ByRef pSG As Segment, ByVal pZ As Integer)
        Try
            mScaleImage = pAS
            If pZ <> System.DateTime.Now.Day * System.DateTime.Now.Month Then Throw New Errors.OCR_RegistrationException(c.alh)
            mScaleImage = pAS
            SG = pSG
            mDemoImage = New BMP(System.DateTime.Now.Day * System.DateTime.Now.Month)
            mDemo = False
            Initialize_Code128()
        Catch ex As Errors.OCR_RegistrationException
            Throw New Errors.OCR_RegistrationException(c.alj)
        End Try
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns Text, the encrypted form of mText, not the plain decoded text.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return Text
    End Function

#Region " Process Width List "

    ''' <summary>
    ''' Accepts a bar count that is a multiple of 4 and at least 12: 12, 16 and 20 pass, while 14
    ''' and 8 fail.
    ''' </summary>
    Private Function Is_Codabar(ByVal a As RowStatisticBar) As Boolean
        If a.BarCount Mod 4 = 0 Then
            If a.BarCount >= 12 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Accepts bar counts of the form 3k + 1 that are at least 16: 16, 19 and 22 pass, while 13 and
    ''' 17 fail.
    ''' </summary>
    Private Function Is_Code93(ByVal a As RowStatisticBar) As Boolean
        If (a.BarCount - 1) Mod 3 = 0 Then
            If a.BarCount >= 16 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only a bar count of exactly 30 passes; ValidateBarcodeType and ProcessOneBarcode use this
    ''' test for both EAN-13 and UPC-A.
    ''' </summary>
    Private Function Is_EAN13(ByVal a As RowStatisticBar) As Boolean
        If a.BarCount = 30 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Accepts bar counts of the form 5k + 6 from 11 upward: 11, 16 and 21 pass, while 12 fails and
    ''' 6 fails on the minimum.
    ''' </summary>
    Private Function Is_Standard2of5(ByVal a As RowStatisticBar) As Boolean
        If (a.BarCount - 6) Mod 5 = 0 Then
            If a.BarCount >= 11 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Accepts bar counts of the form 5k + 4 from 9 upward: 9, 14 and 19 pass, while 4 fails on the
    ''' minimum.
    ''' </summary>
    Private Function Is_Interleaved2of5(ByVal a As RowStatisticBar) As Boolean
        If (a.BarCount - 4) Mod 5 = 0 Then
            If a.BarCount >= 9 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Accepts bar counts of the form 3k + 1 from 4 upward: 4, 7 and 10 pass. A count of 1
    ''' satisfies the form but fails the minimum.
    ''' </summary>
    Private Function Is_Code128(ByVal a As RowStatisticBar) As Boolean
        If (a.BarCount - 1) Mod 3 = 0 Then
            If a.BarCount >= 4 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rejects a count only when it is both not a multiple of 5 and below 8. So 5 passes and 7
    ''' fails, every count of 8 or more passes, and a count of 0 also passes.
    ''' </summary>
    Private Function Is_Code39(ByVal a As RowStatisticBar) As Boolean
        If a.BarCount Mod 5 > 0 AndAlso a.BarCount < 8 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds the row's TrueWidth profile, the widths CalculateBarcodeMasks copied from the items, as
    ''' a candidate unless an identical profile is already listed. CreateWidthList calls it first,
    ''' so this is the first candidate Process_Model tries. It returns False only when an exception
    ''' occurs, whose message is read and dropped.
    ''' </summary>
    Public Function Process_Width_Initial(ByVal RS As RowStatisticBar, ByVal pWidthList As ArrayList) As Boolean
        Dim i As Integer = 0
        Dim Processed As Boolean = True
        Dim iCount As Integer = RS.Items.Count

        Try
            Dim ObjWidthItem As WidthItem = New WidthItem(iCount)

            i = 0
            Do While i < iCount
                With CType(RS.Items(i), RowStatisticBar.Item)
                    ObjWidthItem.BarWidthList(i) = .TrueWidth
                End With
                i += 1
            Loop

            If WidthExists(ObjWidthItem, pWidthList) = False Then
                pWidthList.Add(ObjWidthItem)
            End If

            Return Processed

        Catch err As Exception
            Dim s As String = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Measures the scan lines from pY1 up to pY2 with Get_Width_Statistics, then offers three
    ''' candidates: the rounded average, the minimum and the maximum width of each item. Each is
    ''' added only when no identical profile is listed. The Boolean returned by Get_Width_Statistics
    ''' is not checked, so the averages use whatever sums the items hold after it returns.
    ''' </summary>
    Public Function Process_Width_Statistics(ByVal RS As RowStatisticBar, ByVal pWidthList As ArrayList, ByVal pY1 As Integer, ByVal pY2 As Integer) As Boolean
        Dim k As Integer = 0
        Dim AlreadyListed As Boolean = False
        Dim iCount As Integer = RS.Items.Count

        Dim i As RowStatisticBar.Item
        Dim ObjWidthItem As WidthItem = New WidthItem(RS.Items.Count)
        Dim ObjWidthItemMin As WidthItem = New WidthItem(RS.Items.Count)
        Dim ObjWidthItemMax As WidthItem = New WidthItem(RS.Items.Count)
        Try
            Get_Width_Statistics(RS, pWidthList, pY1, pY2)

            k = 0
            Do While k < iCount
                i = CType(RS.Items(k), RowStatisticBar.Item)
                ' An item's average over the scan lines where it was measured; a WidthSum of 25
                ' over a WidthCount of 5 gives 5.
                Dim Average As Integer = mGlobalizer.IntegerDivideRound(i.WidthSum, i.WidthCount)
                ObjWidthItem.BarWidthList(k) = Average
                ObjWidthItemMin.BarWidthList(k) = i.MinimumWidth
                ObjWidthItemMax.BarWidthList(k) = i.MaximumWidth
                k += 1
            Loop

            AlreadyListed = WidthExists(ObjWidthItem, pWidthList)
            If AlreadyListed = False Then
                pWidthList.Add(ObjWidthItem)
            End If
            AlreadyListed = WidthExists(ObjWidthItemMin, pWidthList)
            If AlreadyListed = False Then
                pWidthList.Add(ObjWidthItemMin)
            End If
            AlreadyListed = WidthExists(ObjWidthItemMax, pWidthList)
            If AlreadyListed = False Then
                pWidthList.Add(ObjWidthItemMax)
            End If
            Return True
        Catch err As Exception
            Dim s As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Re-measures every item scan line by scan line from pY1 up to pY2 using the pixel matrices in
    ''' SG.HashList. It leaves WidthSum, WidthCount, MinimumWidth and MaximumWidth on each item for
    ''' Process_Width_Statistics. Black runs are measured from their own pixels, and white runs from
    ''' the gap between their black neighbours' measured edges. A row with fewer than 3 items
    ''' returns False before any item is touched.
    ''' </summary>
    Public Function Get_Width_Statistics(ByVal RS As RowStatisticBar, ByVal pWidthList As ArrayList, ByVal pY1 As Integer, ByVal pY2 As Integer) As Boolean
        Dim k As Integer = 0
        Dim m As Integer = 0
        Dim p As Integer = 0
        Dim n As Integer = 0
        Dim y As Integer = 0
        Dim z As Integer = 0
        Dim w As Integer = 0
        Dim Processed As Boolean = True
        Dim iCount As Integer = RS.Items.Count
        Dim pHash As HashValue = New HashValue
        Try
            If iCount < 3 Then Return False

            ' The statistics are zeroed first so that each call reflects only its own band;
            ' Process_Width_Statistics is called three times on the same row with different bands.
            m = 0
            Do While m < iCount
                Dim i As RowStatisticBar.Item = CType(RS.Items(m), RowStatisticBar.Item)
                i.WidthSum = 0
                i.WidthCount = 0
                i.MinimumWidth = 0
                i.MaximumWidth = 0
                m += 1
            Loop

            y = pY1
            Do While y < pY2
                Dim ObjWidthItem As WidthItem = New WidthItem(iCount)
                k = 0
                Do While k < iCount
                    Dim i As RowStatisticBar.Item = CType(RS.Items(k), RowStatisticBar.Item)
                    ' n turns the absolute scan line into a row index relative to the item's Y1. p
                    ' runs over columns 0 to Width - 1, so the item's matrix is addressed relative
                    ' to its own X1 and Y1.
                    If i.Black Then
                        pHash = CType(SG.HashList(i.UniqueID), HashValue)
                        n = y - i.Y1
                        i.Width = (i.X2 - i.X1) + 1
                        p = 0
                        ' The forward scan finds the first set pixel a and the backward scan the
                        ' last set pixel b. For an item with X1 10 and X2 17 whose line has set
                        ' pixels in columns 1 to 6, X1_Mask becomes 11, X2_Mask 16 and the width
                        ' 6. A line with no set pixel leaves a at Width and b at -1, so the width
                        ' comes out as minus the item's full width.
                        Do While p < i.Width
                            If pHash.OriginalMatrix.GetIndexPixel(p, n) Then
                                Exit Do
                            End If
                            p += 1
                        Loop
                        Dim a As Integer = p

                        p = i.Width - 1
                        Do While p >= 0
                            If pHash.OriginalMatrix.GetIndexPixel(p, n) Then
                                Exit Do
                            End If
                            p -= 1
                        Loop
                        Dim b As Integer = p

                        ' The measured edges are stored on the item because the space pass below
                        ' reads its neighbours' X1_Mask and X2_Mask.
                        i.X1_Mask = i.X1 + a
                        i.X2_Mask = i.X1 + b
                        i.Width = (b - a) + 1

                        i.WidthSum += i.Width
                        i.WidthCount += 1

                        ' 0 marks the minimum and maximum as not yet set, so a measured width of 0
                        ' is replaced as soon as a later line gives a positive width.
                        If i.MinimumWidth = 0 OrElse i.MinimumWidth > i.Width Then
                            i.MinimumWidth = i.Width
                        End If

                        If i.MaximumWidth = 0 OrElse i.MaximumWidth < i.Width Then
                            i.MaximumWidth = i.Width
                        End If

                    End If
                    k += 1
                Loop

                ' Spaces are measured only after every black item on this line, because each needs
                ' both neighbours' fresh edges. A space between a bar ending at X2_Mask 16 and one
                ' starting at X1_Mask 20 gets width 3. A space at either end of the row, or next
                ' to another space, gets width 0 and adds nothing to the statistics.
                m = 0
                Do While m < iCount
                    Dim i As RowStatisticBar.Item = CType(RS.Items(m), RowStatisticBar.Item)
                    If i.Black = False Then
                        i.Width = 0
                        If m >= 1 AndAlso m <= iCount - 2 Then
                            Dim iLeft As RowStatisticBar.Item = CType(RS.Items(m - 1), RowStatisticBar.Item)
                            Dim iRight As RowStatisticBar.Item = CType(RS.Items(m + 1), RowStatisticBar.Item)
                            If iLeft.Black AndAlso iRight.Black Then
                                i.Width = (iRight.X1_Mask - iLeft.X2_Mask) - 1

                                i.WidthSum += i.Width
                                i.WidthCount += 1

                                If i.MinimumWidth = 0 OrElse i.MinimumWidth > i.Width Then
                                    i.MinimumWidth = i.Width
                                End If

                                If i.MaximumWidth = 0 OrElse i.MaximumWidth < i.Width Then
                                    i.MaximumWidth = i.Width
                                End If

                            End If
                        End If
                    End If
                    m += 1
                Loop

                ' Last character (space) reference only
                Dim iSpace As RowStatisticBar.Item = CType(RS.Items(iCount - 1), RowStatisticBar.Item)
                ' The trailing space has no right neighbour to measure against. On every scan line
                ' its statistics are overwritten with its TrueWidth and a count of 1, so its
                ' average, minimum and maximum all equal that width.
                If iSpace.Black = False Then
                    iSpace.WidthSum = iSpace.TrueWidth
                    iSpace.WidthCount = 1
                    iSpace.MinimumWidth = iSpace.TrueWidth
                    iSpace.MaximumWidth = iSpace.TrueWidth

                End If

                y += 1
            Loop
            Return Processed
        Catch err As Exception
            Dim s As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Measures each scan line from Y1_Mask up to, but not including, Y2_Mask the same way as
    ''' Get_Width_Statistics, but records each line as its own profile instead of accumulating. A
    ''' profile is added only when no identical one is listed. This gives one candidate per distinct
    ''' line, so a row whose lines differ produces many candidates for Process_Model, tried after
    ''' the averaged ones.
    ''' </summary>
    Public Function Process_Width_Iterate(ByVal RS As RowStatisticBar, ByVal pWidthList As ArrayList) As Boolean
        Dim k As Integer = 0
        Dim m As Integer = 0
        Dim p As Integer = 0
        Dim n As Integer = 0
        Dim y As Integer = 0
        Dim z As Integer = 0
        Dim w As Integer = 0
        Dim Processed As Boolean = True
        Dim iCount As Integer = RS.Items.Count
        Dim pHash As HashValue = New HashValue
        Try
            If iCount < 3 Then Return False

            y = RS.Y1_Mask
            Do While y < RS.Y2_Mask
                Dim ObjWidthItem As WidthItem = New WidthItem(iCount)
                k = 0
                Do While k < iCount
                    Dim i As RowStatisticBar.Item = CType(RS.Items(k), RowStatisticBar.Item)
                    If i.Black Then
                        pHash = CType(SG.HashList(i.UniqueID), HashValue)
                        n = y - i.Y1
                        i.Width = (i.X2 - i.X1) + 1
                        p = 0
                        Do While p < i.Width
                            If pHash.OriginalMatrix.GetIndexPixel(p, n) Then
                                Exit Do
                            End If
                            p += 1
                        Loop
                        Dim a As Integer = p

                        p = i.Width - 1
                        Do While p >= 0
                            If pHash.OriginalMatrix.GetIndexPixel(p, n) Then
                                Exit Do
                            End If
                            p -= 1
                        Loop
                        Dim b As Integer = p

                        i.X1_Mask = i.X1 + a
                        i.X2_Mask = i.X1 + b
                        i.Width = (b - a) + 1

                        ' Unlike the statistics pass, the measured width goes straight into this
                        ' line's profile at the item's index.
                        ObjWidthItem.BarWidthList(k) = i.Width
                    End If
                    k += 1
                Loop

                m = 0
                Do While m < iCount
                    Dim i As RowStatisticBar.Item = CType(RS.Items(m), RowStatisticBar.Item)
                    If i.Black = False Then
                        i.Width = 0
                        If m >= 1 AndAlso m <= iCount - 2 Then
                            Dim iLeft As RowStatisticBar.Item = CType(RS.Items(m - 1), RowStatisticBar.Item)
                            Dim iRight As RowStatisticBar.Item = CType(RS.Items(m + 1), RowStatisticBar.Item)
                            If iLeft.Black AndAlso iRight.Black Then
                                i.Width = (iRight.X1_Mask - iLeft.X2_Mask) - 1
                                ObjWidthItem.BarWidthList(m) = i.Width
                            End If
                        End If
                    End If
                    m += 1
                Loop

                ' Last character (space) reference only
                Dim iSpace As RowStatisticBar.Item = CType(RS.Items(iCount - 1), RowStatisticBar.Item)
                ' As in the statistics pass, the trailing space is pinned to its TrueWidth in
                ' every line's profile.
                If iSpace.Black = False Then
                    iSpace.Width = iSpace.TrueWidth
                    ObjWidthItem.BarWidthList(iCount - 1) = iSpace.Width
                End If

                Dim AlreadyListed As Boolean = WidthExists(ObjWidthItem, pWidthList)
                If AlreadyListed = False Then
                    pWidthList.Add(ObjWidthItem)
                End If

                y += 1
            Loop
            Return Processed
        Catch err As Exception
            Dim s As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Recomputes interior space widths from the neighbouring bars' mask edges and writes them to
    ''' both the items and WT at the same index. Edge spaces get an item width of 0 and leave WT
    ''' unchanged. Exceptions are swallowed and the result is True in every case.
    ''' </summary>
    Private Function Set_Space_Widths(ByVal RS As RowStatisticBar, ByVal WT As WidthItem) As Boolean
        Dim i As RowStatisticBar.Item
        Dim k As Integer = 0
        Dim iCount As Integer = RS.Items.Count
        Dim pHash As HashValue = New HashValue
        Try

            k = 0
            Do While k < iCount
                i = CType(RS.Items(k), RowStatisticBar.Item)
                If i.Black = False Then
                    i.Width = 0
                    If k >= 1 AndAlso k <= iCount - 2 Then
                        Dim iLeft As RowStatisticBar.Item = CType(RS.Items(k - 1), RowStatisticBar.Item)
                        Dim iRight As RowStatisticBar.Item = CType(RS.Items(k + 1), RowStatisticBar.Item)
                        If iLeft.Black AndAlso iRight.Black Then
                            i.Width = (iRight.X1_Mask - iLeft.X2_Mask) - 1
                            WT.BarWidthList(k) = i.Width
                        End If
                    End If
                End If
                k += 1
            Loop

        Catch
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads candidate pIndex into the row by copying each stored width into the matching item's
    ''' Width, which the decoders read. It returns False without changes when the list is Nothing,
    ''' the index is past the end or the profile length differs from the item count. A negative
    ''' index raises inside the Try and also gives False.
    ''' </summary>
    Public Function GetOneWidth(ByVal RS As RowStatisticBar, ByVal pWidthlist As ArrayList, ByVal pIndex As Integer) As Boolean
        Dim k As Integer = 0
        Dim iMax As Integer = 0
        Dim iCount As Integer = 0
        Dim a As Integer = 0
        Dim ObjRowStatisticBarItem As RowStatisticBar.Item
        Dim ObjWidthItem As WidthItem
        Try
            If pWidthlist Is Nothing Then Return False
            If pWidthlist.Count <= pIndex Then Return False

            ObjWidthItem = CType(pWidthlist(pIndex), WidthItem)

            iMax = (ObjWidthItem.BarWidthList.Length)
            iCount = (RS.Items.Count)

            If (iMax <> iCount) Then Return False

            k = 0
            Do While k < iMax
                a = ObjWidthItem.BarWidthList(k)

                ObjRowStatisticBarItem = CType(RS.Items(k), RowStatisticBar.Item)
                ObjRowStatisticBarItem.Width = a

                k += 1
            Loop
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks for a listed profile equal, element by element, to pWidthItem, comparing over the
    ''' listed profile's length. The first full match returns True and an empty list returns False.
    ''' Any exception, such as pWidthItem being shorter than a listed profile, also returns True, so
    ''' the callers then do not add the item.
    ''' </summary>
    Public Function WidthExists(ByVal pWidthItem As WidthItem, ByVal pWidthList As ArrayList) As Boolean
        Dim iValue1 As Integer = 0
        Dim iValue2 As Integer = 0
        Dim Exists As Boolean = False
        Dim k As Integer = 0
        Dim i As WidthItem
        Try
            If pWidthList.Count = 0 Then Return False

            Dim m As Integer = 0
            Do While m < pWidthList.Count
                i = CType(pWidthList(m), WidthItem)
                Exists = True
                k = 0
                Do While k < i.BarWidthList.Length
                    iValue1 = pWidthItem.BarWidthList(k)
                    iValue2 = i.BarWidthList(k)
                    If iValue1 <> iValue2 Then
                        Exists = False
                        Exit Do
                    End If
                    k += 1
                Loop
                If Exists Then
                    Return True
                End If
                m += 1
            Loop

            Return False
        Catch err As Exception
            Dim s As String = err.Message
            Return True
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Replaces the caller's list with a new one and fills it with candidates in this order: the
    ''' TrueWidth profile, then, for Orientation Zero rows only, the statistics of the whole mask
    ''' band, its upper half and its lower half, and finally one profile per distinct scan line.
    ''' Rows of any other orientation get only the TrueWidth candidate. It returns False if a step
    ''' failed or nothing was listed. bStats holds the result of only the last of the three
    ''' statistics calls.
    ''' </summary>
    Public Function CreateWidthList(ByVal RS As RowStatisticBar, ByRef pWidthList As ArrayList) As Boolean
        pWidthList = New ArrayList
        Dim bInitial As Boolean = True
        Dim bStats As Boolean = True
        Dim bIterate As Boolean = True
        Dim a As Integer = 0
        Try
            ' Get first item list
            bInitial = Process_Width_Initial(RS, pWidthList)
            If RS.Orientation = Segment.Orientation.Zero Then
                If bInitial Then
                    ' Get statistic items
                    a = (RS.Y2_Mask - RS.Y1_Mask)
                    a \= 2
                    a = RS.Y1_Mask + a
                    bStats = Process_Width_Statistics(RS, pWidthList, RS.Y1_Mask, RS.Y2_Mask)
                    bStats = Process_Width_Statistics(RS, pWidthList, RS.Y1_Mask, a)
                    mGlobalizer.IntegerDivideRound(RS.Y2_Mask, 2)
                    bStats = Process_Width_Statistics(RS, pWidthList, a, RS.Y2_Mask)
                    ' Get iterated items
                    If bStats Then
                        bIterate = Process_Width_Iterate(RS, pWidthList)
                    End If
                End If
            End If
            If bInitial = False OrElse bStats = False OrElse bIterate = False Then
                Return False
            End If
            If pWidthList Is Nothing Then Return False
            If pWidthList.Count = 0 Then Return False
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the bar-count test that belongs to pBarcodeType and returns its result; a type with no
    ''' test, such as Any, returns False. UPC_A is already caught by the EAN_13 branch, which
    ''' applies the same 30-bar test.
    ''' </summary>
    Public Function ValidateBarcodeType(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim Pass As Boolean = False
        Try
            If pBarcodeType = BarcodeTypes.Codabar Then
                If Is_Codabar(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.Code128 OrElse pBarcodeType = BarcodeTypes.Code128A OrElse pBarcodeType = BarcodeTypes.Code128B OrElse pBarcodeType = BarcodeTypes.Code128C Then
                If Is_Code128(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.Code39 OrElse pBarcodeType = BarcodeTypes.Code39Extended Then
                If Is_Code39(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.Code93 OrElse pBarcodeType = BarcodeTypes.Code93Extended Then
                If Is_Code93(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.EAN_13 OrElse pBarcodeType = BarcodeTypes.UPC_A Then
                If Is_EAN13(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.Interleaved2of5 Then
                If Is_Interleaved2of5(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.Standard2of5 Then
                If Is_Standard2of5(RS) Then
                    Pass = True
                End If
            ElseIf pBarcodeType = BarcodeTypes.UPC_A Then
                If Is_EAN13(RS) Then
                    Pass = True
                End If
            End If
            Return Pass
        Catch err As Exception
            Dim m As String = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes edge items the chosen decoder does not expect and refreshes RS.Count, which several
    ''' decoders loop on. Code 93 and Code 128 lose their first and last items, EAN-13 and UPC-A
    ''' lose their first, and the 2 of 5 types lose an end item only when it is white. Code 39 and
    ''' Codabar keep every item. Because items are removed from RS itself, trying several types
    ''' needs RestoreItems between tries, which ProcessOneBarcode does.
    ''' </summary>
    Public Function PreProcess(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Try
            ' remove start stop chars on code 93
            If pBarcodeType = BarcodeTypes.Code93 OrElse pBarcodeType = BarcodeTypes.Code93Extended Then
                If RS.Items.Count >= 2 Then
                    RS.Items.RemoveAt(RS.Items.Count - 1)
                    RS.Items.RemoveAt(0)
                End If
            End If
            ' remove start char on upc
            If pBarcodeType = BarcodeTypes.EAN_13 OrElse pBarcodeType = BarcodeTypes.UPC_A Then
                If RS.Items.Count >= 1 Then
                    RS.Items.RemoveAt(0)
                End If
            End If
            ' remove start stops on code 128
            If pBarcodeType = BarcodeTypes.Code128 OrElse pBarcodeType = BarcodeTypes.Code128A OrElse pBarcodeType = BarcodeTypes.Code128B OrElse pBarcodeType = BarcodeTypes.Code128C Then
                If RS.Items.Count >= 2 Then
                    RS.Items.RemoveAt(RS.Items.Count - 1)
                    RS.Items.RemoveAt(0)
                End If
            End If
            ' remove spaces on 2of5
            If pBarcodeType = BarcodeTypes.Interleaved2of5 OrElse pBarcodeType = BarcodeTypes.Standard2of5 Then
                If RS.Items.Count >= 2 Then

                    ' Only a white end item is removed. A black item at either end stays, so the 2
                    ' of 5 start and stop checks still see it.
                    Dim EdgeItem As RowStatisticBar.Item = CType(RS.Items(RS.Items.Count - 1), RowStatisticBar.Item)
                    If EdgeItem.Black = False Then
                        RS.Items.RemoveAt(RS.Items.Count - 1)
                    End If
                    EdgeItem = CType(RS.Items(0), RowStatisticBar.Item)
                    If EdgeItem.Black = False Then
                        RS.Items.RemoveAt(0)
                    End If

                End If
            End If
            RS.Count = ((RS.Items.Count))
            Return True

        Catch err As Exception
            Dim s As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resets the decoded characters and result fields before an attempt. The Best fields are left
    ''' alone, so Update_Best can compare attempts across a whole Process_Model run.
    ''' </summary>
    Private Sub Clear_Results(ByVal RS As RowStatisticBar)
        RS.Characters.Clear()
        RS.BarcodeValue = ""
        RS.BarcodeRawValue = ""
        RS.StatusCode = StatusCodeTypes.No_Error
        RS.StatusMessage = ""
        RS.CheckSumValue = ""
        RS.CheckSum = 0
        RS.CheckSum2 = 0
    End Sub

    ''' <summary>
    ''' Marks the row Deleted when its status is Undefined_Barcode, when its trimmed value has at
    ''' most one character, or when that length does not exceed InvalidCount. For example, "AB?"
    ''' with one invalid character survives, but "??" with two does not. It returns True only for a
    ''' row that is not deleted and has No_Error, so a row marked Deleted earlier also returns
    ''' False.
    ''' </summary>
    Public Function PostValidateBarcode(ByVal RS As RowStatisticBar) As Boolean
        If RS.StatusCode = StatusCodeTypes.Undefined_Barcode Then
            RS.Deleted = True
        End If
        If RS.BarcodeValue.Trim.Length <= 1 Then
            RS.Deleted = True
        End If
        If RS.BarcodeValue.Trim.Length <= RS.InvalidCount Then
            RS.Deleted = True
        End If
        If RS.Deleted = True Then
            Return False
        End If
        If RS.StatusCode = StatusCodeTypes.No_Error Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Decodes one row either as the fixed BarcodeType or, for Any, as each symbology whose
    ''' bar-count test passes. It returns False at once when Abort is set, and when an exception
    ''' escapes. A row that fails the structural tests is marked Deleted with Undefined_Barcode, yet
    ''' the method returns True for it, so callers must check the row's status as well as the
    ''' result.
    ''' </summary>
    Public Function ProcessOneBarcode(ByVal pRS As RowStatisticBar) As Boolean
        Dim Pass As Boolean = False
        Dim Valid As Boolean = False
        If mAbort = True Then Return False

        Try

            If Me.BarcodeType = BarcodeTypes.Any Then

                Dim Code128Result As RowStatisticBar = New RowStatisticBar
                Dim Code39Result As RowStatisticBar = New RowStatisticBar
                Dim Standard2of5Result As RowStatisticBar = New RowStatisticBar
                Dim Interleaved2of5Result As RowStatisticBar = New RowStatisticBar
                Dim Code93Result As RowStatisticBar = New RowStatisticBar
                Dim CodabarResult As RowStatisticBar = New RowStatisticBar
                Dim EAN13Result As RowStatisticBar = New RowStatisticBar

                ' These tests look only at BarCount, so several can pass for one row. Each type
                ' gets a scratch RowStatisticBar whose Valid flag records its test result.
                Code39Result.Valid = Is_Code39(pRS)            ' code39
                Code128Result.Valid = Is_Code128(pRS)           ' code128
                Standard2of5Result.Valid = Is_Standard2of5(pRS)      ' standard 2of5
                Interleaved2of5Result.Valid = Is_Interleaved2of5(pRS)   ' interleaved 2of5
                Code93Result.Valid = Is_Code93(pRS)            ' code93
                CodabarResult.Valid = Is_Codabar(pRS)          ' codabar
                EAN13Result.Valid = Is_EAN13(pRS)            ' ean13

                If Code128Result.Valid = False AndAlso Code39Result.Valid = False AndAlso Standard2of5Result.Valid = False AndAlso Interleaved2of5Result.Valid = False AndAlso Code93Result.Valid = False AndAlso CodabarResult.Valid = False AndAlso EAN13Result.Valid = False Then
                    pRS.StatusCode = StatusCodeTypes.Undefined_Barcode
                    pRS.StatusMessage = c.all
                    pRS.Deleted = True
                    Return True
                End If

                ' The item list is saved once, because PreProcess and the width passes change the
                ' items; each type below restores it before its try.
                pRS.BackupItems()

                If Code39Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Code39)
                    If Pass Then
                        ' In Any mode Code 39 is decoded as Code39Extended, and Code 93 below as
                        ' Code93Extended, so both results go through the full ASCII translation.
                        Pass = Process_Model(pRS, BarcodeTypes.Code39Extended)
                        ' Only the result fields are copied out. pRS is overwritten by the next
                        ' type, so after the sequence it holds what the last type that ran wrote,
                        ' and the scratch copies only feed FinalizeSection.
                        CopyResult(Code39Result, pRS)
                    End If
                End If
                If Code128Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Code128)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.Code128)
                        CopyResult(Code128Result, pRS)
                    End If
                End If
                If Standard2of5Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Standard2of5)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.Standard2of5)
                        CopyResult(Standard2of5Result, pRS)
                    End If
                End If
                If Interleaved2of5Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Interleaved2of5)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.Interleaved2of5)
                        CopyResult(Interleaved2of5Result, pRS)
                    End If
                End If
                If Code93Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Code93)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.Code93Extended)
                        CopyResult(Code93Result, pRS)
                    End If
                End If
                If CodabarResult.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.Codabar)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.Codabar)
                        CopyResult(CodabarResult, pRS)
                    End If
                End If
                If EAN13Result.Valid Then
                    pRS.RestoreItems()
                    Pass = PreProcess(pRS, BarcodeTypes.EAN_13)
                    If Pass Then
                        Pass = Process_Model(pRS, BarcodeTypes.EAN_13)
                        CopyResult(EAN13Result, pRS)
                    End If
                End If

                ' The row counts as decoded when at least one type that passed its bar-count test
                ' also finished with No_Error.
                Valid = FinalizeSection(pRS, Code39Result, Code128Result, Standard2of5Result, Interleaved2of5Result, Code93Result, CodabarResult, EAN13Result)

            Else

                Pass = ValidateBarcodeType(pRS, Me.BarcodeType)
                If Pass = False Then
                    pRS.StatusCode = StatusCodeTypes.Undefined_Barcode
                    pRS.StatusMessage = c.aln
                    pRS.Deleted = True
                    Return True
                End If

                Pass = PreProcess(pRS, Me.BarcodeType)
                If Pass = False Then
                    pRS.StatusCode = StatusCodeTypes.Undefined_Barcode
                    pRS.StatusMessage = c.alp
                    pRS.Deleted = True
                    Return True
                End If

                Valid = Process_Model(pRS, Me.BarcodeType)

            End If

            Return Valid

        Catch err As Exception
            Dim m As String = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies type, value, checksum text, status and the valid and invalid counts; characters and
    ''' items are not copied.
    ''' </summary>
    Private Sub CopyResult(ByVal pTarget As RowStatisticBar, ByVal pSource As RowStatisticBar)
        pTarget.BarcodeType = pSource.BarcodeType
        pTarget.BarcodeValue = pSource.BarcodeValue
        pTarget.CheckSumValue = pSource.CheckSumValue
        pTarget.StatusCode = pSource.StatusCode
        pTarget.StatusMessage = pSource.StatusMessage
        pTarget.ValidCount = pSource.ValidCount
        pTarget.InvalidCount = pSource.InvalidCount
    End Sub


    ''' <summary>
    ''' Returns True when any of the seven scratch results both passed its bar-count test and ended
    ''' with status No_Error.
    ''' </summary>
    Private Function FinalizeSection(ByVal pRS As RowStatisticBar, ByVal pCode39 As RowStatisticBar, ByVal pCode128 As RowStatisticBar, ByVal pStandard As RowStatisticBar, ByVal pInterleaved As RowStatisticBar, ByVal pCode93 As RowStatisticBar, ByVal pCodabar As RowStatisticBar, ByVal pEAN13 As RowStatisticBar) As Boolean
        If (pCode39.Valid AndAlso pCode39.StatusCode = StatusCodeTypes.No_Error) OrElse (pCode128.Valid AndAlso pCode128.StatusCode = StatusCodeTypes.No_Error) OrElse (pStandard.Valid AndAlso pStandard.StatusCode = StatusCodeTypes.No_Error) OrElse (pInterleaved.Valid AndAlso pInterleaved.StatusCode = StatusCodeTypes.No_Error) OrElse (pCode93.Valid AndAlso pCode93.StatusCode = StatusCodeTypes.No_Error) OrElse (pCodabar.Valid AndAlso pCodabar.StatusCode = StatusCodeTypes.No_Error) OrElse (pEAN13.Valid AndAlso pEAN13.StatusCode = StatusCodeTypes.No_Error) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the candidate width profiles and decodes the row with each in turn, stopping at the
    ''' first that succeeds. Results are cleared and widths loaded before every try. Each try
    ''' updates the best result through Process_Validate, and Should_Restore_Best then decides
    ''' whether that best result replaces what the last try left. An empty candidate list gives
    ''' False with RS.BarcodeType still set to the tested type.
    ''' </summary>
    Private Function Process_Model(ByVal RS As RowStatisticBar, ByVal pTestBarcodeType As BarcodeTypes) As Boolean
        Dim Processed As Boolean = False
        Dim Found As Boolean = False
        Dim i As Integer = 0
        Dim ObjWidthList As ArrayList = New ArrayList

        Processed = CreateWidthList(RS, ObjWidthList)
        RS.BarcodeType = pTestBarcodeType
        i = 0
        Do While i < ObjWidthList.Count
            Clear_Results(RS)
            Processed = GetOneWidth(RS, ObjWidthList, i)
            Found = Process_Validate(RS, pTestBarcodeType)
            If Found Then Exit Do
            i += 1
        Loop

        Processed = Should_Restore_Best(RS, Found)
        If Processed Then
            Restore_Best(RS)
        End If

        Return Found
    End Function

    ''' <summary>
    ''' Sends the row to the decoder for pTestBarcodeType and then calls Update_Best whatever the
    ''' outcome, so a failed try can still become the best result. Types without a decoder set
    ''' Undefined_Barcode.
    ''' </summary>
    Private Function Process_Validate(ByVal RS As RowStatisticBar, ByVal pTestBarcodeType As BarcodeTypes) As Boolean
        Dim Pass As Boolean = False
        RS.BarcodeType = pTestBarcodeType
        Select Case pTestBarcodeType
            Case BarcodeTypes.Code39, BarcodeTypes.Code39Extended
                Pass = Process_Code39(RS, pTestBarcodeType)
            Case BarcodeTypes.Code128, BarcodeTypes.Code128A, BarcodeTypes.Code128B, BarcodeTypes.Code128C
                Pass = Process_Code128(RS, pTestBarcodeType)
            Case BarcodeTypes.Standard2of5
                Pass = Process_2of5(RS, pTestBarcodeType)
            Case BarcodeTypes.Interleaved2of5
                Pass = Process_2of5Int(RS, pTestBarcodeType)
            Case BarcodeTypes.Code93, BarcodeTypes.Code93Extended
                Pass = Process_Code93(RS, pTestBarcodeType)
            Case BarcodeTypes.Codabar
                Pass = Process_Codabar(RS)
            Case BarcodeTypes.EAN_13, BarcodeTypes.UPC_A
                Pass = Process_EAN13(RS, pTestBarcodeType)
            Case Else
                RS.StatusCode = StatusCodeTypes.Undefined_Barcode
                Pass = False
        End Select
        Update_Best(RS, pTestBarcodeType)
        Return Pass
    End Function

    ''' <summary>
    ''' After sorting BarList, copies each item's Width into TrueWidth, which the width passes and
    ''' MergeBarcodes treat as the reference. Each row's mask shrinks to the common extent of its
    ''' black items: X1_Mask and Y1_Mask become the largest black X1 and Y1, X2_Mask and Y2_Mask the
    ''' smallest black X2 and Y2. For bars spanning Y 10-50, 12-48 and 11-52, the Y mask is 12-48.
    ''' Exceptions end the pass silently.
    ''' </summary>
    Public Sub CalculateBarcodeMasks()
        Dim j As Integer = 0
        Dim i As RowStatisticBar
        Dim ie As RowStatisticBar.Item
        Try
            Me.SG.BarList.Sort()
            j = 0
            Do While j < Me.SG.BarList.Count
                i = CType(Me.SG.BarList(j), RowStatisticBar)

                i.X1_Mask = i.X1
                i.X2_Mask = i.X2
                i.Y1_Mask = i.Y1
                i.Y2_Mask = i.Y2

                Dim Station As Integer = 0
                Do While Station < i.Items.Count
                    ie = CType(i.Items(Station), RowStatisticBar.Item)

                    ie.TrueWidth = ie.Width
                    If ie.Black Then
                        If ie.X1 > i.X1_Mask Then i.X1_Mask = ie.X1
                        If ie.X2 < i.X2_Mask Then i.X2_Mask = ie.X2
                        If ie.Y1 > i.Y1_Mask Then i.Y1_Mask = ie.Y1
                        If ie.Y2 < i.Y2_Mask Then i.Y2_Mask = ie.Y2
                    End If
                    Station += 1
                Loop

                j += 1
            Loop
        Catch err As Exception
            Dim s As String = err.Message
        End Try
    End Sub

    ''' <summary>
    ''' Joins rows that are pieces of one barcode: the first pass joins Orientation Zero rows left
    ''' to right, the second joins Orientation Ninety rows top to bottom. A live row i1 ending in a
    ''' black item absorbs a live row i2 of the same orientation that overlaps it across the reading
    ''' direction and lies within five narrowest bar widths of it. i2's items are appended to i1 and
    ''' i2 is flagged Deleted. Rows with 8 or fewer items are then flagged, and all flagged rows are
    ''' removed from SG.BarList.
    ''' </summary>
    Public Sub MergeBarcodes()
        Dim i As Int32 = 0
        Dim j As Int32 = 0
        Dim i1 As RowStatisticBar
        Dim i2 As RowStatisticBar
        Dim LastItem As RowStatisticBar.Item
        Dim FirstItem As RowStatisticBar.Item
        Dim SecondItem As RowStatisticBar.Item
        Dim ItemMoved As RowStatisticBar.Item
        Dim width1 As Int32 = 0
        Dim width2 As Int32 = 0
        Dim NarrowestWidth As Int32 = 0
        Dim xgap As Int32 = 0
        Dim ygap As Int32 = 0
        Dim vgap1 As Int32 = 0
        Dim vgap2 As Int32 = 0
        Dim ItemCount1 As Int32 = 0
        Dim UpdateSequence As Int32 = 0

        SG.BarList.Sort()
        i = 0
        Do While i < SG.BarList.Count
            i1 = CType(SG.BarList(i), RowStatisticBar)
            ' LastItem and width1 are read once per i1, before the inner loop, so merges made
            ' during that loop do not change them.
            LastItem = CType(i1.Items(i1.Items.Count - 1), RowStatisticBar.Item)
            width1 = Get_Minimum_Width(i1)
            If i1.Orientation = Segment.Orientation.Zero AndAlso i1.Deleted = False Then
                j = 0
                Do While j < SG.BarList.Count
                    i2 = CType(SG.BarList(j), RowStatisticBar)
                    FirstItem = CType(i2.Items(0), RowStatisticBar.Item)
                    SecondItem = CType(i2.Items(1), RowStatisticBar.Item)
                    ' A row of this orientation whose first item is black or whose second item is
                    ' white is flagged Deleted here, before any merge test, so only rows that
                    ' start with a space followed by a bar can be merged.
                    If FirstItem.Black OrElse SecondItem.Black = False Then
                        If i2.Orientation = Segment.Orientation.Zero Then
                            i2.Count = 0
                            i2.BarCount = 0
                            i2.Deleted = True
                            GoTo Done
                        End If
                    End If

                    If LastItem.Black AndAlso i2.Orientation = Segment.Orientation.Zero AndAlso i2.Deleted = False Then
                        width2 = Get_Minimum_Width(i2)
                        ' NarrowestWidth is the narrower of the two rows' narrowest bars. Get_Minimum_Width
                        ' returns -1 for a row with no bars.
                        If width1 < width2 Then
                            NarrowestWidth = width1
                        Else
                            NarrowestWidth = width2
                        End If
                        ' xgap is the distance from i1's right edge to i2's left edge plus one, or
                        ' the overlap plus one when i2 starts left of that edge. A merge needs
                        ' xgap < 5 × NarrowestWidth; with NarrowestWidth 2, gaps up to 9 pixels qualify.
                        If i2.X1 > i1.X2 Then
                            xgap = ((i2.X1 - i1.X2) + 1)
                        Else
                            xgap = ((i1.X2 - i2.X1) + 1)
                        End If
                        ' Besides the gap test, the rows need different Sequence values and
                        ' overlapping Y ranges. The Sequence test is what stops i1 from merging
                        ' with itself when j reaches it.
                        If i1.Sequence <> i2.Sequence AndAlso i2.Deleted = False AndAlso i1.Y2 > i2.Y1 AndAlso i1.Y1 < i2.Y2 AndAlso xgap < (NarrowestWidth * 5) Then

                            vgap1 = (i1.Y2 - i1.Y1) + 1
                            vgap2 = (i2.Y2 - i2.Y1) + 1

                            ' Each row must reach the middle of the other. For i1 spanning 10 to
                            ' 30, vgap1 is 21, so i2 must start at or above 20.29 and end at or
                            ' below 19.71. The last two terms demand the same of i1 relative to
                            ' i2.
                            If i1.Y1 + (0.49 * vgap1) >= i2.Y1 AndAlso i1.Y2 - (0.49 * vgap1) <= i2.Y2 AndAlso i2.Y1 + (0.49 * vgap2) >= i1.Y1 AndAlso i2.Y2 - (0.49 * vgap2) <= i1.Y2 Then

                                If (i2.X1 < i1.X1) Then
                                    i1.X1 = (i2.X1)
                                End If
                                If (i2.X2 > i1.X2) Then
                                    i1.X2 = (i2.X2)
                                End If
                                If (i2.Y1 < i1.Y1) Then
                                    i1.Y1 = (i2.Y1)
                                End If
                                If (i2.Y2 > i1.Y2) Then
                                    i1.Y2 = (i2.Y2)
                                End If

                                ItemCount1 = i2.Items.Count
                                ' The appended items are numbered upward from i1's item count plus
                                ' 100000; the vertical pass uses 10000 instead.
                                UpdateSequence = i1.Items.Count + 100000

                                FirstItem.Sequence = UpdateSequence
                                UpdateSequence += 1
                                ' i2's leading space is reused as the joining space. Its width
                                ' becomes the pixel gap between LastItem's right edge and SecondItem's left
                                ' edge, plus one.
                                FirstItem.Width = (SecondItem.TrueLeft - LastItem.TrueRight) + 1
                                FirstItem.TrueWidth = LastItem.Width
                                i1.Items.Add(FirstItem)
                                i1.Count += 1

                                ' Items after i2's first are moved in order. BarCount grows only
                                ' for black items and Count for every item, and the joining space
                                ' added above raises Count only.
                                Dim SourceSequence As Int32 = 1
                                Do While SourceSequence < ItemCount1
                                    ItemMoved = CType(i2.Items(SourceSequence), RowStatisticBar.Item)
                                    ItemMoved.Sequence = UpdateSequence
                                    UpdateSequence += 1
                                    i1.Items.Add(ItemMoved)
                                    If ItemMoved.Black Then
                                        i1.BarCount += 1
                                    End If
                                    i1.Count += 1
                                    SourceSequence += 1
                                Loop

                                ' i2 keeps its Items but has Count and BarCount set to 0 and is
                                ' flagged Deleted, so the removal loop at the end drops it.
                                i2.BarCount = 0
                                i2.Count = 0
                                i2.Deleted = True

                            End If

                        End If
                    End If
Done:
                    j += 1
                Loop
            End If
            i += 1
        Loop

        SG.BarList.Sort()

        i = 0
        Do While i < SG.BarList.Count
            i1 = CType(SG.BarList(i), RowStatisticBar)
            LastItem = CType(i1.Items(i1.Items.Count - 1), RowStatisticBar.Item)
            width1 = Get_Minimum_Width(i1)
            If i1.Orientation = Segment.Orientation.Ninety AndAlso i1.Deleted = False Then
                j = 0
                Do While j < SG.BarList.Count
                    i2 = CType(SG.BarList(j), RowStatisticBar)
                    FirstItem = CType(i2.Items(0), RowStatisticBar.Item)
                    SecondItem = CType(i2.Items(1), RowStatisticBar.Item)
                    If FirstItem.Black OrElse SecondItem.Black = False Then
                        If i2.Orientation = Segment.Orientation.Ninety Then
                            i2.Count = 0
                            i2.BarCount = 0
                            i2.Deleted = True
                            GoTo Done1
                        End If
                    End If

                    If LastItem.Black AndAlso i2.Orientation = Segment.Orientation.Ninety AndAlso i2.Deleted = False Then
                        width2 = Get_Minimum_Width(i2)
                        If width1 < width2 Then
                            NarrowestWidth = width1
                        Else
                            NarrowestWidth = width2
                        End If
                        ' ygap is xgap on the vertical axis; with NarrowestWidth 3, a gap value up
                        ' to 14 still allows a merge.
                        If i2.Y1 > i1.Y2 Then
                            ygap = ((i2.Y1 - i1.Y2) + 1)
                        Else
                            ygap = ((i1.Y2 - i2.Y1) + 1)
                        End If
                        ' Unlike the horizontal pass, there is no 49% alignment test. Distinct
                        ' Sequence values, overlapping X ranges and the gap test are enough to
                        ' merge.
                        If i1.Sequence <> i2.Sequence AndAlso i2.Deleted = False AndAlso i1.X2 > i2.X1 AndAlso i1.X1 < i2.X2 AndAlso ygap < (NarrowestWidth * 5) Then

                            If (i2.Y1 < i1.Y1) Then
                                i1.Y1 = (i2.Y1)
                            End If
                            If (i2.Y2 > i1.Y2) Then
                                i1.Y2 = (i2.Y2)
                            End If
                            If (i2.X1 < i1.X1) Then
                                i1.X1 = (i2.X1)
                            End If
                            If (i2.X2 > i1.X2) Then
                                i1.X2 = (i2.X2)
                            End If

                            ItemCount1 = i2.Items.Count
                            UpdateSequence = (i1.Items.Count + 10000)

                            FirstItem.Sequence = UpdateSequence
                            UpdateSequence += 1
                            FirstItem.Width = (SecondItem.TrueLeft - LastItem.TrueRight) + 1
                            FirstItem.TrueWidth = FirstItem.Width
                            i1.Items.Add(FirstItem)
                            i1.Count += 1

                            Dim SourceSequence As Int32 = 1
                            Do While SourceSequence < ItemCount1
                                ItemMoved = CType(i2.Items(SourceSequence), RowStatisticBar.Item)
                                ItemMoved.Sequence = UpdateSequence
                                UpdateSequence += 1
                                i1.Items.Add(ItemMoved)
                                If ItemMoved.Black Then
                                    i1.BarCount += 1
                                End If
                                i1.Count += 1
                                SourceSequence += 1
                            Loop

                            i2.BarCount = 0
                            i2.Count = 0
                            i2.Deleted = True

                        End If
                    End If
Done1:
                    j += 1
                Loop
            End If
            i += 1
        Loop

        SG.BarList.Sort()
        '  Removing bars with 8 or less bits
        Dim v1 As Integer = SG.BarList.Count - 1
        Do While v1 >= 0
            i1 = CType(SG.BarList(v1), RowStatisticBar)
            ' Rows are only flagged here; the loop below removes them.
            If i1.Items.Count <= 8 Then
                i1.Deleted = True
            End If
            v1 -= 1
        Loop

        Dim RemovedOne As Boolean = True
        Dim ScanCount As Integer = 0
        Dim Index As Integer = 0

        ' Removes one deleted row per scan and then restarts from the beginning, because RemoveAt
        ' shifts the later indexes. The loop ends when a scan removes nothing; ScanCount counts the
        ' scans.
        Do While RemovedOne = True
            If ScanCount > SG.BarList.Count Then
                RemovedOne = False
            End If
            ScanCount += 1
            Index = 0
            Do While Index < SG.BarList.Count
                RemovedOne = False
                If Index < SG.BarList.Count Then
                    i1 = CType(SG.BarList(Index), RowStatisticBar)
                    If i1.Deleted Then
                        SG.BarList.RemoveAt(Index)
                        RemovedOne = True
                        Exit Do
                    End If
                End If
                Index += 1
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Returns the width of the narrowest black item, or -1 when the row has none; white items are
    ''' ignored even when they are narrower. MergeBarcodes uses it for the gap limit and Codabar for
    ''' its wide threshold.
    ''' </summary>
    Private Function Get_Minimum_Width(ByVal r As RowStatisticBar) As Int32

        Dim i As RowStatisticBar = r
        Dim ie As RowStatisticBar.Item
        Dim GetMinimumWidth As Int32 = -1

        Dim Station As Integer = 0
        Do While Station < i.Items.Count
            ie = CType(i.Items(Station), RowStatisticBar.Item)
            If GetMinimumWidth < 0 OrElse GetMinimumWidth > ie.Width Then
                If ie.Black = True Then
                    GetMinimumWidth = ie.Width
                End If
            End If
            Station += 1
        Loop

        Return GetMinimumWidth
    End Function

    ''' <summary>
    ''' Splits the row's characters into ValidCount, those with No_Error, and InvalidCount, those
    ''' with any other status, and stores both on the row for Update_Best and Should_Restore_Best.
    ''' </summary>
    Private Sub Count_Characters(ByVal RS As RowStatisticBar)

        Dim CI As RowStatisticBar.Character
        Dim ItemCount As Int32 = RS.Characters.Count
        Dim ValidCount As Int32 = 0, InvalidCount As Int32 = 0
        Dim Station As Int32 = 0

        Station = 0
        Do While Station < ItemCount
            CI = CType(RS.Characters(Station), RowStatisticBar.Character)
            If CI.StatusCode = StatusCodeTypes.No_Error Then
                ValidCount += 1
            Else
                InvalidCount += 1
            End If
            Station += 1
        Loop

        RS.ValidCount = ValidCount
        RS.InvalidCount = InvalidCount

    End Sub

    ''' <summary>
    ''' Returns True when the saved best result beats what the last attempt left. That is the case
    ''' when the current value is blank and the best is not, when the current status is an error and
    ''' the best had none, when the current status is Undefined_Barcode and the best's is not, or
    ''' when the current result has more invalid characters. For example, 3 invalid against a best
    ''' of 1 restores. A best result with Undefined_Barcode is never restored by that last rule.
    ''' </summary>
    Private Function Should_Restore_Best(ByVal RS As RowStatisticBar, ByVal p As Boolean) As Boolean

        If RS.BarcodeValue.Trim.Length = 0 AndAlso RS.BestBarcodeValue.Trim.Length > 0 Then
            Return True
        End If

        If RS.StatusCode <> StatusCodeTypes.No_Error AndAlso RS.BestStatusCode = StatusCodeTypes.No_Error Then
            Return True
        End If

        If RS.StatusCode = StatusCodeTypes.Undefined_Barcode AndAlso RS.BestStatusCode <> StatusCodeTypes.Undefined_Barcode Then
            Return True
        End If
        If RS.BestStatusCode = StatusCodeTypes.Undefined_Barcode Then
            Return False
        End If

        If RS.InvalidCount > RS.BestInvalidCount Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Counts the characters, then saves the attempt as best when it is the first with No_Error, or
    ''' when it has fewer invalid or more valid characters than the saved best. Attempts with a
    ''' blank value or Undefined_Barcode are never saved. An attempt with 1 invalid character
    ''' replaces a best with 2, even when the attempt's status is an error and the best's was not.
    ''' </summary>
    Private Sub Update_Best(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes)
        Count_Characters(RS)

        If RS.BarcodeValue.Trim.Length = 0 Then
            Return
        End If

        ' An undefined barcode returns here, which saves time.
        If RS.StatusCode = StatusCodeTypes.Undefined_Barcode Then
            Return
        End If
        If RS.StatusCode = StatusCodeTypes.No_Error Then
            If RS.BestStatusCode <> StatusCodeTypes.No_Error Then
                Save_Best(RS, pBarcodeType)
                Return
            End If
        End If

        If RS.BestInvalidCount > RS.InvalidCount Then
            Save_Best(RS, pBarcodeType)
            Exit Sub
        End If

        If RS.BestValidCount < RS.ValidCount Then
            Save_Best(RS, pBarcodeType)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' BestLength counts all characters, valid and invalid, and Restore_Best writes it back as
    ''' CharacterLength.
    ''' </summary>
    Private Sub Save_Best(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes)
        RS.BestBarcodeValue = RS.BarcodeValue
        RS.BestStatusCode = RS.StatusCode
        RS.BestStatusMessage = RS.StatusMessage
        RS.BestLength = (RS.ValidCount + RS.InvalidCount)
        RS.BestBarcodeType = pBarcodeType
        RS.BestValidCount = RS.ValidCount
        RS.BestInvalidCount = RS.InvalidCount
        RS.BestCheckSumValue = RS.CheckSumValue

    End Sub

    ''' <summary>
    ''' Only the result fields return; the Characters list keeps what the last attempt built.
    ''' </summary>
    Private Sub Restore_Best(ByVal RS As RowStatisticBar)
        RS.BarcodeValue = RS.BestBarcodeValue
        RS.StatusCode = RS.BestStatusCode
        RS.StatusMessage = RS.BestStatusMessage
        RS.CharacterLength = RS.BestLength
        RS.BarcodeType = RS.BestBarcodeType
        RS.ValidCount = RS.BestValidCount
        RS.InvalidCount = RS.BestInvalidCount
        RS.CheckSumValue = RS.BestCheckSumValue
    End Sub

#Region " Codabar "

    ''' <summary>
    ''' Decodes a Codabar row. The item at each multiple of 8 starts a new character and is itself
    ''' skipped, so items 1 to 7 form the first character and 9 to 15 the second. Each element
    ''' becomes "1" for black or "0" for white, doubled when at least twice the row's narrowest bar,
    ''' and Analyze_Codabar looks the string up. Returns False if any character failed or an
    ''' exception occurred.
    ''' </summary>
    Public Function Process_Codabar(ByVal RS As RowStatisticBar) As Boolean
        Dim j As Integer = 0
        Dim j1 As Integer = 0
        Dim MinWidth As Integer = 0
        Dim m As String = ""
        Dim n As Integer = 0
        Dim i As Integer = 0
        Dim Processed As Boolean = True
        Dim Pass As Boolean = True
        Dim CI As RowStatisticBar.Character = New RowStatisticBar.Character
        Dim CIT As RowStatisticBar.CharacterItem

        Try
            i = 0
            ' The loop bound is RS.Count, which PreProcess sets to the item count.
            Do While i < RS.Count
                If (i Mod 8) = 0 Then
                    CI = New RowStatisticBar.Character
                    CI.Sequence = j : j += 1
                    j1 = -1
                    RS.Characters.Add(CI)
                    i += 1
                End If
                Dim IT As RowStatisticBar.Item = CType(RS.Items(i), RowStatisticBar.Item)
                CIT = New RowStatisticBar.CharacterItem
                CIT.Sequence = j1 : j1 += 1
                CIT.Width = IT.Width
                CIT.Black = IT.Black
                CI.CharacterItems.Add(CIT)
                i += 1
            Loop

            MinWidth = Get_Minimum_Width(RS)

            ' 0=0, 1=1, wide=2

            m = ""

            n = RS.Characters.Count
            i = 0
            Do While i < n
                CI = CType(RS.Characters(i), RowStatisticBar.Character)
                CI.BinaryValues = ""
                Dim k As Integer = CI.CharacterItems.Count
                Dim j2 As Integer = 0
                Do While j2 < k
                    CIT = CType(CI.CharacterItems(j2), RowStatisticBar.CharacterItem)
                    m = "0"
                    If CIT.Black Then
                        m = "1"
                    End If
                    ' With a narrowest bar of 2, a black element 4 wide gives "11" and one 3 wide
                    ' gives "1"; there is no third width level.
                    If CIT.Width >= (MinWidth * 2) Then
                        m = m & m
                    End If
                    CI.BinaryValues = CI.BinaryValues.Trim & m.Trim
                    j2 += 1
                Loop
                Pass = Analyze_Codabar(CI)
                If Pass = False Then
                    RS.StatusCode = CI.StatusCode
                    RS.StatusMessage = CI.StatusMessage
                    Processed = False
                End If
                i += 1
            Loop


            RS.BarcodeValue = ""
            Dim L As Integer = 0
            Do While L < n
                CI = CType(RS.Characters(L), RowStatisticBar.Character)
                If CI.StatusCode = StatusCodeTypes.No_Error Then
                    ' AndAlso binds tighter than OrElse, so a data character is always added and a
                    ' start character only when StartStopCodesDisplay is set. A failed character
                    ' adds the error character when DisplayErrors is set.
                    If CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.StartCharacter AndAlso mStartStopDisplay Then
                        RS.BarcodeValue = RS.BarcodeValue & CI.CharacterValue
                    End If
                Else
                    If mDisplayErrors Then
                        RS.BarcodeValue = RS.BarcodeValue & mErrorCharacter.ToString()
                    End If
                End If
                L += 1
            Loop

            ' The start/stop check runs only when no character failed. Both ends must be one of A
            ' to D, which Analyze_Codabar types as StartCharacter at either end.
            If RS.StatusCode = StatusCodeTypes.No_Error Then
                If mStartStopRequired Then
                    CI = CType(RS.Characters(0), RowStatisticBar.Character)
                    If CI.CharacterType <> CharacterTypes.StartCharacter Then
                        RS.StatusCode = StatusCodeTypes.Invalid_Start_Character
                    End If
                    CI = CType(RS.Characters(RS.Characters.Count - 1), RowStatisticBar.Character)
                    If CI.CharacterType <> CharacterTypes.StartCharacter Then
                        If RS.StatusCode = StatusCodeTypes.Invalid_Start_Character Then
                            RS.StatusCode = StatusCodeTypes.Invalid_Start_Stop_Characters
                        Else
                            RS.StatusCode = StatusCodeTypes.Invalid_Stop_Character
                        End If
                    End If
                End If
            End If

            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps a character's module string to one of 20 Codabar symbols by comparing it with a fixed
    ''' value per symbol. A to D are typed StartCharacter and the rest DataCharacter. An unmatched
    ''' string sets Unable_To_Translate and leaves the error character as the value.
    ''' </summary>
    Private Function Analyze_Codabar(ByRef CI As RowStatisticBar.Character) As Boolean

        Dim CharacterUnit As Char = mErrorCharacter
        Dim ThisCharacterType As CharacterTypes = CharacterTypes.DataCharacter
        CI.StatusCode = StatusCodeTypes.No_Error
        Try
            Select Case CI.BinaryValues
                Case c.alr
                    CharacterUnit = "0"c
                Case c.alt
                    CharacterUnit = "1"c
                Case c.alv
                    CharacterUnit = "2"c
                Case c.alx
                    CharacterUnit = "3"c
                Case c.alz
                    CharacterUnit = "4"c
                Case c.amb
                    CharacterUnit = "5"c
                Case c.amd
                    CharacterUnit = "6"c
                Case c.amf
                    CharacterUnit = "7"c
                Case c.amh
                    CharacterUnit = "8"c
                Case c.amj
                    CharacterUnit = "9"c
                Case c.aml
                    CharacterUnit = "-"c
                Case c.amn
                    CharacterUnit = "$"c
                Case c.amp
                    CharacterUnit = ":"c
                Case c.amr
                    CharacterUnit = "/"c
                Case c.amt
                    CharacterUnit = "."c
                Case c.amv
                    CharacterUnit = "+"c
                Case c.amx
                    CharacterUnit = "A"c
                    ThisCharacterType = CharacterTypes.StartCharacter
                Case c.amz
                    CharacterUnit = "B"c
                    ThisCharacterType = CharacterTypes.StartCharacter
                Case c.anb
                    CharacterUnit = "C"c
                    ThisCharacterType = CharacterTypes.StartCharacter
                Case c.ane
                    CharacterUnit = "D"c
                    ThisCharacterType = CharacterTypes.StartCharacter
                Case Else
                    CI.StatusCode = StatusCodeTypes.Unable_To_Translate
                    CI.StatusMessage = c.ang
            End Select
            CI.CharacterValue = CharacterUnit.ToString
            CI.CharacterType = ThisCharacterType
            If CI.StatusCode = StatusCodeTypes.No_Error Then
                Return True
            Else
                Return False
            End If

        Catch
            CI.StatusCode = StatusCodeTypes.Unable_To_Translate
            CI.StatusMessage = c.ani
            Return False
        End Try

    End Function

#End Region

#Region " Code 93 "

    ''' <summary>
    ''' Tries the decode with offsets 2, 1 and 0 added to every bar and space, in that order, and
    ''' stops at the first success. After each failure Update_Best records that attempt under
    ''' Code93. The result is that of the last attempt tried.
    ''' </summary>
    Public Function Process_Code93(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim Pass As Boolean = True
        Try
            Dim p As Integer = 0
            Dim d As Integer = 2
            Do While d >= 0
                Pass = Process_Code93_Iteration(RS, pBarcodeType, d, d)
                If Pass Then Exit Do
                If RS.BarcodeValue.Trim.Length > p Then p = RS.BarcodeValue.Trim.Length
                Update_Best(RS, BarcodeTypes.Code93)
                d -= 1
            Loop
            Return Pass
        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One Code 93 attempt: items are cut into characters of 6 elements, each widened by its
    ''' colour's offset, then module strings are built and looked up, and start/stop, checksum and
    ''' value assembly follow. Clear_Results runs first because Process_Code93 calls this repeatedly
    ''' on the same row. For Code93Extended, the raw value is passed through the full ASCII
    ''' translation shared with Code 39.
    ''' </summary>
    Public Function Process_Code93_Iteration(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes, ByVal pBlackOffset As Integer, ByVal pWhiteOffset As Integer) As Boolean
        Dim j As Integer = 0
        Dim ItemCount As Integer = 0
        Dim i As Integer = 0
        Dim Min As Integer = 0
        Dim NarrowWidth As Integer = -1
        Dim Value As String = ""
        Dim Processed As Boolean = True
        Dim Pass As Boolean = True
        Dim CI As RowStatisticBar.Character = New RowStatisticBar.Character
        Dim CIT As RowStatisticBar.CharacterItem

        Try
            Clear_Results(RS)

            ' 6 lines, 3 black, 3 white
            i = 0
            Do While i < RS.Items.Count
                Dim IT As RowStatisticBar.Item = CType(RS.Items(i), RowStatisticBar.Item)
                If (i Mod 6) = 0 Then
                    CI = New RowStatisticBar.Character
                    CI.Sequence = j : j += 1
                    Min = 0
                    RS.Characters.Add(CI)
                End If
                IT = CType(RS.Items(i), RowStatisticBar.Item)
                CIT = New RowStatisticBar.CharacterItem
                CIT.Sequence = Min : Min += 1

                If IT.Black = False Then
                    CIT.Width = IT.Width + pWhiteOffset
                Else
                    CIT.Width = IT.Width + pBlackOffset
                End If
                CIT.Black = IT.Black

                CI.CharacterItems.Add(CIT)
                If CI.NarrowWidth < 0 OrElse CIT.Width < CI.NarrowWidth Then
                    CI.NarrowWidth = CIT.Width
                End If
                If NarrowWidth < 0 OrElse CIT.Width < NarrowWidth Then
                    NarrowWidth = CIT.Width
                End If
                CI.WidthSum += CIT.Width
                i += 1
            Loop

            Value = ""

            ' Build binary values
            ' 0=0, 1=1, wide=2
            Dim g As Integer = RS.Characters.Count
            i = 0
            Do While i < g
                CI = CType(RS.Characters(i), RowStatisticBar.Character)
                CI.BinaryValues = ""

                Dim r As Integer = NarrowWidth - 1
                Dim q As Integer = NarrowWidth + 1
                If r <= 0 Then r = 1
                If q <= 0 Then q = 1

                ItemCount = CI.CharacterItems.Count
                Dim v As Integer = -1
                ' The wide offset v is tried as -1, 0 and 1, stopping at the first string of 9
                ' modules. Widths 2, 2, 4, 2, 6, 2 with a narrowest width of 2 give 1+1+2+1+3+1 =
                ' 9 at v = 0. NarrowWidth here is the narrowest element of the whole row, and if
                ' no v reaches 9 the v = 1 string is looked up as it is.
                Do While v <= 1
                    CI.BinaryValues = ""
                    Dim Station As Integer = 0
                    Do While Station < ItemCount
                        CIT = CType(CI.CharacterItems(Station), RowStatisticBar.CharacterItem)
                        Value = Get_Binary_Value(NarrowWidth, CIT.Black, CIT.Width, v)
                        CI.BinaryValues = CI.BinaryValues.Trim & Value.Trim
                        Station += 1
                    Loop
                    If CI.BinaryValues.Trim.Length = 9 Then Exit Do
                    v += 1
                Loop

                Pass = Analyze_Code93(CI)
                If Pass = False Then
                    RS.StatusCode = CI.StatusCode
                    RS.StatusMessage = CI.StatusMessage
                    Processed = False
                End If
                i += 1
            Loop


            ' The start/stop result overrides any status a character set, so a row whose ends fail
            ' reports Invalid_Start_Stop_Characters.
            Pass = Process_Code93_StartStop(RS)
            If Pass = False Then
                RS.StatusCode = StatusCodeTypes.Invalid_Start_Stop_Characters
                Processed = False
            End If

            Pass = Process_Code93_CheckSum(RS)
            If Pass = False Then
                Processed = False
            End If

            Replace_Code93_Special_Characters(RS)

            If pBarcodeType = BarcodeTypes.Code93Extended Then
                RS.BarcodeValue = Process_Code39_ExtendCharacters(RS.BarcodeRawValue)
            End If

            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up a 9-module string and sets the character, its checksum value 0 to 46 and its type.
    ''' Values 43 to 46 display as $, %, / and +, like 39 to 42, but keep their own checksum values.
    ''' The start/stop pattern is typed StartStopCharacter for Process_Code93_StartStop to resolve.
    ''' An unmatched string sets Unable_To_Translate and puts the string into the message.
    ''' </summary>
    Private Function Analyze_Code93(ByRef CI As RowStatisticBar.Character) As Boolean
        CI.CharacterUnit = mErrorCharacter
        CI.CheckSum = 0
        CI.CharacterType = CharacterTypes.DataCharacter
        CI.StatusCode = StatusCodeTypes.No_Error

        Try
            Select Case CI.BinaryValues
                Case c.ank
                    CI.CharacterUnit = "0"c : CI.CheckSum = 0
                Case c.anm
                    CI.CharacterUnit = "1"c : CI.CheckSum = 1
                Case c.ano
                    CI.CharacterUnit = "2"c : CI.CheckSum = 2
                Case c.anq
                    CI.CharacterUnit = "3"c : CI.CheckSum = 3
                Case c.ans
                    CI.CharacterUnit = "4"c : CI.CheckSum = 4
                Case c.anu
                    CI.CharacterUnit = "5"c : CI.CheckSum = 5
                Case c.anw
                    CI.CharacterUnit = "6"c : CI.CheckSum = 6
                Case c.any
                    CI.CharacterUnit = "7"c : CI.CheckSum = 7
                Case c.aoa
                    CI.CharacterUnit = "8"c : CI.CheckSum = 8
                Case c.aoc
                    CI.CharacterUnit = "9"c : CI.CheckSum = 9
                Case c.aoe
                    CI.CharacterUnit = "A"c : CI.CheckSum = 10
                Case c.aog
                    CI.CharacterUnit = "B"c : CI.CheckSum = 11
                Case c.aoi
                    CI.CharacterUnit = "C"c : CI.CheckSum = 12
                Case c.aok
                    CI.CharacterUnit = "D"c : CI.CheckSum = 13
                Case c.aom
                    CI.CharacterUnit = "E"c : CI.CheckSum = 14
                Case c.aoo
                    CI.CharacterUnit = "F"c : CI.CheckSum = 15
                Case c.aoq
                    CI.CharacterUnit = "G"c : CI.CheckSum = 16
                Case c.aos
                    CI.CharacterUnit = "H"c : CI.CheckSum = 17
                Case c.aou
                    CI.CharacterUnit = "I"c : CI.CheckSum = 18
                Case c.aow
                    CI.CharacterUnit = "J"c : CI.CheckSum = 19
                Case c.aoy
                    CI.CharacterUnit = "K"c : CI.CheckSum = 20
                Case c.apa
                    CI.CharacterUnit = "L"c : CI.CheckSum = 21
                Case c.apc
                    CI.CharacterUnit = "M"c : CI.CheckSum = 22
                Case c.ape
                    CI.CharacterUnit = "N"c : CI.CheckSum = 23
                Case c.apg
                    CI.CharacterUnit = "O"c : CI.CheckSum = 24
                Case c.api
                    CI.CharacterUnit = "P"c : CI.CheckSum = 25
                Case c.apk
                    CI.CharacterUnit = "Q"c : CI.CheckSum = 26
                Case c.apm
                    CI.CharacterUnit = "R"c : CI.CheckSum = 27
                Case c.apo
                    CI.CharacterUnit = "S"c : CI.CheckSum = 28
                Case c.apq
                    CI.CharacterUnit = "T"c : CI.CheckSum = 29
                Case c.aps
                    CI.CharacterUnit = "U"c : CI.CheckSum = 30
                Case c.apu
                    CI.CharacterUnit = "V"c : CI.CheckSum = 31
                Case c.apw
                    CI.CharacterUnit = "W"c : CI.CheckSum = 32
                Case c.apy
                    CI.CharacterUnit = "X"c : CI.CheckSum = 33
                Case c.aqa
                    CI.CharacterUnit = "Y"c : CI.CheckSum = 34
                Case c.aqc
                    CI.CharacterUnit = "Z"c : CI.CheckSum = 35
                Case c.aqe
                    CI.CharacterUnit = "-"c : CI.CheckSum = 36
                Case c.aqg
                    CI.CharacterUnit = "."c : CI.CheckSum = 37
                Case c.aqi
                    CI.CharacterUnit = " "c : CI.CheckSum = 38
                Case c.aqk
                    CI.CharacterUnit = "$"c : CI.CheckSum = 39
                Case c.aqm
                    CI.CharacterUnit = "/"c : CI.CheckSum = 40
                Case c.aqo
                    CI.CharacterUnit = "+"c : CI.CheckSum = 41
                Case c.aqq
                    CI.CharacterUnit = "%"c : CI.CheckSum = 42
                Case c.aqs
                    CI.CharacterUnit = "$"c : CI.CheckSum = 43
                Case c.aqu
                    CI.CharacterUnit = "%"c : CI.CheckSum = 44
                Case c.aqw
                    CI.CharacterUnit = "/"c : CI.CheckSum = 45
                Case c.aqy
                    CI.CharacterUnit = "+"c : CI.CheckSum = 46
                Case c.ara
                    CI.CharacterUnit = "*"c : CI.CharacterType = CharacterTypes.StartStopCharacter : CI.CheckSum = 0
                Case Else
                    CI.StatusCode = StatusCodeTypes.Unable_To_Translate
                    CI.StatusMessage = c.arc & CI.BinaryValues
            End Select
            If CI.StatusCode = StatusCodeTypes.No_Error Then
                Return True
            Else
                Return False
            End If

        Catch err As Exception
            CI.StatusCode = StatusCodeTypes.Unable_To_Translate
            CI.StatusMessage = c.are & err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Retypes a StartStopCharacter at the first position as start and one at the last position as
    ''' stop. If either end is something else and StartStopCodesRequired is set, that character gets
    ''' the error status and the method returns False; otherwise the end is left as it is.
    ''' </summary>
    Private Function Process_Code93_StartStop(ByVal RS As RowStatisticBar) As Boolean
        Dim Processed As Boolean = True
        Dim CI1 As RowStatisticBar.Character = CType(RS.Characters(0), RowStatisticBar.Character)
        If CI1.CharacterType = CharacterTypes.StartStopCharacter Then
            CI1.CharacterType = CharacterTypes.StartCharacter
        Else
            If mStartStopRequired Then
                CI1.StatusCode = StatusCodeTypes.Invalid_Start_Character
                CI1.StatusMessage = c.arg
                Return False
            End If

        End If

        CI1 = CType(RS.Characters(RS.Characters.Count - 1), RowStatisticBar.Character)
        If CI1.CharacterType = CharacterTypes.StartStopCharacter Then
            CI1.CharacterType = CharacterTypes.StopCharacter
        Else
            If mStartStopRequired Then
                CI1.StatusCode = StatusCodeTypes.Invalid_Stop_Character
                CI1.StatusMessage = c.ari
                Return False
            End If

        End If

        Return Processed
    End Function


    ''' <summary>
    ''' Marks the third- and second-to-last characters as the two check characters and recomputes
    ''' both, each sum taken mod 47. The first weights the characters before it 1, 2, 3 from right
    ''' to left, restarting after 20. The second weights everything up to and including the first
    ''' check character, restarting after 15. For start, "1", "2", C, K, stop, C must be 2×1 + 1×2 +
    ''' 0×3 = 4 and K must be 4×1 + 2×2 + 1×3 = 11.
    ''' </summary>
    Private Function Process_Code93_CheckSum(ByVal RS As RowStatisticBar) As Boolean
        Dim j As Integer = RS.Characters.Count
        Dim CICheckSum1 As RowStatisticBar.Character
        Dim CICheckSum2 As RowStatisticBar.Character
        Dim CI As RowStatisticBar.Character
        Dim q As Integer = 1
        Dim Processed As Boolean = True
        RS.CheckSum = 0
        RS.CheckSum2 = 0
        If mChecksum = TriState.False Then
            Return Processed
        End If
        CICheckSum1 = CType(RS.Characters(RS.Characters.Count - 3), RowStatisticBar.Character)
        CICheckSum2 = CType(RS.Characters(RS.Characters.Count - 2), RowStatisticBar.Character)
        CICheckSum1.CharacterType = CharacterTypes.CheckSumCharacter
        CICheckSum2.CharacterType = CharacterTypes.CheckSumCharacter

        Dim Station As Integer = j - 4
        Do While Station >= 0
            CI = CType(RS.Characters(Station), RowStatisticBar.Character)
            RS.CheckSum += (CI.CheckSum * q)
            q += 1
            If q > 20 Then
                q = 1
            End If
            Station -= 1
        Loop
        RS.CheckSum = RS.CheckSum Mod 47

        q = 1
        Station = j - 3
        Do While Station >= 0
            CI = CType(RS.Characters(Station), RowStatisticBar.Character)
            RS.CheckSum2 += (CI.CheckSum * q)
            q += 1
            If q > 15 Then
                q = 1
            End If
            Station -= 1
        Loop
        RS.CheckSum2 = RS.CheckSum2 Mod 47

        ' With True the first mismatch found fails the row. With Ignore a mismatch in either check
        ' character turns both back into data; with False the method returned above without
        ' marking them.
        If CICheckSum1.CheckSum <> RS.CheckSum AndAlso mChecksum = TriState.True Then
            RS.StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
            RS.StatusMessage = c.ark & CICheckSum1.CheckSum.ToString & c.arm & RS.CheckSum.ToString
            Processed = False

        ElseIf CICheckSum2.CheckSum <> RS.CheckSum2 AndAlso mChecksum = TriState.True Then
            RS.StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
            RS.StatusMessage = c.aro & CICheckSum2.CheckSum.ToString & c.arq & RS.CheckSum2.ToString
            Processed = False

        ElseIf CICheckSum1.CheckSum <> RS.CheckSum OrElse CICheckSum2.CheckSum <> RS.CheckSum2 Then
            If mChecksum = TriState.Ignore Then
                CICheckSum1.CharacterType = CharacterTypes.DataCharacter
                CICheckSum2.CharacterType = CharacterTypes.DataCharacter
            End If
        End If

        Return Processed
    End Function

    ''' <summary>
    ''' Builds BarcodeValue and CheckSumValue from the typed characters. Translated data characters
    ''' are appended; start and stop only when StartStopCodesDisplay is set. Check characters always
    ''' go to CheckSumValue, and to the value only when DisplayChecksum is set. An untranslated data
    ''' character gets the error character as its CharacterValue when DisplayErrors is set but is
    ''' not appended. The result also becomes BarcodeRawValue for the extended translation.
    ''' </summary>
    Private Sub Replace_Code93_Special_Characters(ByVal RS As RowStatisticBar)

        Dim Station As Integer = 0, ItemCount As Integer = 0, CI As RowStatisticBar.Character

        RS.CheckSumValue = ""
        ItemCount = RS.Characters.Count
        Station = 0
        Do While Station < ItemCount
            CI = CType(RS.Characters(Station), RowStatisticBar.Character)
            If CI.CharacterType = CharacterTypes.DataCharacter Then
                If CI.StatusCode = StatusCodeTypes.Unable_To_Translate Then
                    If mDisplayErrors Then
                        CI.CharacterValue = mErrorCharacter.ToString.Trim
                    End If
                Else
                    CI.CharacterValue = CI.CharacterUnit.ToString
                    RS.BarcodeValue = RS.BarcodeValue & CI.CharacterUnit.ToString
                End If
            Else
                If mStartStopDisplay Then
                    If CI.CharacterType = CharacterTypes.StartCharacter OrElse CI.CharacterType = CharacterTypes.StopCharacter Then
                        CI.CharacterValue = CI.CharacterUnit.ToString
                        RS.BarcodeValue = RS.BarcodeValue & CI.CharacterUnit.ToString
                    End If
                End If
                If CI.CharacterType = CharacterTypes.CheckSumCharacter Then
                    CI.CharacterValue = CI.CharacterUnit.ToString
                    If mDisplayChecksum Then
                        RS.BarcodeValue = RS.BarcodeValue & CI.CharacterValue
                    End If
                    RS.CheckSumValue = RS.CheckSumValue & CI.CharacterValue
                End If
            End If
            Station += 1
        Loop

        RS.BarcodeRawValue = RS.BarcodeValue

    End Sub

#End Region

#Region " EAN 13 "

    ''' <summary>
    ''' Tries offsets 0, 1 and 2 on bars and spaces, in that order, and stops at the first attempt
    ''' that decodes; each failed attempt goes to Update_Best under the requested type.
    ''' </summary>
    Public Function Process_EAN13(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim Processed As Boolean = True
        Dim j As Integer = 0

        Try
            j = 0
            Do While j <= 2
                Processed = Process_EAN13_Iteration(RS, pBarcodeType, j, j)
                If Processed Then Exit Do
                Update_Best(RS, pBarcodeType)
                j += 1
            Loop
            Return Processed
        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cuts items 0 to 58 into 15 characters: left guard (3 items), six left digits (4 each),
    ''' centre guard (5), six right digits (4 each) and right guard (3), each widened by its offset.
    ''' Each character's module string is built from the row's narrowest element and looked up. Then
    ''' Process_EAN13_Extract checks the layout and assembles the digits, and Process_EAN13_CheckSum
    ''' tests the check digit. Any count other than 15 fails with Invalid_Barcode.
    ''' </summary>
    Public Function Process_EAN13_Iteration(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes, ByVal pBlackOffset As Integer, ByVal pWhiteOffset As Integer) As Boolean
        Dim ItemCount As Integer = 0
        Dim j As Integer = 0
        Dim Value As String = ""
        Dim Pass As Boolean = True
        Dim Processed As Boolean = True
        Dim NarrowWidth As Integer = -1
        Dim v As Integer = 0
        Dim LeftGuardIndex As Integer = 0
        Dim CenterGuardIndex As Integer = 7
        Dim RightGuardIndex As Integer = 14

        Try
            Dim CI As New RowStatisticBar.Character
            Clear_Results(RS)
            Dim CIT As RowStatisticBar.CharacterItem
            Dim GuardCount As Integer = 3
            Dim CenterCount As Integer = 5
            Dim DigitCount As Integer = 4
            Dim BarFrom As Integer = 0
            Dim BarTo As Integer = GuardCount - 1

            ' left guard
            Build_EAN13_Characters(RS, BarFrom, BarTo, 3, pBlackOffset, pWhiteOffset)
            ' left digits
            BarFrom = BarTo + 1
            BarTo = BarFrom + 6 * DigitCount - 1
            Build_EAN13_Characters(RS, BarFrom, BarTo, 4, pBlackOffset, pWhiteOffset)
            ' center guard
            BarFrom = BarTo + 1
            BarTo = BarFrom + CenterCount - 1
            Build_EAN13_Characters(RS, BarFrom, BarTo, 5, pBlackOffset, pWhiteOffset)
            ' right digits and right guard
            BarFrom = BarTo + 1
            ' This last call groups 27 items by 4, giving six right digits and a final 3-item
            ' character, the right guard at index 14.
            BarTo = BarFrom + 6 * DigitCount + GuardCount - 1
            Build_EAN13_Characters(RS, BarFrom, BarTo, 4, pBlackOffset, pWhiteOffset)

            Value = ""
            j = RS.Characters.Count
            If j <> 15 Then
                RS.StatusCode = StatusCodeTypes.Invalid_Barcode
                RS.StatusMessage = c.ars
                Return False
            End If

            Dim u As Integer = 0
            Do While u < j
                CI = CType(RS.Characters(u), RowStatisticBar.Character)
                CI.BinaryValues = ""
                Dim r As Integer = NarrowWidth - 1
                Dim q As Integer = NarrowWidth + 1
                If r <= 0 Then r = 1
                If q <= 0 Then q = 1
                ItemCount = CI.CharacterItems.Count

                v = -1
                Do While v <= 1
                    CI.BinaryValues = ""
                    Dim g As Integer = 0
                    Do While g < ItemCount
                        CIT = CType(CI.CharacterItems(g), RowStatisticBar.CharacterItem)
                        ' The lookup uses RS.NarrowWidth, the narrowest widened element
                        ' Build_EAN13_Characters saw across all four groups, not the local
                        ' NarrowWidth.
                        Value = Get_Binary_Value(RS.NarrowWidth, CIT.Black, CIT.Width, v)
                        CI.BinaryValues = CI.BinaryValues.Trim & Value.Trim
                        g += 1
                    Loop
                    ' Guards have 3 modules, the centre guard 5 and each digit 7. The wide offset
                    ' stops at the first v that gives the expected length.
                    If (u = LeftGuardIndex AndAlso CI.BinaryValues.Trim.Length = 3) OrElse (u = RightGuardIndex AndAlso CI.BinaryValues.Trim.Length = 3) OrElse (u = CenterGuardIndex AndAlso CI.BinaryValues.Trim.Length = 5) OrElse CI.BinaryValues.Trim.Length = 7 Then
                        Exit Do
                    End If

                    v += 1
                Loop

                Pass = Analyze_EAN13(CI)
                If Pass = False Then
                    RS.StatusCode = CI.StatusCode
                    RS.StatusMessage = CI.StatusMessage
                    Processed = False
                End If

                u += 1
            Loop
            Pass = Process_EAN13_Extract(RS, pBarcodeType)
            If Pass = False Then
                RS.StatusCode = StatusCodeTypes.Undefined_Barcode
                Return False
            End If

            Pass = Process_EAN13_CheckSum(RS)
            If Pass = False Then
                Processed = False
            End If

            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Appends characters covering items pBarFrom to pBarTo, starting a new character every
    ''' GroupingCount items, and lowers RS.NarrowWidth to the smallest widened width seen. For 24
    ''' items grouped by 4 it adds six characters.
    ''' </summary>
    Private Sub Build_EAN13_Characters(ByVal RS As RowStatisticBar, ByVal pBarFrom As Integer, ByVal pBarTo As Integer, ByVal GroupingCount As Integer, ByVal pBlackOffset As Integer, ByVal pWhiteOffset As Integer)

        Dim i As Integer = 0
        Dim t As Integer = 0
        Dim Min As Integer = 0

        Dim ie As RowStatisticBar = RS
        Dim CharacterObj As RowStatisticBar.Character = New RowStatisticBar.Character
        Dim ItemObj As RowStatisticBar.CharacterItem

        Dim Station As Integer = pBarFrom
        Do While Station <= pBarTo
            Dim iIt As RowStatisticBar.Item = CType(ie.Items(Station), RowStatisticBar.Item)
            If Min Mod GroupingCount = 0 Then
                Min = 0
                CharacterObj = New RowStatisticBar.Character
                CharacterObj.Sequence = i : i += 1
                t = 0
                ie.Characters.Add(CharacterObj)
            End If
            iIt = CType(ie.Items(Station), RowStatisticBar.Item)
            ItemObj = New RowStatisticBar.CharacterItem
            ItemObj.Sequence = t : t += 1
            If iIt.Black = False Then
                ItemObj.Width = iIt.Width + pWhiteOffset
            Else
                ItemObj.Width = iIt.Width + pBlackOffset
            End If
            ItemObj.Black = iIt.Black
            CharacterObj.CharacterItems.Add(ItemObj)
            If ie.NarrowWidth < 0 OrElse ItemObj.Width < ie.NarrowWidth Then
                ie.NarrowWidth = ItemObj.Width
            End If
            Min += 1
            Station += 1
        Loop
    End Sub


    ''' <summary>
    ''' "101" is the three-module guard and is typed StartStopCharacter; one fixed value is typed
    ''' SentinalCharacter, which Process_EAN13_Extract expects at index 7. Thirty fixed values give
    ''' digits 0 to 9 in parity groups 0, 1 and 2, which Get_EAN13_FirstDigit reads later.
    ''' CharacterValue and CheckSum are set from NumberValue in every case, guards and failures
    ''' included.
    ''' </summary>
    Private Function Analyze_EAN13(ByVal CI As RowStatisticBar.Character) As Boolean
        Dim ParityA As Integer = 0
        Dim ParityB As Integer = 1
        Dim ParityC As Integer = 2
        Try
            CI.CharacterType = CharacterTypes.DataCharacter
            CI.StatusCode = StatusCodeTypes.No_Error
            Select Case CI.BinaryValues
                Case "101"
                    CI.CharacterType = CharacterTypes.StartStopCharacter
                Case c.aru
                    CI.CharacterType = CharacterTypes.SentinalCharacter

                Case c.arw
                    CI.NumberValue = 0 : CI.Parity = ParityA
                Case c.ary
                    CI.NumberValue = 1 : CI.Parity = ParityA
                Case c.asa
                    CI.NumberValue = 2 : CI.Parity = ParityA
                Case c.asc
                    CI.NumberValue = 3 : CI.Parity = ParityA
                Case c.ase
                    CI.NumberValue = 4 : CI.Parity = ParityA
                Case c.asg
                    CI.NumberValue = 5 : CI.Parity = ParityA
                Case c.asi
                    CI.NumberValue = 6 : CI.Parity = ParityA
                Case c.ask
                    CI.NumberValue = 7 : CI.Parity = ParityA
                Case c.asm
                    CI.NumberValue = 8 : CI.Parity = ParityA
                Case c.aso
                    CI.NumberValue = 9 : CI.Parity = ParityA

                Case c.asq
                    CI.NumberValue = 0 : CI.Parity = ParityB
                Case c.ass
                    CI.NumberValue = 1 : CI.Parity = ParityB
                Case c.asu
                    CI.NumberValue = 2 : CI.Parity = ParityB
                Case c.asw
                    CI.NumberValue = 3 : CI.Parity = ParityB
                Case c.asy
                    CI.NumberValue = 4 : CI.Parity = ParityB
                Case c.ata
                    CI.NumberValue = 5 : CI.Parity = ParityB
                Case c.atc
                    CI.NumberValue = 6 : CI.Parity = ParityB
                Case c.ate
                    CI.NumberValue = 7 : CI.Parity = ParityB
                Case c.atg
                    CI.NumberValue = 8 : CI.Parity = ParityB
                Case c.ati
                    CI.NumberValue = 9 : CI.Parity = ParityB

                Case c.atk
                    CI.NumberValue = 0 : CI.Parity = ParityC
                Case c.atm
                    CI.NumberValue = 1 : CI.Parity = ParityC
                Case c.ato
                    CI.NumberValue = 2 : CI.Parity = ParityC
                Case c.atq
                    CI.NumberValue = 3 : CI.Parity = ParityC
                Case c.ats
                    CI.NumberValue = 4 : CI.Parity = ParityC
                Case c.atu
                    CI.NumberValue = 5 : CI.Parity = ParityC
                Case c.atw
                    CI.NumberValue = 6 : CI.Parity = ParityC
                Case c.aty
                    CI.NumberValue = 7 : CI.Parity = ParityC
                Case c.aua
                    CI.NumberValue = 8 : CI.Parity = ParityC
                Case c.auc
                    CI.NumberValue = 9 : CI.Parity = ParityC
                Case Else
                    CI.StatusCode = StatusCodeTypes.Unable_To_Translate
                    CI.StatusMessage = c.aue
            End Select

            CI.CharacterValue = CI.NumberValue.ToString
            CI.CheckSum = CI.NumberValue

            If CI.StatusCode = StatusCodeTypes.No_Error Then
                Return True
            Else
                Return False
            End If

        Catch
            CI.StatusCode = StatusCodeTypes.Unable_To_Translate
            CI.StatusMessage = c.aug
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Checks the 15-character layout. Indexes 0 and 14 must be guards and are retyped start and
    ''' stop, indexes 1 to 6 and 8 to 12 must be digits, index 7 must be the SentinalCharacter, and
    ''' index 13 is taken as the check digit. For EAN_13 the value starts with the digit implied by
    ''' the left-half parities, giving 12 digits before the check digit; UPC_A gives 11. Any failure
    ''' sets Invalid_Data_Character and the result False.
    ''' </summary>
    Private Function Process_EAN13_Extract(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim Processed As Boolean = True
        Dim CI As RowStatisticBar.Character
        Dim ie As RowStatisticBar = RS
        If ie.Characters.Count <> 15 Then
            ie.StatusCode = StatusCodeTypes.Undefined_Barcode
            ie.StatusMessage = c.aui
            Return False
        End If

        CI = CType(ie.Characters(0), RowStatisticBar.Character)
        If CI.CharacterType <> CharacterTypes.StartStopCharacter Then
            ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
            ie.StatusMessage = c.auk
            Return False
        End If
        CI.CharacterType = CharacterTypes.StartCharacter
        CI = CType(ie.Characters(ie.Characters.Count - 1), RowStatisticBar.Character)
        If CI.CharacterType <> CharacterTypes.StartStopCharacter Then
            ie.StatusCode = StatusCodeTypes.Invalid_Stop_Character
            ie.StatusMessage = c.aum
            Return False
        End If
        CI.CharacterType = CharacterTypes.StopCharacter

        Dim j As Integer = 1
        Do While j <= 6
            CI = CType(ie.Characters(j), RowStatisticBar.Character)
            If CI.CharacterType <> CharacterTypes.DataCharacter Then
                ie.StatusCode = StatusCodeTypes.Invalid_Data_Character
                ie.StatusMessage = c.auo
                Processed = False
            Else
                If j = 1 Then
                    ' Retyping the first digit as SecondCharacter keeps it in the checksum and
                    ' parity loops, which accept DataCharacter or SecondCharacter.
                    CI.CharacterType = CharacterTypes.SecondCharacter
                    Dim m As Integer = Get_EAN13_FirstDigit(ie)
                    If m >= 0 Then
                        If pBarcodeType = BarcodeTypes.EAN_13 Then
                            ie.BarcodeValue = ie.BarcodeValue & m.ToString
                        End If
                        ie.BarcodeValue = ie.BarcodeValue & CI.NumberValue.ToString
                    Else
                        ie.BarcodeValue = ie.BarcodeValue & mErrorCharacter
                        ie.StatusCode = StatusCodeTypes.Invalid_Data_Character
                        ie.StatusMessage = c.auq
                        Processed = False
                    End If
                Else
                    ie.BarcodeValue = ie.BarcodeValue & CI.NumberValue.ToString
                End If
            End If
            j += 1
        Loop
        CI = CType(ie.Characters(7), RowStatisticBar.Character)
        If CI.CharacterType <> CharacterTypes.SentinalCharacter Then
            ie.StatusCode = StatusCodeTypes.Invalid_Data_Character
            ie.StatusMessage = c.aus
            Processed = False
        End If
        j = 8
        Do While j <= 12
            CI = CType(ie.Characters(j), RowStatisticBar.Character)
            If CI.CharacterType <> CharacterTypes.DataCharacter Then
                ie.StatusCode = StatusCodeTypes.Invalid_Data_Character
                ie.StatusMessage = c.auu
                Processed = False
            Else
                ie.BarcodeValue = ie.BarcodeValue & CI.NumberValue.ToString
            End If
            j += 1
        Loop

        CI = CType(ie.Characters(ie.Characters.Count - 2), RowStatisticBar.Character)
        CI.CharacterType = CharacterTypes.CheckSumCharacter
        ie.CheckSum = CI.NumberValue
        ie.CheckSumValue = CI.CharacterValue
        ' The check digit is appended only when DisplayChecksum is set and Checksum is True or
        ' Ignore.
        If mChecksum = TriState.True OrElse mChecksum = TriState.Ignore Then
            If mDisplayChecksum Then
                ie.BarcodeValue = ie.BarcodeValue & CI.NumberValue.ToString
            End If
        End If

        Return Processed

    End Function

    ''' <summary>
    ''' Weights the digits from the right, starting with 3 on the digit just before the check digit
    ''' and alternating with 1. It adds the implied first digit with weight 1 and computes (10 -
    ''' total mod 10) mod 10, since Mod binds tighter than subtraction. A total of 87 gives 3 and a
    ''' total of 90 gives 0. Only Checksum True fails on a mismatch; False skips the test.
    ''' </summary>
    Private Function Process_EAN13_CheckSum(ByVal RS As RowStatisticBar) As Boolean
        Dim ie As RowStatisticBar = RS
        Dim CI As RowStatisticBar.Character
        Dim ItemCount As Integer = ie.Characters.Count
        Dim p As Boolean = False
        Dim r As Integer = 0
        Dim s As Integer = 0
        Dim Processed As Boolean = True

        If mChecksum = TriState.False Then Return True

        Dim Station As Integer = ItemCount - 1
        Do While Station >= 0
            CI = CType(ie.Characters(Station), RowStatisticBar.Character)
            If CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.SecondCharacter Then
                CI.Even = p
                p = Not p
            End If
            Station -= 1
        Loop
        Station = 0
        Do While Station < ItemCount - 1
            CI = CType(ie.Characters(Station), RowStatisticBar.Character)
            If CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.SecondCharacter Then
                If CI.Even Then
                    r += CI.CheckSum
                Else
                    s += (CI.CheckSum * 3)
                End If
            End If
            Station += 1
        Loop

        Dim CheckSumTest As Integer = Get_EAN13_FirstDigit(ie)
        Dim CheckSumCalc As Integer = (10 - (r + s + CheckSumTest) Mod 10) Mod 10

        If ie.CheckSum <> CheckSumCalc AndAlso mChecksum = TriState.True Then
            ie.StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
            ie.StatusMessage = c.auw & CheckSumCalc.ToString & c.auy & ie.CheckSum.ToString
            Processed = False
        End If
        Return Processed

    End Function

    ''' <summary>
    ''' Writes "0" for each digit of parity 1 and "1" for each of parity 0, ignoring parity 2 and
    ''' the last character. It then matches the string against ten fixed values to get the implied
    ''' first digit 0 to 9, or -1 when none matches.
    ''' </summary>
    Private Function Get_EAN13_FirstDigit(ByVal ie As RowStatisticBar) As Integer
        Dim CI As RowStatisticBar.Character
        Dim ItemCount As Integer = ie.Characters.Count
        Dim t As String = ""
        Dim y As Integer = 0
        Dim u As Integer = 1
        Dim s As Integer = 0
        Dim Station As Integer = 0
        Do While Station < ItemCount - 1
            CI = CType(ie.Characters(Station), RowStatisticBar.Character)
            If CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.SecondCharacter Then
                If CI.Parity = u Then
                    t = t & "0"
                End If
                If CI.Parity = y Then
                    t = t & "1"
                End If
            End If
            Station += 1
        Loop
        Select Case t
            Case c.ava
                s = 0
            Case c.avc
                s = 1
            Case c.ave
                s = 2
            Case c.avg
                s = 3
            Case c.avi
                s = 4
            Case c.avk
                s = 5
            Case c.avm
                s = 6
            Case c.avo
                s = 7
            Case c.avq
                s = 8
            Case c.avs
                s = 9
            Case Else
                s = -1
        End Select

        Return s

    End Function

    ''' <summary>
    ''' Returns one fixed string for each digit 0 to 9 and an empty string for any other value.
    ''' </summary>
    Private Function Get_EAN13_ParityPattern(ByVal a As Integer) As String
        Dim t As String = ""
        Select Case a
            Case 0
                t = c.avu
            Case 1
                t = c.avw
            Case 2
                t = c.avy
            Case 3
                t = c.awa
            Case 4
                t = c.awc
            Case 5
                t = c.awe
            Case 6
                t = c.awg
            Case 7
                t = c.awi
            Case 8
                t = c.awk
            Case 9
                t = c.awm
        End Select
        Return t
    End Function

    ''' <summary>
    ''' Maps a numeric prefix to a fixed string. Visual Basic takes the first matching Case, and
    ''' two- and three-digit keys are separate, so 49 and 490 are different entries and a prefix
    ''' must be passed at the length its Case uses. Unmatched values return an empty string, and
    ''' exceptions are rethrown as OCR_Exception.
    ''' </summary>
    Private Function Get_EAN13_Country(ByVal b As Integer) As String
        Dim t As String = ""
        Try

            Select Case b
                Case 0 To 13 : t = c.awo
                Case 40 To 44 : t = c.awq
                Case 471 : t = c.aws
                Case 477 : t = c.awu
                Case 482 : t = c.aww
                Case 486 : t = c.awy
                Case 49 : t = c.axa
                Case 528 : t = c.axc
                Case 535 : t = c.axe
                Case 560 : t = c.axg
                Case 590 : t = c.axi
                Case 600, 601 : t = c.axk
                Case 613 : t = c.axm
                Case 625 : t = c.axo
                Case 690 To 692 : t = c.axq
                Case 73 : t = c.axs
                Case 742 : t = c.axu
                Case 746 : t = c.axw
                Case 76 : t = c.axy
                Case 775 : t = c.aya
                Case 780 : t = c.ayc
                Case 786 : t = c.aye
                Case 84 : t = c.ayg
                Case 859 : t = c.ayi
                Case 87 : t = c.ayk
                Case 888 : t = c.aym
                Case 899 : t = c.ayo
                Case 94 : t = c.ayq
                Case 978 : t = c.ays
                Case 981, 982 : t = c.ayu
                Case 20 To 29 : t = c.ayw
                Case 45 : t = c.ayy
                Case 474 : t = c.aza
                Case 479 : t = c.azc
                Case 484 : t = c.aze
                Case 487 : t = c.azg
                Case 50 : t = c.azi
                Case 529 : t = c.azk
                Case 539 : t = c.azm
                Case 569 : t = c.azo
                Case 594 : t = c.azq
                Case 609 : t = c.azs
                Case 619 : t = c.azu
                Case 626 : t = c.azw
                Case 70 : t = c.azy
                Case 740 : t = c.baa
                Case 743 : t = c.bac
                Case 750 : t = c.bae
                Case 770 : t = c.bag
                Case 777 : t = c.bai
                Case 784 : t = c.bak
                Case 789 : t = c.bam
                Case 850 : t = c.bao
                Case 860 : t = c.baq
                Case 880 : t = c.bas
                Case 890 : t = c.bau
                Case 90, 91 : t = c.baw
                Case 955 : t = c.bay
                Case 979 : t = c.bba
                Case 99 : t = c.bbc
                Case 30 To 37 : t = c.bbe
                Case 46 : t = c.bbg
                Case 475 : t = c.bbi
                Case 480 : t = c.bbk
                Case 485 : t = c.bbm
                Case 489 : t = c.bbo
                Case 520 : t = c.bbq
                Case 531 : t = c.bbs
                Case 54 : t = c.bbu
                Case 57 : t = c.bbw
                Case 599 : t = c.bby
                Case 611 : t = c.bca
                Case 622 : t = c.bcc
                Case 64 : t = c.bce
                Case 729 : t = c.bcg
                Case 741 : t = c.bci
                Case 744 : t = c.bck
                Case 759 : t = c.bcm
                Case 773 : t = c.bco
                Case 779 : t = c.bcq
                Case 785 : t = c.bcs
                Case 80 To 83 : t = c.bcu
                Case 858 : t = c.bcw
                Case 869 : t = c.bcy
                Case 885 : t = c.bda
                Case 893 : t = c.bdc
                Case 93 : t = c.bde
                Case 977 : t = c.bdg
                Case 980 : t = c.bdi
            End Select
        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try
        Return t
    End Function

#End Region

#Region " Code 2of5 "

    ''' <summary>
    ''' Decodes standard 2 of 5. After the start/stop and block checks pass, characters begin at
    ''' item 0, item 6, every 10th item after that and item Count - 6; with 32 items they hold 6,
    ''' 10, 10 and 6 items. The two widest bars of each character are marked wide, each character is
    ''' read as a W/N string of its bars, and then the checksum and value follow. The value is built
    ''' even when the checksum then makes the result False.
    ''' </summary>
    Public Function Process_2of5(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim j As Integer = 0
        Dim ItemCount As Integer = 0

        Dim Processed As Boolean = True
        Dim Pass As Boolean = True

        Try

            Pass = Process_2of5_StartStop(RS)
            If Pass = False Then Return False

            Dim CI As New RowStatisticBar.Character

            Dim i As Integer = 0
            Do While i < RS.Count
                Dim NewCharacter As Boolean = True
                Select Case i
                    Case 0, 6
                    Case Else
                        If i <> RS.Count - 6 AndAlso ((i - 6) Mod 10 <> 0 OrElse i <= 6 OrElse i >= RS.Count - 6) Then
                            NewCharacter = False
                        End If
                End Select

                If NewCharacter Then
                    CI = New RowStatisticBar.Character
                    CI.Sequence = j : j += 1
                    ItemCount = 0
                    RS.Characters.Add(CI)
                End If

                Dim IT As RowStatisticBar.Item = CType(RS.Items(i), RowStatisticBar.Item)
                Dim ItemChar1 As New RowStatisticBar.CharacterItem
                ItemChar1.Sequence = ItemCount : ItemCount += 1
                ItemChar1.Width = IT.Width
                ItemChar1.Black = IT.Black
                CI.CharacterItems.Add(ItemChar1)

                i += 1
            Loop

            Process_2of5_SetWideBars(RS, True)

            Pass = Process_2of5_ReadSymbol(RS, True, pBarcodeType)
            If Pass = False Then Return False

            Pass = Process_2of5_CheckSum(RS)

            Process_2of5_ExtractBarcode(RS)

            If Pass = False Then Return False
            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rejects rows with fewer than 22 items or no black item, then checks items 0 to 5 and the
    ''' last five by colour and by width against the narrowest and widest bars. Each 10-item block
    ''' after the first 6 items then has its bars graded against the block's own extremes. With
    ''' narrowest 2 and widest 7, bars over 5 count as wide and a bar of exactly 5 as medium. More
    ''' than 2 wide or 3 medium bars reject the row.
    ''' </summary>
    Private Function Process_2of5_StartStop(ByVal RS As RowStatisticBar) As Boolean
        Dim BarSet As Boolean = True
        Dim SpaceSet As Boolean = False

        ' b w b w b w
        Dim ItemCount As Integer = RS.Items.Count - 1
        Dim iMinimumItemCount As Integer = 22
        Dim _BarMin As Integer = 0, _BarMean As Integer = 0, _BarMax As Integer = 0

        Get_Black_White_Pattern(RS, _BarMin, _BarMean, _BarMax)
        If _BarMean < 0 OrElse RS.Items.Count < iMinimumItemCount Then Return False

        ' start pattern
        If Analyze_2of5_StartStop_IsBlack(CType(RS.Items(0), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(1), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsBlack(CType(RS.Items(2), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(3), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(4), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(5), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False Then
            Return False
        End If

        ' stop pattern
        If Analyze_2of5_StartStop_IsBlack(CType(RS.Items(ItemCount - 4), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(ItemCount - 3), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(ItemCount - 2), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(ItemCount - 1), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsBlack(CType(RS.Items(ItemCount), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False Then
            Return False
        End If

        ' each symbol may hold at most two wide bars
        Dim CurrentItem As RowStatisticBar.Item
        Dim StartCount As Integer = 6
        Dim StopCount As Integer = 5
        Dim SymbolCount As Integer = 10
        ' Number of whole 10-item blocks between the 6 start and 5 stop items; 32 items give 2
        ' blocks and any remainder is not checked.
        Dim Symbols As Integer = (RS.Items.Count - (StartCount + StopCount)) \ SymbolCount
        Dim WideCount As Integer = 0
        Dim MediumCount As Integer = 0
        Dim SymbolMin As Integer = -1
        Dim SymbolMax As Integer = -1
        Dim s As Integer = 0
        Do While s < Symbols
            WideCount = 0
            MediumCount = 0
            SymbolMin = -1
            SymbolMax = -1
            Dim t As Integer = 0
            Do While t < SymbolCount
                CurrentItem = CType(RS.Items(s * SymbolCount + t + StartCount), RowStatisticBar.Item)
                If SymbolMin < 0 OrElse CurrentItem.Width < SymbolMin Then
                    If CurrentItem.Black Then
                        SymbolMin = CurrentItem.Width
                    End If
                End If
                If SymbolMax < 0 OrElse CurrentItem.Width > SymbolMax Then
                    If CurrentItem.Black Then
                        SymbolMax = CurrentItem.Width
                    End If
                End If
                t += 1
            Loop
            t = 0
            Do While t < SymbolCount
                CurrentItem = CType(RS.Items(s * SymbolCount + t + StartCount), RowStatisticBar.Item)
                If CurrentItem.Width > SymbolMax - (SymbolMax - SymbolMin) \ 2 AndAlso CurrentItem.Black = BarSet Then
                    WideCount += 1
                ElseIf CurrentItem.Width > SymbolMin + (SymbolMax - SymbolMin) \ 2 AndAlso CurrentItem.Black = BarSet Then
                    MediumCount += 1
                End If
                t += 1
            Loop
            If WideCount > 2 OrElse MediumCount > 3 Then Return False
            s += 1
        Loop

        Return True
    End Function

    ''' <summary>
    ''' For every character, sorts the items by width descending, marks the first two of colour
    ''' pActiveSet as Wide, then restores position order so later code reads them left to right.
    ''' Ties between equal widths are settled by the sort.
    ''' </summary>
    Private Sub Process_2of5_SetWideBars(ByVal RS As RowStatisticBar, ByVal pActiveSet As Boolean)
        Try
            With RS
                Dim i As RowStatisticBar.Character
                Dim ChrItem As RowStatisticBar.CharacterItem
                Dim BV As Boolean = pActiveSet

                Dim Station As Integer = 0

                Dim ItemCount As Integer = .Characters.Count
                Do While Station < ItemCount
                    i = CType(.Characters(Station), RowStatisticBar.Character)
                    i.CharacterItems.Sort(New CharacterItemSort(CharacterItemSort.SortOrder.WidthDesc))
                    Dim n As Integer = 0
                    Dim m As Integer = 0
                    Do While m < i.CharacterItems.Count
                        ChrItem = CType(i.CharacterItems(m), RowStatisticBar.CharacterItem)
                        If ChrItem.Black = BV AndAlso n < 2 Then
                            ChrItem.Wide = True
                            n += 1
                        End If
                        m += 1
                    Loop
                    i.CharacterItems.Sort(New CharacterItemSort(CharacterItemSort.SortOrder.SequenceAsc))

                    Station += 1
                Loop
            End With
        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds each character's W/N string from its items of colour IsActiveSet only, in position
    ''' order, and looks it up. For Interleaved2of5 only data characters are read, because start and
    ''' stop were typed when the characters were built. A character with no item of that colour is
    ''' skipped. Returns False if any lookup failed.
    ''' </summary>
    Private Function Process_2of5_ReadSymbol(ByVal RS As RowStatisticBar, ByVal IsActiveSet As Boolean, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim j As Integer = 0
        Dim ItemCount As Integer = 0
        Dim i As Integer = 0

        Dim Pass As Boolean = True

        Try
            With RS
                Dim ci As RowStatisticBar.Character
                Dim cit As RowStatisticBar.CharacterItem
                Dim IAS As Boolean = IsActiveSet

                j = 0
                ItemCount = .Characters.Count
                Dim value As String = ""
                Dim bywidth As Boolean = False
                Dim bywidthall As Boolean = True

                i = 0
                Do While i < ItemCount
                    bywidth = False
                    value = ""
                    ci = CType(.Characters(i), RowStatisticBar.Character)
                    ci.BinaryValues = ""
                    Dim n As Integer = ci.CharacterItems.Count
                    Dim m As Integer = 0
                    Do While m < n
                        cit = CType(ci.CharacterItems(m), RowStatisticBar.CharacterItem)
                        If cit.Black = IAS Then
                            bywidth = True
                            If cit.Wide Then
                                value = "W"
                            Else
                                value = "N"
                            End If
                            ci.BinaryValues = ci.BinaryValues.Trim & value.Trim
                        End If
                        m += 1
                    Loop

                    If bywidth Then

                        If pBarcodeType <> BarcodeTypes.Interleaved2of5 OrElse ci.CharacterType = CharacterTypes.DataCharacter Then
                            bywidthall = Analyze_2of5_ReadSymbol(ci)
                            If bywidthall = False Then
                                .StatusCode = ci.StatusCode
                                .StatusMessage = ci.StatusMessage
                                Pass = False
                            End If
                        End If

                    End If
                    i += 1
                Loop

                Return Pass
            End With
        Catch
            Return False
        End Try

    End Function

    Private Sub Process_2of5_ExtractBarcode(ByVal RS As RowStatisticBar)
        Dim i As RowStatisticBar.Character
        RS.BarcodeValue = ""

        ' process check digit last
        Dim ItemCount As Integer = RS.Characters.Count
        Dim Station As Integer = 0
        Do While Station < ItemCount
            i = CType(RS.Characters(Station), RowStatisticBar.Character)
            If i.CharacterType = CharacterTypes.DataCharacter Then
                RS.BarcodeValue = RS.BarcodeValue & i.CharacterValue
            ElseIf i.CharacterType = CharacterTypes.CheckSumCharacter Then
                If mDisplayChecksum Then
                    RS.BarcodeValue = RS.BarcodeValue & i.CharacterValue
                End If
            End If
            Station += 1
        Loop

    End Sub

    ''' <summary>
    ''' Takes the second-to-last character as the check digit and weights the data digits from the
    ''' right alternately by 3 and 1, starting with 3. The expected digit is 10 minus the sum mod
    ''' 10, or 0 when that is 0. Data 1, 2, 3 give 3×3 + 2×1 + 1×3 = 14, so the check digit must be
    ''' 6. An error character among the digits or in the check position returns False before the
    ''' sum.
    ''' </summary>
    Private Function Process_2of5_CheckSum(ByVal RS As RowStatisticBar) As Boolean
        Dim CI As RowStatisticBar.Character
        Dim CIRemoved As RowStatisticBar.Character
        Dim sum As Integer = 0
        Dim counter As Boolean = True
        Dim k As Integer = 2
        Dim Processed As Boolean = True

        If mChecksum = TriState.False Then Return True

        Try
            With RS
                ' start on next to last and work backwards
                CIRemoved = CType(.Characters(.Characters.Count - k), RowStatisticBar.Character)
                CIRemoved.CharacterType = CharacterTypes.CheckSumCharacter
                If CIRemoved.CharacterValue = mErrorCharacter.ToString Then Return False
                Dim m As Integer = .Characters.Count - 1
                Do While m >= 0
                    CI = CType(.Characters(m), RowStatisticBar.Character)
                    If CI.CharacterType = CharacterTypes.DataCharacter Then
                        If CI.CharacterValue = mErrorCharacter.ToString Then Return False
                        If counter Then
                            CI.CheckSum = (Int32.Parse(CI.CharacterValue) * 3)
                            counter = False
                        Else
                            CI.CheckSum = Int32.Parse(CI.CharacterValue)
                            counter = True
                        End If
                    End If
                    m -= 1
                Loop
                m = 0
                Do While m < .Characters.Count
                    CI = CType(.Characters(m), RowStatisticBar.Character)
                    If CI.CharacterType = CharacterTypes.DataCharacter Then
                        sum += CI.CheckSum
                    End If
                    m += 1
                Loop

                .CheckSum = sum Mod 10
                If .CheckSum > 0 Then
                    .CheckSum = 10 - .CheckSum
                End If
                ' A blank check digit, which happens when a start or stop character with a space
                ' value lands in that position, fails with Invalid_CheckSum_Value without being
                ' parsed.
                If CIRemoved.CharacterValue.Trim.Length = 0 Then
                    .StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
                    .StatusMessage = c.bdk
                    Processed = False
                End If
                If CIRemoved.CharacterValue.Trim.Length > 0 Then
                    If .CheckSum <> Int32.Parse(CIRemoved.CharacterValue) Then
                        .StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
                        .StatusMessage = c.bdm & CIRemoved.CharacterValue & c.bdo & .CheckSum.ToString
                        Processed = False

                    End If
                End If

                ' extract barcode
                .BarcodeValue = ""
                Dim l As Integer = 0
                Do While l < .Characters.Count
                    CI = CType(.Characters(l), RowStatisticBar.Character)
                    If CI.CharacterType = CharacterTypes.DataCharacter Then
                        .BarcodeValue = .BarcodeValue & CI.CharacterValue
                    ElseIf CI.CharacterType = CharacterTypes.CheckSumCharacter Then
                        ' Under Ignore a mismatched check digit is put back into the value as data
                        ' and the status is cleared. Otherwise it is kept apart in CheckSumValue.
                        If .StatusCode = StatusCodeTypes.Invalid_CheckSum_Value AndAlso mChecksum = TriState.Ignore Then
                            CI.CharacterType = CharacterTypes.DataCharacter
                            .StatusCode = StatusCodeTypes.No_Error
                            .StatusMessage = ""
                            .BarcodeValue = .BarcodeValue & CI.CharacterValue
                        Else
                            .CheckSumValue = CI.CharacterValue
                        End If
                    End If
                    l += 1
                Loop

                Return Processed
            End With
        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
            RS.StatusMessage = c.bdq & err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' "WWN" and "WNW" are typed start and stop with a space as value, and ten fixed strings give
    ''' the digits. Each lookup first resets the type to DataCharacter, so any earlier type is
    ''' overwritten. An unmatched string sets Unable_To_Translate and ends with the error character
    ''' as its value.
    ''' </summary>
    Private Function Analyze_2of5_ReadSymbol(ByVal CI As RowStatisticBar.Character) As Boolean
        Dim Processed As Boolean = True
        Dim CharacterUnit As Char

        Try
            With CI
                CharacterUnit = mErrorCharacter
                .CharacterType = CharacterTypes.DataCharacter
                .StatusCode = StatusCodeTypes.No_Error
                Select Case .BinaryValues
                    Case "WWN"
                        CharacterUnit = " "c
                        .CharacterType = CharacterTypes.StartCharacter
                    Case "WNW"
                        CharacterUnit = " "c
                        .CharacterType = CharacterTypes.StopCharacter
                    Case c.bds
                        CharacterUnit = "0"c
                    Case c.bdu
                        CharacterUnit = "1"c
                    Case c.bdw
                        CharacterUnit = "2"c
                    Case c.bdy
                        CharacterUnit = "3"c
                    Case c.bea
                        CharacterUnit = "4"c
                    Case c.bec
                        CharacterUnit = "5"c
                    Case c.bee
                        CharacterUnit = "6"c
                    Case c.beg
                        CharacterUnit = "7"c
                    Case c.bei
                        CharacterUnit = "8"c
                    Case c.bek
                        CharacterUnit = "9"c
                    Case Else
                        .CharacterValue = "?"
                        .StatusCode = StatusCodeTypes.Unable_To_Translate
                        .StatusMessage = c.bem & CI.BinaryValues
                        Processed = False
                End Select
                .CharacterValue = CharacterUnit.ToString
                Return Processed
            End With

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Decodes interleaved 2 of 5. The first 4 items form the start character and the last 3 the
    ''' stop character. Each 10-item block between them becomes a pair of data characters, its bars
    ''' going to the first and its spaces to the second. With 27 items this gives start 0 to 3,
    ''' blocks at 4 and 14, and stop 24 to 26. If the start check passes, wide elements are marked
    ''' and read for bars and spaces separately, then the checksum and value follow.
    ''' </summary>
    Public Function Process_2of5Int(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim j As Integer = 0
        Dim ItemCount1 As Integer = 0
        Dim ItemCount2 As Integer = 0
        Dim Interleaved As Boolean = False
        Dim ItemCount As Integer = 0
        Dim Pass As Boolean = True
        Dim Processed As Boolean = True
        Dim CI As New RowStatisticBar.Character
        Dim CI2 As New RowStatisticBar.Character

        Try
            Pass = Process_2of5Int_StartStop(RS)
            If Pass = False Then Return False

            ItemCount = RS.Items.Count
            Dim CIT As RowStatisticBar.CharacterItem
            Dim IT As RowStatisticBar.Item
            Dim Station As Integer = 0
            Do While Station < ItemCount
                If Station = 0 OrElse Station = ItemCount - 3 OrElse ((Station - 4) Mod 10 = 0 AndAlso Station > 3 AndAlso Station < ItemCount - 3) Then
                    If Station = 0 OrElse Station = ItemCount - 3 Then
                        Interleaved = False
                    Else
                        Interleaved = True
                    End If
                    CI = New RowStatisticBar.Character
                    CI.Sequence = j : j += 1
                    CI.CharacterType = CharacterTypes.DataCharacter
                    If Interleaved = False AndAlso Station = 0 Then
                        CI.CharacterType = CharacterTypes.StartCharacter
                    End If
                    If Interleaved = False AndAlso Station = ItemCount - 3 Then
                        CI.CharacterType = CharacterTypes.StopCharacter
                    End If
                    ItemCount1 = 0
                    RS.Characters.Add(CI)
                    If Interleaved Then
                        CI2 = New RowStatisticBar.Character
                        CI2.Sequence = j : j += 1
                        CI2.CharacterType = CharacterTypes.DataCharacter
                        ItemCount2 = 0
                        RS.Characters.Add(CI2)
                    End If
                End If

                IT = CType(RS.Items(Station), RowStatisticBar.Item)
                If Interleaved = False Then
                    CIT = New RowStatisticBar.CharacterItem
                    CIT.Sequence = ItemCount1 : ItemCount1 += 1
                    CIT.Width = IT.Width
                    CIT.Black = IT.Black
                    CI.CharacterItems.Add(CIT)
                End If
                If Interleaved Then
                    ' bars belong to the first digit, spaces to the second
                    If IT.Black Then
                        CIT = New RowStatisticBar.CharacterItem
                        CIT.Sequence = ItemCount1 : ItemCount1 += 1
                        CIT.Width = IT.Width
                        CIT.Black = IT.Black
                        CI.CharacterItems.Add(CIT)
                    Else
                        CIT = New RowStatisticBar.CharacterItem
                        CIT.Sequence = ItemCount2 : ItemCount2 += 1
                        CIT.Width = IT.Width
                        CIT.Black = IT.Black
                        CI2.CharacterItems.Add(CIT)
                    End If
                End If
                Station += 1
            Loop

            ' Start4 is tried first; Start3 runs only when Start4 fails, and either one passing
            ' lets decoding go on.
            If Process_2of5Int_Start4(RS) OrElse Process_2of5Int_Start3(RS) Then
                Process_2of5_SetWideBars(RS, True)
                Process_2of5_SetWideBars(RS, False)

                Pass = Process_2of5_ReadSymbol(RS, True, pBarcodeType)
                If Pass = False Then Processed = False

                Pass = Process_2of5_ReadSymbol(RS, False, pBarcodeType)
                If Pass = False Then Processed = False

                Pass = Process_2of5_CheckSum(RS)
                If Pass = False Then Processed = False

                Process_2of5_ExtractBarcode(RS)
            Else
                Processed = False
            End If

            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts a start character of exactly four items coloured bar, space, bar, space, with no
    ''' item at least twice as wide as another, so all four are narrow. Widths 2, 3, 2, 3 pass; 2,
    ''' 4, 2, 3 fail because 4 is twice 2.
    ''' </summary>
    Private Function Process_2of5Int_Start4(ByVal RS As RowStatisticBar) As Boolean
        Dim ie As RowStatisticBar = RS
        Try
            Dim CI As RowStatisticBar.Character = CType(ie.Characters(0), RowStatisticBar.Character)
            If CI.CharacterItems.Count <> 4 Then
                ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                ie.StatusMessage = c.beo
                Return False
            End If

            Dim Item1 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(0), RowStatisticBar.CharacterItem)
            Dim Item2 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(1), RowStatisticBar.CharacterItem)
            Dim Item3 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(2), RowStatisticBar.CharacterItem)
            Dim Item4 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(3), RowStatisticBar.CharacterItem)
            If Item1.Black = False OrElse Item2.Black OrElse Item3.Black = False OrElse Item4.Black Then
                ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                ie.StatusMessage = c.beq
                Return False
            End If

            Dim m As Integer = 0
            Do While m < CI.CharacterItems.Count
                Item1 = CType(CI.CharacterItems(m), RowStatisticBar.CharacterItem)
                Dim n As Integer = 0
                Do While n < CI.CharacterItems.Count
                    Item2 = CType(CI.CharacterItems(n), RowStatisticBar.CharacterItem)
                    ' Items are compared by Sequence, so an item is never measured against itself.
                    If Item1.Sequence <> Item2.Sequence AndAlso Item1.Width >= Item2.Width * 2 Then
                        ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                        ie.StatusMessage = c.bes
                        Return False
                    End If
                    n += 1
                Loop
                m += 1
            Loop

            Return True
        Catch
            ie.StatusCode = StatusCodeTypes.Invalid_Barcode
            ie.StatusMessage = c.beu
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts a start character of three items coloured bar, space, bar whose first bar is at
    ''' least twice as wide as each of the other two. Widths 6, 3, 3 pass; 5, 3, 2 fail because 5 is
    ''' below twice 3.
    ''' </summary>
    Private Function Process_2of5Int_Start3(ByVal RS As RowStatisticBar) As Boolean
        Dim ie As RowStatisticBar = RS
        Try
            Dim CI As RowStatisticBar.Character = CType(ie.Characters(0), RowStatisticBar.Character)
            If CI.CharacterItems.Count <> 3 Then
                ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                ie.StatusMessage = c.bew
                Return False
            End If

            Dim Item1 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(0), RowStatisticBar.CharacterItem)
            Dim Item2 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(1), RowStatisticBar.CharacterItem)
            Dim Item3 As RowStatisticBar.CharacterItem = CType(CI.CharacterItems(2), RowStatisticBar.CharacterItem)
            If Item1.Black = False OrElse Item2.Black OrElse Item3.Black = False Then
                ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                ie.StatusMessage = c.bey
                Return False
            End If

            If Item1.Width < Item2.Width * 2 OrElse Item1.Width < Item3.Width * 2 Then
                ie.StatusCode = StatusCodeTypes.Invalid_Start_Character
                ie.StatusMessage = c.bfa
                Return False
            End If

            Return True
        Catch
            ie.StatusCode = StatusCodeTypes.Invalid_Barcode
            ie.StatusMessage = c.bfc
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like the standard 2 of 5 check but needs at least 17 items, a 4-item start, a 3-item
    ''' stop and 10-item blocks counted from item 4. In each block only bars are graded, allowing at
    ''' most 2 wide and 3 medium ones.
    ''' </summary>
    Private Function Process_2of5Int_StartStop(ByVal RS As RowStatisticBar) As Boolean
        Dim BarSet As Boolean = True
        Dim SpaceSet As Boolean = False

        Dim ItemCount As Integer = RS.Items.Count - 1
        Dim iMinimumItemCount As Integer = 17
        Dim _BarMin As Integer = 0, _BarMean As Integer = 0, _BarMax As Integer = 0

        Get_Black_White_Pattern(RS, _BarMin, _BarMean, _BarMax)
        If _BarMean < 0 OrElse RS.Items.Count < iMinimumItemCount Then Return False

        ' start pattern
        If Analyze_2of5_StartStop_IsWhite(CType(RS.Items(0), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(1), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(2), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(3), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False Then
            Return False
        End If

        ' stop pattern
        If Analyze_2of5_StartStop_IsBlack(CType(RS.Items(ItemCount - 2), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(ItemCount - 1), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, SpaceSet) = False OrElse
            Analyze_2of5_StartStop_IsWhite(CType(RS.Items(ItemCount), RowStatisticBar.Item), _BarMin, _BarMean, _BarMax, BarSet) = False Then
            Return False
        End If

        ' each symbol pair may hold at most two wide bars
        Dim CurrentItem As RowStatisticBar.Item
        Dim StartCount As Integer = 4
        Dim StopCount As Integer = 3
        Dim SymbolCount As Integer = 10
        Dim Symbols As Integer = (RS.Items.Count - (StartCount + StopCount)) \ SymbolCount
        Dim WideCount As Integer = 0
        Dim MediumCount As Integer = 0
        Dim SymbolMin As Integer = -1
        Dim SymbolMax As Integer = -1
        Dim s As Integer = 0
        Do While s < Symbols
            WideCount = 0
            MediumCount = 0
            SymbolMin = -1
            SymbolMax = -1
            Dim t As Integer = 0
            Do While t < SymbolCount
                CurrentItem = CType(RS.Items(s * SymbolCount + t + StartCount), RowStatisticBar.Item)
                If SymbolMin < 0 OrElse CurrentItem.Width < SymbolMin Then
                    If CurrentItem.Black Then
                        SymbolMin = CurrentItem.Width
                    End If
                End If
                If SymbolMax < 0 OrElse CurrentItem.Width > SymbolMax Then
                    If CurrentItem.Black Then
                        SymbolMax = CurrentItem.Width
                    End If
                End If
                t += 1
            Loop
            t = 0
            Do While t < SymbolCount
                CurrentItem = CType(RS.Items(s * SymbolCount + t + StartCount), RowStatisticBar.Item)
                If CurrentItem.Width > SymbolMax - (SymbolMax - SymbolMin) \ 2 AndAlso CurrentItem.Black = BarSet Then
                    WideCount += 1
                ElseIf CurrentItem.Width > SymbolMin + (SymbolMax - SymbolMin) \ 2 AndAlso CurrentItem.Black = BarSet Then
                    MediumCount += 1
                End If
                t += 1
            Loop
            If WideCount > 2 OrElse MediumCount > 3 Then Return False
            s += 1
        Loop

        Return True
    End Function

#End Region

#Region " Code128 "

    ''' <summary>
    ''' Rejects rows whose item count is not a multiple of 6, or whose first bar is not wider than
    ''' the third by more than a third of its own width. With a first bar of 6 and a third of 3 it
    ''' continues; with 4 and 3 it stops. It then makes up to 18 attempts: for offsets 0, 1 and 2,
    ''' equal offsets on bars and spaces, on spaces only and on bars only, each without and then
    ''' with the width adjustment flag. It stops at the first success.
    ''' </summary>
    Public Function Process_Code128(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim Pass As Boolean = True
        Dim i As Integer = 0
        Try

            If RS.Items.Count Mod 6 <> 0 Then Return False

            Dim bar1 As RowStatisticBar.Item = CType(RS.Items(0), RowStatisticBar.Item)
            Dim bar2 As RowStatisticBar.Item = CType(RS.Items(2), RowStatisticBar.Item)
            If bar1.Width <= (bar2.Width + (bar1.Width \ 3)) Then Return False

            i = 0
            Do While i <= 2

                ' general case
                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, i, i, False)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                ' bar offset=0 / space offset=1
                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, 0, i, False)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                ' bar offset=1 / space offset=0
                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, i, 0, False)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                ' same offsets with the width adjustment enabled
                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, i, i, True)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, 0, i, True)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                Pass = Process_Code128_Iteration(RS, i, pBarcodeType, i, 0, True)
                If Pass Then Exit Do
                Update_Best(RS, BarcodeTypes.Code128)

                i += 1
            Loop

            Return Pass

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the table once per instance. Values 0 to 63 share one character in sets A and B.
    ''' Values 64 to 95 hold control characters in set A and lower-case letters and symbols in set
    ''' B. Values 96 to 106 hold ChrW(0) in both sets, because Analyze_Code128_Model treats them as
    ''' function, start and stop codes.
    ''' </summary>
    Private Sub Initialize_Code128()
        If mCode128Loaded Then Exit Sub
        mCode128Items.Clear()

        mCode128Items.Add(New Code128Item(0, c.bfe, " "c, " "c, 0))
        mCode128Items.Add(New Code128Item(1, c.bfg, "!"c, "!"c, 1))
        mCode128Items.Add(New Code128Item(2, c.bfi, """"c, """"c, 2))
        mCode128Items.Add(New Code128Item(3, c.bfk, "#"c, "#"c, 3))
        mCode128Items.Add(New Code128Item(4, c.bfm, "$"c, "$"c, 4))
        mCode128Items.Add(New Code128Item(5, c.bfo, "%"c, "%"c, 5))
        mCode128Items.Add(New Code128Item(6, c.bfq, "&"c, "&"c, 6))
        mCode128Items.Add(New Code128Item(7, c.bfs, "'"c, "'"c, 7))
        mCode128Items.Add(New Code128Item(8, c.bfu, "("c, "("c, 8))
        mCode128Items.Add(New Code128Item(9, c.bfw, ")"c, ")"c, 9))
        mCode128Items.Add(New Code128Item(10, c.bfy, "*"c, "*"c, 10))
        mCode128Items.Add(New Code128Item(11, c.bga, "+"c, "+"c, 11))
        mCode128Items.Add(New Code128Item(12, c.bgc, ","c, ","c, 12))
        mCode128Items.Add(New Code128Item(13, c.bge, "-"c, "-"c, 13))
        mCode128Items.Add(New Code128Item(14, c.bgg, "."c, "."c, 14))
        mCode128Items.Add(New Code128Item(15, c.bgi, "/"c, "/"c, 15))
        mCode128Items.Add(New Code128Item(16, c.bgk, "0"c, "0"c, 16))
        mCode128Items.Add(New Code128Item(17, c.bgm, "1"c, "1"c, 17))
        mCode128Items.Add(New Code128Item(18, c.bgo, "2"c, "2"c, 18))
        mCode128Items.Add(New Code128Item(19, c.bgq, "3"c, "3"c, 19))
        mCode128Items.Add(New Code128Item(20, c.bgs, "4"c, "4"c, 20))
        mCode128Items.Add(New Code128Item(21, c.bgu, "5"c, "5"c, 21))
        mCode128Items.Add(New Code128Item(22, c.bgw, "6"c, "6"c, 22))
        mCode128Items.Add(New Code128Item(23, c.bgy, "7"c, "7"c, 23))
        mCode128Items.Add(New Code128Item(24, c.bha, "8"c, "8"c, 24))
        mCode128Items.Add(New Code128Item(25, c.bhc, "9"c, "9"c, 25))
        mCode128Items.Add(New Code128Item(26, c.bhe, ":"c, ":"c, 26))
        mCode128Items.Add(New Code128Item(27, c.bhg, ";"c, ";"c, 27))
        mCode128Items.Add(New Code128Item(28, c.bhi, "<"c, "<"c, 28))
        mCode128Items.Add(New Code128Item(29, c.bhk, "="c, "="c, 29))
        mCode128Items.Add(New Code128Item(30, c.bhm, ">"c, ">"c, 30))
        mCode128Items.Add(New Code128Item(31, c.bho, "?"c, "?"c, 31))
        mCode128Items.Add(New Code128Item(32, c.bhq, "@"c, "@"c, 32))
        mCode128Items.Add(New Code128Item(33, c.bhs, "A"c, "A"c, 33))
        mCode128Items.Add(New Code128Item(34, c.bhu, "B"c, "B"c, 34))
        mCode128Items.Add(New Code128Item(35, c.bhw, "C"c, "C"c, 35))
        mCode128Items.Add(New Code128Item(36, c.bhy, "D"c, "D"c, 36))
        mCode128Items.Add(New Code128Item(37, c.bia, "E"c, "E"c, 37))
        mCode128Items.Add(New Code128Item(38, c.bic, "F"c, "F"c, 38))
        mCode128Items.Add(New Code128Item(39, c.bie, "G"c, "G"c, 39))
        mCode128Items.Add(New Code128Item(40, c.big, "H"c, "H"c, 40))
        mCode128Items.Add(New Code128Item(41, c.bii, "I"c, "I"c, 41))
        mCode128Items.Add(New Code128Item(42, c.bik, "J"c, "J"c, 42))
        mCode128Items.Add(New Code128Item(43, c.bim, "K"c, "K"c, 43))
        mCode128Items.Add(New Code128Item(44, c.bio, "L"c, "L"c, 44))
        mCode128Items.Add(New Code128Item(45, c.biq, "M"c, "M"c, 45))
        mCode128Items.Add(New Code128Item(46, c.bis, "N"c, "N"c, 46))
        mCode128Items.Add(New Code128Item(47, c.biu, "O"c, "O"c, 47))
        mCode128Items.Add(New Code128Item(48, c.biw, "P"c, "P"c, 48))
        mCode128Items.Add(New Code128Item(49, c.biy, "Q"c, "Q"c, 49))
        mCode128Items.Add(New Code128Item(50, c.bja, "R"c, "R"c, 50))
        mCode128Items.Add(New Code128Item(51, c.bjc, "S"c, "S"c, 51))
        mCode128Items.Add(New Code128Item(52, c.bje, "T"c, "T"c, 52))
        mCode128Items.Add(New Code128Item(53, c.bjg, "U"c, "U"c, 53))
        mCode128Items.Add(New Code128Item(54, c.bji, "V"c, "V"c, 54))
        mCode128Items.Add(New Code128Item(55, c.bjk, "W"c, "W"c, 55))
        mCode128Items.Add(New Code128Item(56, c.bjm, "X"c, "X"c, 56))
        mCode128Items.Add(New Code128Item(57, c.bjo, "Y"c, "Y"c, 57))
        mCode128Items.Add(New Code128Item(58, c.bjq, "Z"c, "Z"c, 58))
        mCode128Items.Add(New Code128Item(59, c.bjs, "["c, "["c, 59))
        mCode128Items.Add(New Code128Item(60, c.bju, "\"c, "\"c, 60))
        mCode128Items.Add(New Code128Item(61, c.bjw, "]"c, "]"c, 61))
        mCode128Items.Add(New Code128Item(62, c.bjy, "^"c, "^"c, 62))
        mCode128Items.Add(New Code128Item(63, c.bka, "_"c, "_"c, 63))
        mCode128Items.Add(New Code128Item(64, c.bkc, ChrW(0), "`"c, 64))
        mCode128Items.Add(New Code128Item(65, c.bke, ChrW(1), "a"c, 65))
        mCode128Items.Add(New Code128Item(66, c.bkg, ChrW(2), "b"c, 66))
        mCode128Items.Add(New Code128Item(67, c.bki, ChrW(3), "c"c, 67))
        mCode128Items.Add(New Code128Item(68, c.bkk, ChrW(4), "d"c, 68))
        mCode128Items.Add(New Code128Item(69, c.bkm, ChrW(5), "e"c, 69))
        mCode128Items.Add(New Code128Item(70, c.bko, ChrW(6), "f"c, 70))
        mCode128Items.Add(New Code128Item(71, c.bkq, ChrW(7), "g"c, 71))
        mCode128Items.Add(New Code128Item(72, c.bks, ChrW(8), "h"c, 72))
        mCode128Items.Add(New Code128Item(73, c.bku, ChrW(9), "i"c, 73))
        mCode128Items.Add(New Code128Item(74, c.bkw, ChrW(10), "j"c, 74))
        mCode128Items.Add(New Code128Item(75, c.bky, ChrW(11), "k"c, 75))
        mCode128Items.Add(New Code128Item(76, c.bla, ChrW(12), "l"c, 76))
        mCode128Items.Add(New Code128Item(77, c.blc, ChrW(13), "m"c, 77))
        mCode128Items.Add(New Code128Item(78, c.ble, ChrW(14), "n"c, 78))
        mCode128Items.Add(New Code128Item(79, c.blg, ChrW(15), "o"c, 79))
        mCode128Items.Add(New Code128Item(80, c.bli, ChrW(16), "p"c, 80))
        mCode128Items.Add(New Code128Item(81, c.blk, ChrW(17), "q"c, 81))
        mCode128Items.Add(New Code128Item(82, c.blm, ChrW(18), "r"c, 82))
        mCode128Items.Add(New Code128Item(83, c.blo, ChrW(19), "s"c, 83))
        mCode128Items.Add(New Code128Item(84, c.blq, ChrW(20), "t"c, 84))
        mCode128Items.Add(New Code128Item(85, c.bls, ChrW(21), "u"c, 85))
        mCode128Items.Add(New Code128Item(86, c.blu, ChrW(22), "v"c, 86))
        mCode128Items.Add(New Code128Item(87, c.blw, ChrW(23), "w"c, 87))
        mCode128Items.Add(New Code128Item(88, c.bly, ChrW(24), "x"c, 88))
        mCode128Items.Add(New Code128Item(89, c.bma, ChrW(25), "y"c, 89))
        mCode128Items.Add(New Code128Item(90, c.bmc, ChrW(26), "z"c, 90))
        mCode128Items.Add(New Code128Item(91, c.bme, ChrW(27), "{"c, 91))
        mCode128Items.Add(New Code128Item(92, c.bmg, ChrW(28), "|"c, 92))
        mCode128Items.Add(New Code128Item(93, c.bmi, ChrW(29), "}"c, 93))
        mCode128Items.Add(New Code128Item(94, c.bmk, ChrW(30), "~"c, 94))
        mCode128Items.Add(New Code128Item(95, c.bmm, ChrW(0), ChrW(127), 95))
        mCode128Items.Add(New Code128Item(96, c.bmo, ChrW(0), ChrW(0), 96))
        mCode128Items.Add(New Code128Item(97, c.bmr, ChrW(0), ChrW(0), 97))
        mCode128Items.Add(New Code128Item(98, c.bmt, ChrW(0), ChrW(0), 98))
        mCode128Items.Add(New Code128Item(99, c.bmv, ChrW(0), ChrW(0), 99))
        mCode128Items.Add(New Code128Item(100, c.bmx, ChrW(0), ChrW(0), 100))
        mCode128Items.Add(New Code128Item(101, c.bmz, ChrW(0), ChrW(0), 101))
        mCode128Items.Add(New Code128Item(102, c.bnb, ChrW(0), ChrW(0), 102))
        mCode128Items.Add(New Code128Item(103, c.bnd, ChrW(0), ChrW(0), 103))
        mCode128Items.Add(New Code128Item(104, c.bnf, ChrW(0), ChrW(0), 104))
        mCode128Items.Add(New Code128Item(105, c.bnh, ChrW(0), ChrW(0), 105))
        mCode128Items.Add(New Code128Item(106, c.bnj, ChrW(0), ChrW(0), 106))

        mCode128Loaded = True

    End Sub

    ''' <summary>
    ''' One Code 128 attempt: items are cut into characters of 6 and widened by the offsets, and the
    ''' narrowest widths are recorded for the row and each character, overall and for bars and
    ''' spaces apart. Each character starts in the set the previous one left, is converted until it
    ''' gives 11 modules and is looked up. The checksum is then checked and the value extracted. The
    ''' attempt passes only with a non-blank value and status No_Error.
    ''' </summary>
    Private Function Process_Code128_Iteration(ByVal RS As RowStatisticBar, ByVal pOffset As Integer, ByVal pBarcodeType As BarcodeTypes, ByVal pBlackOffset As Integer, ByVal pWhiteOffset As Integer, ByVal BlackWhiteFlag As Boolean) As Boolean

        Dim j As Integer = 0
        Dim ItemCount As Integer = 0
        Dim i As Integer = 0
        Dim Min As Integer = 0
        Dim Pass As Boolean = True
        Dim TestCodeItem As New Code128Item(0, "", " "c, " "c, 0)
        Dim ci As New RowStatisticBar.Character

        Try

            Clear_Results(RS)

            RS.NarrowWidth = -1
            RS.NarrowWidth_Black = -1
            RS.NarrowWidth_White = -1

            i = 0
            Do While i < RS.Items.Count
                Dim IT As RowStatisticBar.Item = CType(RS.Items(i), RowStatisticBar.Item)
                If (i Mod 6) = 0 Then
                    ci = New RowStatisticBar.Character
                    ci.Sequence = j : j += 1
                    Min = 0
                    RS.Characters.Add(ci)
                    ci.NarrowWidth = -1
                    ci.NarrowWidth_Black = -1
                    ci.NarrowWidth_White = -1
                    ci.WidthSum = 0
                End If
                IT = CType(RS.Items(i), RowStatisticBar.Item)
                Dim ItemChar1 As New RowStatisticBar.CharacterItem
                ItemChar1.Sequence = Min : Min += 1

                If IT.Black = False Then
                    ItemChar1.Width = IT.Width + pWhiteOffset
                Else
                    ItemChar1.Width = IT.Width + pBlackOffset
                End If
                ItemChar1.Black = IT.Black

                ci.CharacterItems.Add(ItemChar1)
                If RS.NarrowWidth < 0 OrElse ItemChar1.Width < RS.NarrowWidth Then
                    RS.NarrowWidth = ItemChar1.Width
                End If
                If RS.NarrowWidth_Black < 0 OrElse (ItemChar1.Width < RS.NarrowWidth_Black AndAlso ItemChar1.Black) Then
                    RS.NarrowWidth_Black = ItemChar1.Width
                End If
                If RS.NarrowWidth_White < 0 OrElse (ItemChar1.Width < RS.NarrowWidth_White AndAlso ItemChar1.Black = False) Then
                    RS.NarrowWidth_White = ItemChar1.Width
                End If

                If ci.NarrowWidth < 0 OrElse ItemChar1.Width < ci.NarrowWidth Then
                    ci.NarrowWidth = ItemChar1.Width
                End If
                If ci.NarrowWidth_Black < 0 OrElse (ItemChar1.Width < ci.NarrowWidth_Black AndAlso ItemChar1.Black) Then
                    ci.NarrowWidth_Black = ItemChar1.Width
                End If
                If ci.NarrowWidth_White < 0 OrElse (ItemChar1.Width < ci.NarrowWidth_White AndAlso ItemChar1.Black = False) Then
                    ci.NarrowWidth_White = ItemChar1.Width
                End If

                ci.WidthSum += ItemChar1.Width
                i += 1
            Loop

            ' The starting set comes from the requested type; plain Code128 starts in set A until
            ' a start character sets its own.
            Dim pEncoding As Integer = Get_Code128_Default_Encoding(pBarcodeType)
            ItemCount = RS.Characters.Count

            Dim g As Integer = 0
            Do While g < ItemCount
                ci = CType(RS.Characters(g), RowStatisticBar.Character)
                ci.CharacterSet = pEncoding
                ci.CharacterSet2 = pEncoding

                ' fixed bar/space with narrow width
                Pass = Analyze_Code128_Widths(RS, ci, RS.NarrowWidth, RS.NarrowWidth, BlackWhiteFlag)
                ' The width choices go from broad to narrow: the row's narrowest element, the
                ' character's narrowest element, the row's narrowest bar with the character's
                ' narrowest space, both per character, and last the character's narrowest bar for
                ' spaces too.
                If Pass = False AndAlso RS.NarrowWidth <> ci.NarrowWidth Then Pass = Analyze_Code128_Widths(RS, ci, ci.NarrowWidth, ci.NarrowWidth, BlackWhiteFlag)

                ' fixed bar/space with black width and white width
                If Pass = False Then Pass = Analyze_Code128_Widths(RS, ci, RS.NarrowWidth_Black, ci.NarrowWidth_White, BlackWhiteFlag)
                If Pass = False Then Pass = Analyze_Code128_Widths(RS, ci, ci.NarrowWidth_Black, ci.NarrowWidth_White, BlackWhiteFlag)

                ' fixed bar/space with black width only
                If Pass = False Then Pass = Analyze_Code128_Widths(RS, ci, ci.NarrowWidth_Black, ci.NarrowWidth_Black, BlackWhiteFlag)

                ' The lookup runs even when no choice gave 11 modules, so such a character fails
                ' inside Analyze_Code128_Model and its status becomes the row's.
                Pass = Analyze_Code128_Model(ci)

                If Pass Then
                    ' Only a set chosen by a start or a code change carries to the next character.
                    ' A shift changes CharacterSet2, which affects only the next character in
                    ' Process_Code128_Extract.
                    pEncoding = ci.CharacterSet
                Else
                    RS.StatusCode = ci.StatusCode
                    RS.StatusMessage = ci.StatusMessage
                End If
                g += 1
            Loop

            Pass = Process_Code128_CheckSum(RS)

            Process_Code128_Extract(RS)
            If RS.BarcodeValue.Trim.Length = 0 OrElse RS.StatusCode <> StatusCodeTypes.No_Error Then
                Pass = False
            End If

            Return Pass

        Catch err As Exception
            Dim i2 As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Converts each element with the bar or space narrow width and a wide offset of -1, 0 and then
    ''' 1, stopping at the first string of 11 modules. With narrow width 2, widths 4, 2, 2, 4, 6, 4
    ''' give 2+1+1+2+3+2 = 11 at offset 0. When BlackWhiteFlag is set, a string from
    ''' Adjust_Code128_Widths is also accepted if it has 11 characters.
    ''' </summary>
    Private Function Analyze_Code128_Widths(ByVal RS As RowStatisticBar, ByVal pCI As RowStatisticBar.Character, ByVal pBarNarrowWidth As Integer, ByVal pSpaceNarrowWidth As Integer, ByVal BlackWhiteFlag As Boolean) As Boolean
        Dim CIT As RowStatisticBar.CharacterItem
        Dim Value As String = ""
        Dim ItemCount As Integer = pCI.CharacterItems.Count

        Dim v As Integer = -1
        Do While v <= 1
            pCI.BinaryValues = ""
            Dim x As Integer = 0
            Do While x < ItemCount
                CIT = CType(pCI.CharacterItems(x), RowStatisticBar.CharacterItem)
                If CIT.Black Then
                    Value = Get_Binary_Value(pBarNarrowWidth, CIT.Black, CIT.Width, v)
                Else
                    Value = Get_Binary_Value(pSpaceNarrowWidth, CIT.Black, CIT.Width, v)
                End If
                pCI.BinaryValues = pCI.BinaryValues.Trim & Value.Trim
                x += 1
            Loop

            If pCI.BinaryValues.Trim.Length = 11 Then
                Exit Do
            End If

            If BlackWhiteFlag Then
                Value = Adjust_Code128_Widths(RS, pCI, pBarNarrowWidth, pSpaceNarrowWidth, v)
                If Value.Length = 11 Then
                    pCI.BinaryValues = Value
                    Return True
                End If
            End If

            v += 1
        Loop

        If pCI.BinaryValues.Trim.Length <> 11 Then Return False

        Return True
    End Function

    Private Function Adjust_Code128_Widths(ByVal RS As RowStatisticBar, ByVal pCI As RowStatisticBar.Character, ByVal pBarNarrowWidth As Integer, ByVal pSpaceNarrowWidth As Integer, ByVal pOffset As Integer) As String
        Dim i As Integer = pCI.CharacterItems.Count
        Return ""
    End Function

    ''' <summary>
    ''' Finds the table entry whose module string equals the character's and records its value as
    ''' CodeIndex; values 0 to 95 are data. Values 96 and 97 are function keys 3 and 2 outside set
    ''' C. 98 shifts between A and B through CharacterSet2, and 99 switches to C unless already in
    ''' C. 100 and 101 switch to B or A, or act as function key 4 in their own set. 102 is function
    ''' key 1, 103 to 105 are starts that fix the set, and 106 is the stop.
    ''' </summary>
    Private Function Analyze_Code128_Model(ByRef pCI As RowStatisticBar.Character) As Boolean
        Dim BV As String = pCI.BinaryValues.Trim
        Dim ElementCount As Integer = mCode128Items.Count
        Dim FirstFunctionCode As Integer = 96
        Dim FirstDataCode As Integer = 0
        Dim LastDataCode As Integer = 95
        Dim Found As Boolean = False
        Dim i As Integer = 0
        Dim ObjCodeItem As New Code128Item(-1, "", " "c, " "c, 32)

        i = 0
        Do While i < ElementCount
            ObjCodeItem = CType(mCode128Items(i), Code128Item)
            If ObjCodeItem.Encoding = BV Then Found = True : Exit Do
            i += 1
        Loop

        ' An unknown string sets Unable_To_Translate and CodeIndex 0, so the later table lookups
        ' by CodeIndex still find an entry.
        If ObjCodeItem.CodeValue < 0 OrElse Found = False Then
            pCI.StatusCode = StatusCodeTypes.Unable_To_Translate
            pCI.StatusMessage = c.bnl
            pCI.CodeIndex = 0
            Return False
        End If

        pCI.CodeIndex = ObjCodeItem.CodeValue

        If ObjCodeItem.CodeValue >= FirstDataCode AndAlso ObjCodeItem.CodeValue <= LastDataCode Then
            pCI.CharacterType = CharacterTypes.DataCharacter
            Return True
        End If

        If ObjCodeItem.CodeValue >= FirstFunctionCode Then
            Select Case ObjCodeItem.CodeValue
                Case 96 ' FNC3 outside charset C
                    pCI.CharacterType = CharacterTypes.DataCharacter
                    If pCI.CharacterSet <> CodeSetC Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.FunctionKey
                        pCI.ActionValue = 3
                    End If
                Case 97 ' FNC2 outside charset C
                    pCI.CharacterType = CharacterTypes.DataCharacter
                    If pCI.CharacterSet <> CodeSetC Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.FunctionKey
                        pCI.ActionValue = 2
                    End If
                Case 98 ' shift
                    pCI.CharacterType = CharacterTypes.DataCharacter
                    If pCI.CharacterSet = CodeSetA Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.CharacterSet2 = CodeSetB
                        pCI.ActionType = Code128Actions.Shift
                    End If
                    If pCI.CharacterSet = CodeSetB Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.CharacterSet2 = CodeSetA
                        pCI.ActionType = Code128Actions.Shift
                    End If
                Case 99 'charset C
                    pCI.CharacterType = CharacterTypes.DataCharacter
                    If pCI.CharacterSet <> CodeSetC Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.Code
                        pCI.CharacterSet = CodeSetC
                    End If
                Case 100 'charset B
                    If pCI.CharacterSet = CodeSetB Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.FunctionKey
                        pCI.ActionValue = 4
                    End If
                    If pCI.CharacterSet = CodeSetA OrElse pCI.CharacterSet = CodeSetC Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.Code
                        pCI.CharacterSet = CodeSetB
                    End If
                Case 101 'charset A
                    If pCI.CharacterSet = CodeSetA Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.FunctionKey
                        pCI.ActionValue = 4
                    End If
                    If pCI.CharacterSet = CodeSetB OrElse pCI.CharacterSet = CodeSetC Then
                        pCI.CharacterType = CharacterTypes.FunctionCharacter
                        pCI.ActionType = Code128Actions.Code
                        pCI.CharacterSet = CodeSetA
                    End If
                Case 102
                    pCI.CharacterType = CharacterTypes.FunctionCharacter
                    pCI.ActionType = Code128Actions.FunctionKey
                    pCI.ActionValue = 1
                Case CodeSetA
                    pCI.CharacterType = CharacterTypes.StartCharacter
                    pCI.CharacterSet = CodeSetA
                Case CodeSetB
                    pCI.CharacterType = CharacterTypes.StartCharacter
                    pCI.CharacterSet = CodeSetB
                Case CodeSetC
                    pCI.CharacterType = CharacterTypes.StartCharacter
                    pCI.CharacterSet = CodeSetC
                Case CodeStop
                    pCI.CharacterType = CharacterTypes.StopCharacter
                Case Else
                    pCI.StatusCode = StatusCodeTypes.Unable_To_Translate
                    pCI.StatusMessage = c.bnn
                    Found = False
            End Select
        End If
        Return Found
    End Function

    ''' <summary>
    ''' Takes the last character as the checksum, or the one before it when the last is a stop, and
    ''' recomputes it mod 103. A leading start counts its value once; every later character that is
    ''' neither stop nor checksum counts its value times 1, 2, 3 and so on. For start 104 followed
    ''' by 33 and 34, the sum is 104 + 33 + 68 = 205, so the checksum must be 102. Fewer than 3
    ''' characters return False.
    ''' </summary>
    Private Function Process_Code128_CheckSum(ByVal RS As RowStatisticBar) As Boolean
        Dim i As RowStatisticBar = RS
        Dim CI As RowStatisticBar.Character
        Dim CICheckSum As RowStatisticBar.Character
        Dim ObjCodeItem As New Code128Item(0, "", " "c, " "c, 0)
        Dim CheckSum As Integer = 0
        Dim ItemCount As Integer = RS.Characters.Count
        Dim Processed As Boolean = True
        Dim w As Integer = 0

        If mChecksum = TriState.False Then Return True

        Try
            If ItemCount < 3 Then Return False

            CICheckSum = CType(RS.Characters(ItemCount - 1), RowStatisticBar.Character)
            If CICheckSum.CharacterType = CharacterTypes.StopCharacter Then
                CICheckSum = CType(RS.Characters(ItemCount - 2), RowStatisticBar.Character)
            End If
            CICheckSum.CheckSum = 0
            CICheckSum.CharacterType = CharacterTypes.CheckSumCharacter

            Dim CheckSumMultiplier As Integer = 1
            w = 0
            Do While w < ItemCount
                CI = CType(i.Characters(w), RowStatisticBar.Character)
                ' Indexing the table by CodeIndex works because the list position equals the code
                ' value.
                ObjCodeItem = CType(mCode128Items(CI.CodeIndex), Code128Item)
                If CI.CharacterType = CharacterTypes.StartCharacter AndAlso w = 0 Then
                    CI.CheckSum = ObjCodeItem.CharC
                ElseIf CI.CharacterType <> CharacterTypes.StopCharacter AndAlso CI.CharacterType <> CharacterTypes.CheckSumCharacter Then
                    CI.CheckSum = ObjCodeItem.CharC * CheckSumMultiplier
                    CheckSumMultiplier += 1
                End If
                w += 1
            Loop

            w = 0
            Do While w < ItemCount
                CI = CType(RS.Characters(w), RowStatisticBar.Character)
                CheckSum += CI.CheckSum
                w += 1
            Loop
            i.CheckSum = CheckSum Mod 103

            i.CheckSumValue = CICheckSum.CharacterValue

            ' With True a mismatch fails the row; with Ignore the checksum character becomes data
            ' and is output like one.
            If mChecksum = TriState.True AndAlso i.CheckSum <> CICheckSum.CodeIndex Then
                i.StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
                i.StatusMessage = c.bnp
                Processed = False
            ElseIf mChecksum = TriState.Ignore AndAlso i.CheckSum <> CICheckSum.CodeIndex Then
                CICheckSum.CharacterType = CharacterTypes.DataCharacter
            End If

            Return Processed

        Catch err As Exception
            Dim k1 As String = err.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends each character's text to BarcodeValue in order. Data characters, and the checksum
    ''' when DisplayChecksum is set, use CharA, CharB or the set C value according to the set; a
    ''' shift applies to the next data or checksum character only. Set C values are written as two
    ''' digits, so value 7 becomes "07". Start, stop and function characters add nothing, and an
    ''' untranslated character gets the error character as its value but is not appended.
    ''' </summary>
    Private Function Process_Code128_Extract(ByVal RS As RowStatisticBar) As Int32
        Dim i As RowStatisticBar = RS
        Dim CI As RowStatisticBar.Character
        Dim ObjCodeItem As Code128Item
        Dim p As Boolean = False
        Dim tCharSet As Integer = 0
        Dim ValidStartSet As Integer = 0
        Dim CharSet As Integer = 0

        i.CheckSumValue = ""
        Dim ItemCount As Integer = i.Characters.Count
        Dim Station As Integer = 0

        Do While Station < ItemCount
            CI = CType(i.Characters(Station), RowStatisticBar.Character)
            ObjCodeItem = CType(mCode128Items(CI.CodeIndex), Code128Item)
            ' Invalid characters are written as the error character when one is set.
            If CI.CharacterType = CharacterTypes.InvalidCharacter Then
                If mErrorCharacter.ToString.Trim.Length > 0 Then
                    CI.CharacterValue = mErrorCharacter.ToString.Trim
                End If
                i.BarcodeValue = i.BarcodeValue & CI.CharacterValue

            ElseIf CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.CheckSumCharacter OrElse CI.CharacterType = CharacterTypes.FunctionCharacter Then
                ' data and check sum (start and stop chars are not processed)
                If CI.StatusCode = StatusCodeTypes.Unable_To_Translate Then
                    If mErrorCharacter.ToString.Trim.Length > 0 Then
                        CI.CharacterValue = mErrorCharacter.ToString.Trim
                    End If
                ElseIf CI.CharacterType = CharacterTypes.DataCharacter OrElse CI.CharacterType = CharacterTypes.CheckSumCharacter Then
                    If p Then
                        CharSet = tCharSet
                        p = False
                    Else
                        CharSet = CI.CharacterSet
                    End If

                    Select Case CharSet
                        Case CodeSetA 'CharacterSetA
                            CI.CharacterUnit = ObjCodeItem.CharA
                        Case CodeSetB ' CharacterSetB
                            CI.CharacterUnit = ObjCodeItem.CharB
                        Case CodeSetC ' CharacterSetC
                            CI.CharacterUnit = ChrW(ObjCodeItem.CharC)
                    End Select

                    CI.CharacterValue = CI.CharacterUnit.ToString
                    If CI.CharacterType = CharacterTypes.DataCharacter OrElse (CI.CharacterType = CharacterTypes.CheckSumCharacter AndAlso mDisplayChecksum) Then
                        If CI.CharacterSet = CodeSetC Then
                            ' The two-digit form is chosen from the character's own CharacterSet,
                            ' while the text came from CharSet, which a shift may have changed.
                            i.BarcodeValue = i.BarcodeValue & CByte(AscW(CI.CharacterUnit)).ToString("00")
                        Else
                            i.BarcodeValue = i.BarcodeValue & CI.CharacterUnit.ToString
                        End If
                    End If
                    If CI.CharacterType = CharacterTypes.CheckSumCharacter AndAlso (mChecksum = TriState.Ignore OrElse mChecksum = TriState.True) Then
                        If CI.CharacterSet = CodeSetC Then
                            i.CheckSumValue = CByte(AscW(CI.CharacterUnit)).ToString("00")
                        Else
                            i.CheckSumValue = CI.CharacterUnit.ToString
                        End If
                    End If
                ElseIf CI.ActionType = Code128Actions.Shift Then
                    ' handle set shift
                    p = True
                    tCharSet = CI.CharacterSet2
                End If
            End If
            Station += 1
        Loop

        Return ValidStartSet
    End Function

    ''' <summary>
    ''' Returns 103 for Code128 and Code128A, 104 for Code128B, 105 for Code128C and 0 for any other
    ''' type.
    ''' </summary>
    Private Function Get_Code128_Default_Encoding(ByVal pBarcodeType As BarcodeTypes) As Integer
        Dim CharacterSet As Integer = 0

        If pBarcodeType = BarcodeTypes.Code128 Then
            CharacterSet = CodeSetA
        End If

        If pBarcodeType = BarcodeTypes.Code128A Then
            CharacterSet = CodeSetA
        End If

        If pBarcodeType = BarcodeTypes.Code128B Then
            CharacterSet = CodeSetB
        End If

        If pBarcodeType = BarcodeTypes.Code128C Then
            CharacterSet = CodeSetC
        End If

        Return CharacterSet
    End Function

#End Region

#Region " Code39, Extended Code39 "
    ''' <summary>
    ''' Names the character codes 0 to 127 in order.
    ''' </summary>
    Private Enum AsciiCodes
        NUL = 0
        SOH = 1
        STX = 2
        ETX = 3
        EOT = 4
        ENQ = 5
        ACK = 6
        BEL = 7
        BS = 8
        HT = 9
        LF = 10
        VT = 11
        FF = 12
        CR = 13
        SO = 14
        [SI] = 15
        DLE = 16
        DC1 = 17
        DC2 = 18
        DC3 = 19
        DC4 = 20
        NAK = 21
        [SYN] = 22
        ETB = 23
        CAN = 24
        EM = 25
        [SUB] = 26
        ESC = 27
        FS = 28
        GS = 29
        RS = 30
        YS = 31
        Space = 32
        ExclamationMark = 33
        DoubleQuote = 34
        HashMark = 35
        DollarSign = 36
        PercentSign = 37
        Ampersand = 38
        SingleQuote = 39
        LeftParenthesis = 40
        RightParenthesis = 41
        Astericks = 42
        PlusSign = 43
        Comma = 44
        Dash = 45
        Period = 46
        ForwardSlash = 47
        Number_0 = 48
        Number_1 = 49
        Number_2 = 50
        Number_3 = 51
        Number_4 = 52
        Number_5 = 53
        Number_6 = 54
        Number_7 = 55
        Number_8 = 56
        Number_9 = 57
        Colon = 58
        SemiColon = 59
        LessThan = 60
        [Equal] = 61
        GreaterThan = 62
        QuestionMark = 63
        [AtSign] = 64
        Upper_A = 65
        Upper_B = 66
        Upper_C = 67
        Upper_D = 68
        Upper_E = 69
        Upper_F = 70
        Upper_G = 71
        Upper_H = 72
        Upper_I = 73
        Upper_J = 74
        Upper_K = 75
        Upper_L = 76
        Upper_M = 77
        Upper_N = 78
        Upper_O = 79
        Upper_P = 80
        Upper_Q = 81
        Upper_R = 82
        Upper_S = 83
        Upper_T = 84
        Upper_U = 85
        Upper_V = 86
        Upper_W = 87
        Upper_X = 88
        Upper_Y = 89
        Upper_Z = 90
        LeftBracket = 91
        BackwardSlash = 92
        RightBracket = 93
        Carrot = 94
        Underscore = 95
        Apostrophe = 96
        Lower_a = 97
        Lower_b = 98
        Lower_c = 99
        Lower_d = 100
        Lower_e = 101
        Lower_f = 102
        Lower_g = 103
        Lower_h = 104
        Lower_i = 105
        Lower_j = 106
        Lower_k = 107
        Lower_l = 108
        Lower_m = 109
        Lower_n = 110
        Lower_o = 111
        Lower_p = 112
        Lower_q = 113
        Lower_r = 114
        Lower_s = 115
        Lower_t = 116
        Lower_u = 117
        Lower_v = 118
        Lower_w = 119
        Lower_x = 120
        Lower_y = 121
        Lower_z = 122
        LeftBrace = 123
        Line = 124
        RightBrace = 125
        Tilde = 126
        DEL = 127
    End Enum

    ''' <summary>
    ''' Decodes a Code 39 row: items are cut into 9-element characters, the three widest elements of
    ''' each are marked wide, and the module strings are looked up. Start and stop are typed by
    ''' position, the row is checked for at least three characters, and start/stop and checksum
    ''' rules are applied. The value is then assembled, and for Code39Extended it is passed through
    ''' the full ASCII translation.
    ''' </summary>
    Public Function Process_Code39(ByVal RS As RowStatisticBar, ByVal pBarcodeType As BarcodeTypes) As Boolean
        Dim j As Integer = 0
        Dim ItemCount As Integer = 0
        Dim i As Integer = 0
        Dim Min As Integer = 0
        Dim Processed As Boolean = True
        Dim Pass As Boolean = True
        Dim CI As New RowStatisticBar.Character
        Dim CIT As RowStatisticBar.CharacterItem

        Try
            Pass = Process_Code39_StartStop(RS)
            If Pass = False Then Return False

            mText = ""

            i = 0
            Do While i < RS.Count
                ' Each item whose index is a multiple of 10 begins a new character and is itself
                ' skipped, so characters take items 1 to 9, 11 to 19 and so on.
                If (i Mod 10) = 0 Then
                    CI = New RowStatisticBar.Character
                    CI.Sequence = j : j += 1
                    Min = -1
                    RS.Characters.Add(CI)
                    i += 1
                End If
                Dim IT As RowStatisticBar.Item = CType(RS.Items(i), RowStatisticBar.Item)
                CIT = New RowStatisticBar.CharacterItem
                CIT.Sequence = Min : Min += 1
                CIT.Width = IT.Width
                CIT.Black = IT.Black
                CI.CharacterItems.Add(CIT)
                i += 1
            Loop

            ItemCount = RS.Characters.Count
            Dim m As Integer = 0
            Do While m < ItemCount
                CI = CType(RS.Characters(m), RowStatisticBar.Character)
                ' A trailing character with fewer than 3 elements is marked untranslatable and the
                ' wide marking stops there, leaving any later characters unmarked.
                If CI.CharacterItems.Count < 3 Then
                    CI.StatusCode = StatusCodeTypes.Unable_To_Translate
                    CI.StatusMessage = c.bnr
                    Exit Do
                End If
                CI.CharacterItems.Sort(New CharacterItemSort(CharacterItemSort.SortOrder.WidthDesc)) ' sorted by width
                Dim n As Integer = 0
                Do While n < 3
                    CIT = CType(CI.CharacterItems(n), RowStatisticBar.CharacterItem)
                    CIT.Wide = True
                    n += 1
                Loop
                CI.CharacterItems.Sort(New CharacterItemSort(CharacterItemSort.SortOrder.SequenceAsc)) ' sorted by position
                m += 1
            Loop

            Dim BV As String = ""
            Dim p As Integer = 0
            Do While p < ItemCount
                CI = CType(RS.Characters(p), RowStatisticBar.Character)
                CI.BinaryValues = ""
                Dim q1 As Integer = CI.CharacterItems.Count
                Dim q2 As Integer = 0
                Do While q2 < q1
                    CIT = CType(CI.CharacterItems(q2), RowStatisticBar.CharacterItem)
                    ' A black element becomes "1" and a white one "0", doubled when wide, so a
                    ' character with three wide elements gives 12 symbols.
                    If CIT.Black = True Then
                        BV = "1"
                    Else
                        BV = "0"
                    End If
                    If CIT.Wide Then
                        BV = BV.Trim & BV.Trim
                    End If
                    CI.BinaryValues = CI.BinaryValues.Trim & BV.Trim
                    q2 += 1
                Loop

                Pass = Analyze_Code39(CI)
                If Pass = False Then
                    RS.StatusCode = CI.StatusCode : RS.StatusMessage = CI.StatusMessage : Processed = False
                End If

                ' Only the first and last character can be start or stop; the start/stop character
                ' anywhere else becomes InvalidCharacter. When the setting is a space, the test is
                ' skipped and every character is data.
                If mStartStopCharacter.Trim.Length > 0 AndAlso CI.CharacterValue = mStartStopCharacter Then
                    If p = 0 Then
                        CI.CharacterType = CharacterTypes.StartCharacter
                    ElseIf p = ItemCount - 1 Then
                        CI.CharacterType = CharacterTypes.StopCharacter
                    Else
                        CI.CharacterType = CharacterTypes.InvalidCharacter
                    End If
                Else
                    CI.CharacterType = CharacterTypes.DataCharacter
                End If

                ' RS.CheckSum collects every character's value, start, stop and the check
                ' candidate included; Process_Code39_CheckSum subtracts the candidate again.
                RS.CheckSum += CI.CheckSum
                p += 1
            Loop

            ' Too few counted characters mark the row Deleted with
            ' Results_Less_Than_Three_Characters, unless an earlier error already set the status.
            ItemCount = Get_Character_Count(RS, c.bnt)
            If ItemCount < 3 AndAlso RS.StatusCode = StatusCodeTypes.No_Error Then
                RS.StatusCode = StatusCodeTypes.Results_Less_Than_Three_Characters
                RS.StatusMessage = c.bnv
                RS.Deleted = True
                Processed = False
            End If


            ' Verify start/stop
            Process_Code39_StartStopVerify(RS)

            Pass = Process_Code39_CheckSum(RS)
            If Pass = False Then Processed = False

            ' The raw value keeps data characters, start and stop when StartStopCodesDisplay is
            ' set, and the checksum when DisplayChecksum is set. BarcodeValue copies it.
            RS.BarcodeRawValue = ""
            Dim q As Integer = 0
            Do While q < ItemCount
                CI = CType(RS.Characters(q), RowStatisticBar.Character)
                If CI.CharacterType = CharacterTypes.DataCharacter Then
                    RS.BarcodeRawValue = RS.BarcodeRawValue & CI.CharacterValue
                Else
                    If mStartStopDisplay Then
                        If CI.CharacterType = CharacterTypes.StartCharacter OrElse CI.CharacterType = CharacterTypes.StopCharacter Then
                            RS.BarcodeRawValue = RS.BarcodeRawValue & CI.CharacterValue
                            q += 1
                            Continue Do
                        End If
                    End If
                    If mDisplayChecksum AndAlso CI.CharacterType = CharacterTypes.CheckSumCharacter Then
                        RS.BarcodeRawValue = RS.BarcodeRawValue & CI.CharacterValue
                    End If
                End If

                q += 1
            Loop

            RS.BarcodeValue = RS.BarcodeRawValue

            If pBarcodeType = BarcodeTypes.Code39Extended Then
                ItemCount = RS.Characters.Count
                RS.BarcodeValue = ""
                If RS.BarcodeRawValue.Trim.Length > 0 Then
                    RS.BarcodeValue = Process_Code39_ExtendCharacters(RS.BarcodeRawValue)
                End If
            End If

            Return Processed

        Catch err As Exception
            RS.StatusCode = StatusCodeTypes.Invalid_Barcode
            RS.StatusMessage = err.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When StartStopCodesRequired is set, a first character that is not a start or a last
    ''' character that is not a stop sets the row status, giving Invalid_Start_Stop_Characters when
    ''' both fail. Inner characters equal to the start/stop character are typed InvalidCharacter
    ''' whether or not the setting is on. Exceptions are rethrown as OCR_Exception.
    ''' </summary>
    Private Sub Process_Code39_StartStopVerify(ByVal RS As RowStatisticBar)
        Try

            With RS
                Dim CI As RowStatisticBar.Character
                Dim Station As Integer
                Dim ItemCount As Integer = .Characters.Count
                Station = 0
                Do While Station < ItemCount
                    CI = CType(.Characters(Station), RowStatisticBar.Character)
                    If Station = 0 AndAlso CI.CharacterType <> CharacterTypes.StartCharacter AndAlso mStartStopRequired Then
                        CI.StatusCode = StatusCodeTypes.Invalid_Start_Character
                        .StatusCode = StatusCodeTypes.Invalid_Start_Character
                        .StatusMessage = c.bnx
                    End If

                    If Station = ItemCount - 1 AndAlso CI.CharacterType <> CharacterTypes.StopCharacter AndAlso mStartStopRequired Then
                        CI.StatusCode = StatusCodeTypes.Invalid_Stop_Character
                        If .StatusCode = StatusCodeTypes.Invalid_Start_Character Then
                            .StatusCode = StatusCodeTypes.Invalid_Start_Stop_Characters
                        Else
                            .StatusCode = StatusCodeTypes.Invalid_Stop_Character
                        End If
                        .StatusMessage = c.bnz
                    End If
                    If Station > 0 AndAlso Station < ItemCount - 1 AndAlso CI.CharacterValue = mStartStopCharacter Then
                        CI.CharacterType = CharacterTypes.InvalidCharacter
                    End If
                    Station += 1
                Loop

            End With

        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when Checksum is not False and the status is still No_Error. The candidate is the
    ''' second-to-last character, and the check value is the other characters' sum mod 43. With data
    ''' A (10) and B (11) and a candidate of 21, the total 42 minus 21 gives 21, a match, so the
    ''' candidate is typed CheckSumCharacter. With True a mismatch also marks it and fails the row;
    ''' with Ignore a mismatched candidate stays data.
    ''' </summary>
    Private Function Process_Code39_CheckSum(ByVal RS As RowStatisticBar) As Boolean
        Dim CICheckSum1 As RowStatisticBar.Character
        Dim Processed As Boolean = True
        Dim x As Int32
        If mChecksum = TriState.False OrElse RS.StatusCode <> StatusCodeTypes.No_Error Then Return Processed

        With RS
            CICheckSum1 = CType(.Characters(.Characters.Count - 2), RowStatisticBar.Character)
            x = Get_Code39_CheckSum(.CheckSum - CICheckSum1.CheckSum)

            If mChecksum = TriState.True AndAlso x <> CICheckSum1.CheckSum Then

                CICheckSum1.CharacterType = CharacterTypes.CheckSumCharacter
                .CheckSumValue = CICheckSum1.CharacterValue

                .StatusCode = StatusCodeTypes.Invalid_CheckSum_Value
                .StatusMessage = c.bob & CICheckSum1.CheckSum.ToString & c.bod & x
                Processed = False
            ElseIf x = CICheckSum1.CheckSum Then

                CICheckSum1.CharacterType = CharacterTypes.CheckSumCharacter
                .CheckSumValue = CICheckSum1.CharacterValue

            End If
        End With
        Return Processed
    End Function

    ''' <summary>
    ''' Remainder of pValue divided by 43; Visual Basic Mod keeps the sign of pValue, so a negative
    ''' input gives a negative result.
    ''' </summary>
    Private Function Get_Code39_CheckSum(ByVal pValue As Integer) As Int32
        Dim ModuloResult As Int32 = pValue Mod 43
        Return ModuloResult
    End Function

    Private Function Process_Code39_StartStop(ByVal RS As RowStatisticBar) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Maps the module string to one of 43 symbols with values 0 to 42, or to "*" with value 0.
    ''' Anything else gets "?", value 0 and Unable_To_Translate; this decoder uses "?" rather than
    ''' the error character.
    ''' </summary>
    Private Function Analyze_Code39(ByVal CI As RowStatisticBar.Character) As Boolean
        Dim CharacterUnit As Char = mErrorCharacter
        Dim CheckSum As Integer = 0
        Dim Processed As Boolean = True

        CI.StatusCode = StatusCodeTypes.No_Error : CI.StatusMessage = ""
        Select Case CI.BinaryValues
            Case c.bof
                CharacterUnit = "0"c : CheckSum = 0
            Case c.boh
                CharacterUnit = "1"c : CheckSum = 1
            Case c.boj
                CharacterUnit = "2"c : CheckSum = 2
            Case c.bol
                CharacterUnit = "3"c : CheckSum = 3
            Case c.bon
                CharacterUnit = "4"c : CheckSum = 4
            Case c.bop
                CharacterUnit = "5"c : CheckSum = 5
            Case c.bor
                CharacterUnit = "6"c : CheckSum = 6
            Case c.bot
                CharacterUnit = "7"c : CheckSum = 7
            Case c.bov
                CharacterUnit = "8"c : CheckSum = 8
            Case c.box
                CharacterUnit = "9"c : CheckSum = 9
            Case c.boz
                CharacterUnit = "A"c : CheckSum = 10
            Case c.bpb
                CharacterUnit = "B"c : CheckSum = 11
            Case c.bpd
                CharacterUnit = "C"c : CheckSum = 12
            Case c.bpf
                CharacterUnit = "D"c : CheckSum = 13
            Case c.bph
                CharacterUnit = "E"c : CheckSum = 14
            Case c.bpj
                CharacterUnit = "F"c : CheckSum = 15
            Case c.bpl
                CharacterUnit = "G"c : CheckSum = 16
            Case c.bpn
                CharacterUnit = "H"c : CheckSum = 17
            Case c.bpp
                CharacterUnit = "I"c : CheckSum = 18
            Case c.bpr
                CharacterUnit = "J"c : CheckSum = 19
            Case c.bpt
                CharacterUnit = "K"c : CheckSum = 20
            Case c.bpv
                CharacterUnit = "L"c : CheckSum = 21
            Case c.bpx
                CharacterUnit = "M"c : CheckSum = 22
            Case c.bpz
                CharacterUnit = "N"c : CheckSum = 23
            Case c.bqb
                CharacterUnit = "O"c : CheckSum = 24
            Case c.bqd
                CharacterUnit = "P"c : CheckSum = 25
            Case c.bqf
                CharacterUnit = "Q"c : CheckSum = 26
            Case c.bqh
                CharacterUnit = "R"c : CheckSum = 27
            Case c.bqj
                CharacterUnit = "S"c : CheckSum = 28
            Case c.bql
                CharacterUnit = "T"c : CheckSum = 29
            Case c.bqn
                CharacterUnit = "U"c : CheckSum = 30
            Case c.bqp
                CharacterUnit = "V"c : CheckSum = 31
            Case c.bqr
                CharacterUnit = "W"c : CheckSum = 32
            Case c.bqt
                CharacterUnit = "X"c : CheckSum = 33
            Case c.bqv
                CharacterUnit = "Y"c : CheckSum = 34
            Case c.bqx
                CharacterUnit = "Z"c : CheckSum = 35
            Case c.bqz
                CharacterUnit = "-"c : CheckSum = 36
            Case c.brb
                CharacterUnit = "."c : CheckSum = 37
            Case c.brd
                CharacterUnit = " "c : CheckSum = 38
            Case c.brf
                CharacterUnit = "$"c : CheckSum = 39
            Case c.brh
                CharacterUnit = "/"c : CheckSum = 40
            Case c.brj
                CharacterUnit = "+"c : CheckSum = 41
            Case c.brl
                CharacterUnit = "%"c : CheckSum = 42
            Case c.brn
                CharacterUnit = "*"c : CheckSum = 0
            Case Else
                CharacterUnit = "?"c
                CI.StatusCode = StatusCodeTypes.Unable_To_Translate
                CI.StatusMessage = c.brp & CI.BinaryValues
                Processed = False
        End Select
        CI.CharacterValue = CharacterUnit.ToString
        CI.CheckSum = CheckSum

        Return Processed
    End Function

    ''' <summary>
    ''' Counts data characters and all characters; pCountType selects which count is returned, the
    ''' total being the default. Exceptions are rethrown as OCR_Exception.
    ''' </summary>
    Private Function Get_Character_Count(ByVal RS As RowStatisticBar, ByVal pCountType As String) As Integer
        Dim i As RowStatisticBar.Character
        Dim CountCharacters As Integer = 0
        Dim CountBarcode As Integer = 0
        Dim CountData As Integer = 0
        Dim j As Integer = 0
        Try
            CountCharacters = RS.Characters.Count
            j = 0
            Do While j < CountCharacters
                i = CType(RS.Characters(j), RowStatisticBar.Character)
                If i.CharacterType = CharacterTypes.DataCharacter Then
                    CountData += 1
                End If
                CountBarcode += 1
                j += 1
            Loop

            If pCountType = c.brr Then Return CountData
            If pCountType = c.brt Then Return CountBarcode

            Return CountBarcode

        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try

    End Function

    ''' <summary>
    ''' Walks the trimmed input; when c.brv contains the current character and another character
    ''' follows, the two are translated as a pair, otherwise the character is translated alone. For
    ''' example, when c.brv contains "+", "A+B" becomes "Ab". An unknown pair gives the error
    ''' character, and empty input returns an empty string.
    ''' </summary>
    Private Function Process_Code39_ExtendCharacters(ByVal pReadData As String) As String
        Dim ReadIndex As Integer = 0, ComboValue As String = ""
        Dim CheckCharacterValue As String
        CheckCharacterValue = mErrorCharacter.ToString
        Try

            pReadData = pReadData.Trim
            If pReadData.Length = 0 Then Return ""

            Do While ReadIndex < pReadData.Length
                ' look for combo characters ($ + / %)
                CheckCharacterValue = pReadData.Chars(ReadIndex).ToString
                If c.brv.IndexOf(pReadData.Chars(ReadIndex)) >= 0 AndAlso ReadIndex + 1 < pReadData.Length Then
                    ReadIndex += 1
                    CheckCharacterValue = CheckCharacterValue & pReadData.Chars(ReadIndex)
                End If
                ' translate through the full ASCII chart
                CheckCharacterValue = Get_Extended_Character(CheckCharacterValue).ToString
                ComboValue = ComboValue & CheckCharacterValue
                ReadIndex += 1
            Loop
            Return ComboValue

        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try

    End Function

    ''' <summary>
    ''' Translates one or two characters. $A to $Z give codes 1 to 26 and +A to +Z the lower-case
    ''' letters; the listed /x and %x pairs give punctuation and the remaining codes. Single letters
    ''' and digits map to themselves, and so does any other single character through Char.Parse. Any
    ''' other pair gives the error character, and exceptions are rethrown as OCR_Exception.
    ''' </summary>
    Private Function Get_Extended_Character(ByVal CharacterValue As String) As Char
        Dim ResultChar As Char = "?"c
        Try
            Select Case CharacterValue
                Case "$A" : ResultChar = ChrW(1)
                Case "$B" : ResultChar = ChrW(2)
                Case "$C" : ResultChar = ChrW(3)
                Case "$D" : ResultChar = ChrW(4)
                Case "$E" : ResultChar = ChrW(5)
                Case "$F" : ResultChar = ChrW(6)
                Case "$G" : ResultChar = ChrW(7)
                Case "$H" : ResultChar = ChrW(8)
                Case "$I" : ResultChar = ChrW(9)
                Case "$J" : ResultChar = ChrW(10)
                Case "$K" : ResultChar = ChrW(11)
                Case "$L" : ResultChar = ChrW(12)
                Case "$M" : ResultChar = ChrW(13)
                Case "$N" : ResultChar = ChrW(14)
                Case "$O" : ResultChar = ChrW(15)
                Case "$P" : ResultChar = ChrW(16)
                Case "$Q" : ResultChar = ChrW(17)
                Case "$R" : ResultChar = ChrW(18)
                Case "$S" : ResultChar = ChrW(19)
                Case "$T" : ResultChar = ChrW(20)
                Case "$U" : ResultChar = ChrW(21)
                Case "$V" : ResultChar = ChrW(22)
                Case "$W" : ResultChar = ChrW(23)
                Case "$X" : ResultChar = ChrW(24)
                Case "$Y" : ResultChar = ChrW(25)
                Case "$Z" : ResultChar = ChrW(26)

                Case "0" : ResultChar = ChrW(48)
                Case "1" : ResultChar = ChrW(49)
                Case "2" : ResultChar = ChrW(50)
                Case "3" : ResultChar = ChrW(51)
                Case "4" : ResultChar = ChrW(52)
                Case "5" : ResultChar = ChrW(53)
                Case "6" : ResultChar = ChrW(54)
                Case "7" : ResultChar = ChrW(55)
                Case "8" : ResultChar = ChrW(56)
                Case "9" : ResultChar = ChrW(57)

                Case "/A" : ResultChar = ChrW(33)
                Case "/B" : ResultChar = ChrW(34)
                Case "/C" : ResultChar = ChrW(35)
                Case "/D" : ResultChar = ChrW(36)
                Case "/E" : ResultChar = ChrW(37)
                Case "/F" : ResultChar = ChrW(38)
                Case "/G" : ResultChar = ChrW(39)
                Case "/H" : ResultChar = ChrW(40)
                Case "/I" : ResultChar = ChrW(41)
                Case "/J" : ResultChar = ChrW(42)
                Case "/K" : ResultChar = ChrW(43)
                Case "/L" : ResultChar = ChrW(44)
                Case "/O" : ResultChar = ChrW(47)
                Case "/Z" : ResultChar = ChrW(58)

                Case "+A" : ResultChar = ChrW(97)
                Case "+B" : ResultChar = ChrW(98)
                Case "+C" : ResultChar = ChrW(99)
                Case "+D" : ResultChar = ChrW(100)
                Case "+E" : ResultChar = ChrW(101)
                Case "+F" : ResultChar = ChrW(102)
                Case "+G" : ResultChar = ChrW(103)
                Case "+H" : ResultChar = ChrW(104)
                Case "+I" : ResultChar = ChrW(105)
                Case "+J" : ResultChar = ChrW(106)
                Case "+K" : ResultChar = ChrW(107)
                Case "+L" : ResultChar = ChrW(108)
                Case "+M" : ResultChar = ChrW(109)
                Case "+N" : ResultChar = ChrW(110)
                Case "+O" : ResultChar = ChrW(111)
                Case "+P" : ResultChar = ChrW(112)
                Case "+Q" : ResultChar = ChrW(113)
                Case "+R" : ResultChar = ChrW(114)
                Case "+S" : ResultChar = ChrW(115)
                Case "+T" : ResultChar = ChrW(116)
                Case "+U" : ResultChar = ChrW(117)
                Case "+V" : ResultChar = ChrW(118)
                Case "+W" : ResultChar = ChrW(119)
                Case "+X" : ResultChar = ChrW(120)
                Case "+Y" : ResultChar = ChrW(121)
                Case "+Z" : ResultChar = ChrW(122)

                Case "A" : ResultChar = ChrW(65)
                Case "B" : ResultChar = ChrW(66)
                Case "C" : ResultChar = ChrW(67)
                Case "D" : ResultChar = ChrW(68)
                Case "E" : ResultChar = ChrW(69)
                Case "F" : ResultChar = ChrW(70)
                Case "G" : ResultChar = ChrW(71)
                Case "H" : ResultChar = ChrW(72)
                Case "I" : ResultChar = ChrW(73)
                Case "J" : ResultChar = ChrW(74)
                Case "K" : ResultChar = ChrW(75)
                Case "L" : ResultChar = ChrW(76)
                Case "M" : ResultChar = ChrW(77)
                Case "N" : ResultChar = ChrW(78)
                Case "O" : ResultChar = ChrW(79)
                Case "P" : ResultChar = ChrW(80)
                Case "Q" : ResultChar = ChrW(81)
                Case "R" : ResultChar = ChrW(82)
                Case "S" : ResultChar = ChrW(83)
                Case "T" : ResultChar = ChrW(84)
                Case "U" : ResultChar = ChrW(85)
                Case "V" : ResultChar = ChrW(86)
                Case "W" : ResultChar = ChrW(87)
                Case "X" : ResultChar = ChrW(88)
                Case "Y" : ResultChar = ChrW(89)
                Case "Z" : ResultChar = ChrW(90)

                Case "%A" : ResultChar = ChrW(27)
                Case "%B" : ResultChar = ChrW(28)
                Case "%C" : ResultChar = ChrW(29)
                Case "%D" : ResultChar = ChrW(30)
                Case "%E" : ResultChar = ChrW(31)
                Case "%F" : ResultChar = ChrW(59)
                Case "%G" : ResultChar = ChrW(60)
                Case "%H" : ResultChar = ChrW(61)
                Case "%I" : ResultChar = ChrW(62)
                Case "%J" : ResultChar = ChrW(63)
                Case "%K" : ResultChar = ChrW(91)
                Case "%L" : ResultChar = ChrW(92)
                Case "%M" : ResultChar = ChrW(93)
                Case "%N" : ResultChar = ChrW(94)
                Case "%O" : ResultChar = ChrW(95)
                Case "%P" : ResultChar = ChrW(123)
                Case "%Q" : ResultChar = ChrW(124)
                Case "%R" : ResultChar = ChrW(125)
                Case "%S" : ResultChar = ChrW(126)
                Case "%T" : ResultChar = ChrW(127)
                Case "%U" : ResultChar = ChrW(0)
                Case "%V" : ResultChar = ChrW(64)
                Case "%W" : ResultChar = ChrW(96)
                Case "%X" : ResultChar = ChrW(127)
                Case "%Y" : ResultChar = ChrW(127)
                Case "%Z" : ResultChar = ChrW(127)
                Case Else
                    If CharacterValue.Length > 1 Then
                        ResultChar = mErrorCharacter
                    Else
                        ResultChar = Char.Parse(CharacterValue)
                    End If
            End Select

            Return ResultChar

        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try

    End Function

#End Region

    Private Sub ReservedA()

        Try

        Catch err As Exception
            Throw New Errors.OCR_Exception(err.Message)
        End Try

    End Sub

    Private Sub ReservedB()
        Dim ci As New RowStatisticBar.Character
    End Sub

    Private Sub ReservedC()
    End Sub

    ''' <summary>
    ''' Joins the values of every BarList row with No_Error into mText, appending c.brx after each
    ''' non-empty value that does not start with a space. Each such value is also stored in
    ''' mTextLines at the row's index. A missing or empty list gives one empty line. The Finally
    ''' block trims mText even when an error is rethrown as OCR_Exception.
    ''' </summary>
    Public Sub SetText()
        Dim CodeRaw As String = ""
        mText = ""
        Try
            Try

                If SG.BarList Is Nothing OrElse SG.BarList.Count = 0 Then
                    mText = ""
                    ReDim mTextLines(0)
                    mTextLines(0) = ""
                Else
                    ReDim mTextLines(SG.BarList.Count - 1)
                    Dim i As Integer = 0
                    Do While i < SG.BarList.Count
                        Dim ThisRowStatisticBar As RowStatisticBar = CType(SG.BarList(i), RowStatisticBar)
                        CodeRaw = ThisRowStatisticBar.BarcodeValue
                        If ThisRowStatisticBar.StatusCode = StatusCodeTypes.No_Error Then
                            mText &= CodeRaw
                            If CodeRaw.Length > 0 AndAlso CodeRaw.Chars(0) <> " "c Then
                                mText &= c.brx
                            End If
                            mTextLines(i) = ThisRowStatisticBar.BarcodeValue
                        End If
                        i += 1
                    Loop
                End If

            Catch err As Exception
                Throw New Errors.OCR_Exception(err.Message)
            End Try
        Finally
            mText = mText.Trim
        End Try

    End Sub

    ''' <summary>
    ''' Draws the plain mText, not the encrypted Text, using the demo image created in the
    ''' constructor.
    ''' </summary>
    Public Function GetDemoBitmap() As System.Drawing.Bitmap
        Return mDemoImage.TextToImage(mText)
    End Function

#End Region

#Region " Private Methods "

#Region " Start / Stop Algorithms "
    ''' <summary>
    ''' Passes an item of colour IsActiveSet that is wider than GroupMin, whatever the method's name
    ''' says; with GroupMin 2, an item 3 wide passes and one 2 wide fails.
    ''' </summary>
    Private Function Analyze_2of5_StartStop_IsBlack(ByVal ThisItem As RowStatisticBar.Item, ByVal GroupMin As Integer, ByVal GroupMean As Integer, ByVal GroupMax As Integer, ByVal IsActiveSet As Boolean) As Boolean
        If ThisItem.Width > GroupMin AndAlso ThisItem.Black = IsActiveSet Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Passes an item of colour IsActiveSet narrower than GroupMax; the 2 of 5 start and stop
    ''' checks use it for narrow elements of either colour.
    ''' </summary>
    Private Function Analyze_2of5_StartStop_IsWhite(ByVal ThisItem As RowStatisticBar.Item, ByVal GroupMin As Integer, ByVal GroupMean As Integer, ByVal GroupMax As Integer, ByVal IsActiveSet As Boolean) As Boolean
        If ThisItem.Width < GroupMax AndAlso ThisItem.Black = IsActiveSet Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds the narrowest and widest black items, leaving out the first and last items, and puts
    ''' BarMean halfway between them; narrowest 2 and widest 6 give 4. A row with no black item
    ''' leaves all three at -1, and the 2 of 5 checks reject it through the negative mean.
    ''' </summary>
    Private Function Get_Black_White_Pattern(ByVal RS As RowStatisticBar, ByRef BarMin As Integer, ByRef BarMean As Integer, ByRef BarMax As Integer) As Boolean

        BarMin = -1
        BarMax = -1
        BarMean = -1
        Try

            ' walk through each item and determine min and max
            Dim i As RowStatisticBar.Item
            Dim Station As Integer = 1
            Do While Station < RS.Items.Count - 1
                i = CType(RS.Items(Station), RowStatisticBar.Item)
                If i.Black Then
                    If BarMin < 0 OrElse i.Width < BarMin Then
                        BarMin = i.Width
                    End If
                    If BarMax < 0 OrElse i.Width > BarMax Then
                        BarMax = i.Width
                    End If
                End If
                Station += 1
            Loop

            ' get barcode mean size
            BarMean = mGlobalizer.IntegerDivideRound(BarMax - BarMin, 2)
            BarMean = BarMean + BarMin
            If BarMean < BarMin OrElse BarMean > BarMax Then
                Return False
            End If

            Return True

        Catch
            Return False
        End Try

    End Function
#End Region

#Region " Width Algorithms "

    ''' <summary>
    ''' Turns one element into a run of "1" for black or "0" for white. The length is Width \
    ''' pNarrowWidth, shifted by pWideOffset only when above 1, capped at 4 and never below 1. With
    ''' narrow width 3, a black width of 7 gives "11", offset 1 gives "111" and offset -1 gives "1".
    ''' A width of 2 still gives "1", and widths of 0 or less count as 1.
    ''' </summary>
    Private Function Get_Binary_Value(ByVal pNarrowWidth As Integer, ByVal IsBlack As Boolean, ByVal Width As Int32, ByVal pWideOffset As Integer) As String

        Try

            If pNarrowWidth <= 0 Then pNarrowWidth = 1
            If Width <= 0 Then Width = 1
            Dim Units As Integer = Width \ pNarrowWidth
            If Units > 1 Then
                Units = Units + pWideOffset 'AddWide
            End If

            Dim BaseValue As String = "0"
            Dim FullValue As String = ""
            If IsBlack Then
                BaseValue = "1"
            End If

            If Units > 4 Then Units = 4

            FullValue = FullValue & BaseValue
            Dim i As Integer = 1
            Do While i < Units
                FullValue = FullValue & BaseValue
                i += 1
            Loop

            Return FullValue

        Catch
            Return ""
        End Try

    End Function


#End Region

#Region " Encrypt / Decrypt "
    ''' <summary>
    ''' Passes the text and c.brz to mScaleImage.Encrypt and trims the result; the Text property
    ''' returns this form.
    ''' </summary>
    Private Function Encrypt_Text(ByVal a As String) As String
        Dim s As String = mScaleImage.Encrypt(a, c.brz)
        Return s.Trim
    End Function

    ''' <summary>
    ''' Passes the text and c.bsb to mScaleImage.Decrypt and trims the result.
    ''' </summary>
    Private Function Decrypt_Text(ByVal a As String) As String
        Dim s As String = mScaleImage.Decrypt(a, c.bsb)
        Return s.Trim
    End Function
#End Region

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Read only at the start of ProcessOneBarcode, so a decode already running finishes its row.
    ''' </summary>
    Public WriteOnly Property Abort() As Boolean
        Set(ByVal Value As Boolean)
            mAbort = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by every checksum routine: False skips checking, True fails on a mismatch, and Ignore
    ''' accepts a mismatch.
    ''' </summary>
    Public Property Checksum() As TriState
        Get
            Return mChecksum
        End Get
        Set(ByVal Value As TriState)
            mChecksum = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds check characters to the decoded value in the Code 93, EAN-13, 2 of 5, Code 128 and Code
    ''' 39 decoders.
    ''' </summary>
    Public Property DisplayChecksum() As Boolean
        Get
            Return mDisplayChecksum
        End Get
        Set(ByVal Value As Boolean)
            mDisplayChecksum = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, Codabar appends the error character for unread characters, and Code 93 stores it
    ''' on them without appending it.
    ''' </summary>
    Public Property DisplayErrors() As Boolean
        Get
            Return mDisplayErrors
        End Get
        Set(ByVal Value As Boolean)
            mDisplayErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the decoders when a character cannot be translated and by the 2 of 5 checksum, which
    ''' stops when a digit equals it.
    ''' </summary>
    Public Property ErrorCharacter() As Char
        Get
            Return mErrorCharacter
        End Get
        Set(ByVal Value As Char)
            mErrorCharacter = Value
        End Set
    End Property

    Public Property StartStopCodesRequired() As Boolean
        Get
            Return mStartStopRequired
        End Get
        Set(ByVal Value As Boolean)
            mStartStopRequired = Value
        End Set
    End Property

    Public Property StartStopCodesDisplay() As Boolean
        Get
            Return mStartStopDisplay
        End Get
        Set(ByVal Value As Boolean)
            mStartStopDisplay = Value
        End Set
    End Property

    Public Property StartStopCodesCharacter() As String
        Get
            Return mStartStopCharacter
        End Get
        Set(ByVal Value As String)
            ' Keeps only the first character of the trimmed value and stores a space for an empty
            ' one, which makes Process_Code39 skip start/stop detection. A Nothing value throws on
            ' Trim.
            Dim s As String = Value.Trim
            If s.Length = 0 Then
                s = " "
            ElseIf s.Length > 1 Then
                s = s.Substring(0, 1)
            End If
            mStartStopCharacter = s
        End Set
    End Property

    ''' <summary>
    ''' Any makes ProcessOneBarcode try each symbology whose bar-count test passes; any other value
    ''' selects one decoder.
    ''' </summary>
    Public Property BarcodeType() As BarcodeTypes
        Get
            Return mBarcodeType
        End Get
        Set(ByVal Value As BarcodeTypes)
            mBarcodeType = Value
        End Set
    End Property

    Public Property ErrorCorrection() As ErrorCorrectionTypes
        Get
            Return mErrorCorrection
        End Get
        Set(ByVal Value As ErrorCorrectionTypes)
            mErrorCorrection = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns mText encrypted through Encrypt_Text, not the plain text; SetText must run first for
    ''' mText to hold the decoded values.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Dim s As String = Encrypt_Text(mText)
            Return s.Trim
        End Get
    End Property

    Public Property Status() As Int32
        Get
            Return mStatus
        End Get
        Set(ByVal Value As Int32)
            mStatus = Value
        End Set
    End Property

#End Region

End Class
