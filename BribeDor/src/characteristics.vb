' Derives shape features of one character bitmap held in a Vector, where a True pixel is treated
' as black: black-run counts along rows, columns and diagonals, throats and stems near each side,
' corner notches, a slope, half-vertical sides, flanges and enclosed holes. Most side-specific
' tests are written once for the top or left of the character and reused for the other sides by
' passing an orientation of 0, 90, 180 or 270 and a mirror flag, which GetCoordinateOriented maps
' back to matrix coordinates on every pixel read. The Matrix property must be set first, because
' its setter caches Width, Height, the grid size and the row bands used to place holes. Stem scans
' write into the shared Stem object, which each scan clears, so its contents belong to the latest
' call. The fill and hole routines share mvarGrid and mvarQueue, flood filling white regions
' breadth first and leaving region labels in the grid that CharacterList exposes.
Option Explicit On
Option Strict On

Public NotInheritable Class Characteristics

    Const DEFAULT_ENABLED As Boolean = True

    ''' <summary>
    ''' Labels stored in mvarGrid: 0 is white not yet reached by a fill, 1 is black, and 2 to 5 mark
    ''' white reached from the top, right, bottom and left edges in CalculateHoles; FillGrid instead
    ''' numbers its regions from 2 upward.
    ''' </summary>
    Public Const HOLE_BLANK As Byte = 0
    Public Const HOLE_FILLED As Byte = 1
    Public Const HOLE_TOP As Byte = 2
    Public Const HOLE_RIGHT As Byte = 3
    Public Const HOLE_BOTTOM As Byte = 4
    Public Const HOLE_LEFT As Byte = 5

    ''' <summary>
    ''' First label handed to an enclosed hole; CalculateHoles labels holes 6, 7 and so on, stopping
    ''' before 16, so at most ten holes are found.
    ''' </summary>
    Public Const HOLE_ONE As Byte = 6

    ''' <summary>
    ''' Only read by FillPrintProcessedGrid, which prints a cell holding this value as '#'.
    ''' </summary>
    Public Const FILL_ERASE As Byte = 253

    Private mvarMatrix As Vector
    ''' <summary>
    ''' Row bands derived by the Matrix setter and read by FillHolePosition to decide whether a hole
    ''' sits in the top, middle or bottom of the character.
    ''' </summary>
    Private mvarMiddle As Integer
    Private mvarMiddleLower As Integer
    Private mvarMiddleUpper As Integer
    Public HoleCount As Integer
    ''' <summary>
    ''' CalculateHoles resets these three flags to False, and FillHolePosition only ever sets them
    ''' to True for Hole1 and Hole2.
    ''' </summary>
    Public HoleTop As Boolean 'If True, there is a hole in the Top portion
    Public HoleMiddle As Boolean 'If True, there is a hole in the Middle portion
    Public HoleBottom As Boolean 'If True, there is a hole in the Bottom portion
    ''' <summary>
    ''' CalculateHoles clears these, then FillSortHoles replaces them with items from mvarHoles, so
    ''' after a run they are the two largest holes with Hole1 the one starting higher.
    ''' </summary>
    Public Hole1 As New HoleItem
    Public Hole2 As New HoleItem
    ''' <summary>
    ''' Every enclosed hole found by the latest CalculateHoles, measured and sorted by pixel count,
    ''' largest first.
    ''' </summary>
    Private mvarHoles As New ArrayList
    Public Property Width As Integer
    Public Property Height As Integer
    ''' <summary>
    ''' Width * Height, set by the Matrix setter; the grid is re-sized to this before each fill.
    ''' </summary>
    Private mvarGridSize As Integer
    ''' <summary>
    ''' One label byte per pixel, indexed y * Width + x in matrix coordinates, regardless of any
    ''' orientation used elsewhere.
    ''' </summary>
    Private mvarGrid As Byte()
    ''' <summary>
    ''' Result object shared by GetStem and GetStemTopLeft; each of those clears it first, and
    ''' CheckStem trims its StemRows in place.
    ''' </summary>
    Public Stem As New StemItem
    ''' <summary>
    ''' How many pixels a stem row's black run may reach beyond the extent built so far before
    ''' GetStem stops the stem.
    ''' </summary>
    Private mvarStemIncrement As Integer = 4
    ''' <summary>
    ''' Breadth-first work list of HoleCRD points; FillProcess always drains it, so it is empty
    ''' between fills.
    ''' </summary>
    Private mvarQueue As New ArrayList
    ''' <summary>
    ''' Used only by CalculateSlope to turn the two pixel spans into Double before dividing.
    ''' </summary>
    Private mvarGlobalizer As New Globalizer

    ''' <summary>
    ''' Maps a rectangle given in the oriented view back to matrix coordinates and returns it with
    ''' pX0 &lt;= pX1 and pY0 &lt;= pY1, so callers get an upright box whatever rotation or mirror
    ''' produced it.
    ''' </summary>
    Public Sub ResetCoordinateOriented( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByRef pX0 As Integer, _
        ByRef pY0 As Integer, _
        ByRef pX1 As Integer, _
        ByRef pY1 As Integer)

        Dim j As Integer

        GetCoordinateOriented(pOrientation, pMirror, pX0, pY0)
        GetCoordinateOriented(pOrientation, pMirror, pX1, pY1)

        ' The corner swap for 180 and 270 does not decide the final order, because the two
        ' comparisons below sort each axis anyway.
        SetWidthHeightOriented(pOrientation, pX0, pY0, pX1, pY1)
        j = pX0
        If pX0 > pX1 Then
            pX0 = pX1
            pX1 = j
        End If

        j = pY0
        If pY0 > pY1 Then
            pY0 = pY1
            pY1 = j
        End If

    End Sub

    ''' <summary>
    ''' Converts a point from the oriented view to matrix coordinates in place; orientations other
    ''' than 90, 180 and 270 leave the point as is, and the mirror then flips x. The formulas use
    ''' the unrotated Width and Height of the matrix.
    ''' </summary>
    Public Sub GetCoordinateOriented(ByVal pOrientation As Integer, ByVal pMirror As Boolean, ByRef pX As Integer, ByRef pY As Integer)

        Dim j As Integer = 0

        ' With Width 10 and Height 20, oriented (3, 5) is swapped to (5, 3) and y becomes 20 - 3 -
        ' 1 = 16, so matrix (5, 16) is read; oriented (0, 0) lands on the bottom-left pixel.
        If pOrientation = 90 Then
            j = pX
            pX = pY
            pY = j

            pY = Height - pY - 1
        End If

        ' Half turn: (3, 5) with Width 10 and Height 20 becomes (6, 14), so oriented (0, 0) is the
        ' bottom-right pixel.
        If pOrientation = 180 Then
            pX = Width - pX - 1
            pY = Height - pY - 1
        End If

        ' After the swap x is flipped, so oriented (0, 0) becomes (Width - 1, 0), the top-right
        ' pixel.
        If pOrientation = 270 Then
            j = pX
            pX = pY
            pY = j

            pX = Width - pX - 1
        End If

        ' The mirror is applied after the rotation, so orientation 180 with mirror True flips only
        ' y: (3, 5) becomes (3, 14).
        If pMirror = True Then
            pX = Width - pX - 1
        End If

    End Sub

    Public Function GetIndexPixelOriented( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByVal x As Integer, _
        ByVal y As Integer) As Boolean

        '************************************************************************************************
        'Purpose:   Gets indexed pixel from raster starting at Upper-Left corner
        'Inputs:
        'Returns:
        'Assumes:   Input coordinates reference to pMatrix reference matrix, pre-rotation
        'Effects:
        '************************************************************************************************

        GetCoordinateOriented(pOrientation, pMirror, x, y)

        ' x and y are passed ByVal, so the caller's oriented coordinates are not changed by the
        ' mapping.
        Return mvarMatrix.GetIndexPixel(x, y)

    End Function

    Public Sub SetIndexPixelOriented( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByRef x As Integer, _
        ByRef y As Integer, _
        ByVal lValue As Boolean)

        '************************************************************************************************
        'Purpose:   Sets indexed pixel into raster starting at Upper-Left corner
        'Inputs:
        'Returns:
        'Assumes:   Input coordinates reference to pMatrix reference matrix, pre-rotation
        'Effects:
        '************************************************************************************************

        GetCoordinateOriented(pOrientation, pMirror, x, y)

        ' x and y are ByRef and were rewritten by GetCoordinateOriented, so the caller gets back
        ' the matrix coordinates of the pixel it set; BackupPlugHoles records those values.
        mvarMatrix.SetIndexPixel(x, y, lValue)

    End Sub

    ''' <summary>
    ''' Swaps the two corners for 180 and 270 so the rectangle passed to ResetCoordinateOriented
    ''' keeps its corners paired; it always returns True.
    ''' </summary>
    Private Function SetWidthHeightOriented( _
        ByVal pOrientation As Integer, _
        ByRef pX0 As Integer, _
        ByRef pY0 As Integer, _
        ByRef pX1 As Integer, _
        ByRef pY1 As Integer) As Boolean

        Dim j As Integer

        If pOrientation = 180 OrElse pOrientation = 270 Then
            j = pX0
            pX0 = pX1
            pX1 = j
            j = pY0
            pY0 = pY1
            pY1 = j
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns through the ByRef arguments the size of the bitmap as seen in the oriented view: for
    ''' 90 and 270 a 10 x 20 matrix reads as 20 x 10, other angles keep 10 x 20. It always returns
    ''' True.
    ''' </summary>
    Public Function SetWidthHeightOriented( _
        ByVal pOrientation As Integer, _
        ByRef pWidth As Integer, _
        ByRef pHeight As Integer) As Boolean

        'Returns Width and Height of bitmap rotated pOrientation degrees clockwise

        Dim lScratch As Integer

        If pOrientation = 90 OrElse pOrientation = 270 Then
            'Rotated 90, Exchange Width and Height
            lScratch = Height
            pHeight = Width
            pWidth = lScratch
        Else
            pHeight = Height
            pWidth = Width
        End If

        Return True

    End Function

    ''' <summary>
    ''' For each row, counts the separate runs of black pixels and returns the largest such count
    ''' over all rows; a row 0110011 has 2 runs, and an all-white matrix returns 0.
    ''' </summary>
    Public Function GetHorizontalBreaks() As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack, lWhiteInBlack As Boolean
        Dim lBlacks, lMAXBlacks As Integer

        lBlack = False
        lWhiteInBlack = False
        lBlacks = 0
        lMAXBlacks = 0

        For y = 0 To Height - 1
            lWhiteInBlack = False
            lBlacks = 0

            For x = 0 To Width - 1
                lBlack = mvarMatrix.GetIndexPixel(x, y)
                ' A black pixel that follows white, or starts the row, opens a new run and is
                ' counted once; the flag then stays set until a white pixel ends the run.
                If Not lWhiteInBlack AndAlso lBlack Then
                    'Starting White run
                    lWhiteInBlack = True
                    lBlacks += 1
                ElseIf lWhiteInBlack AndAlso Not lBlack Then
                    'Ending White run
                    lWhiteInBlack = False
                End If
            Next

            If lBlacks > lMAXBlacks Then
                lMAXBlacks = lBlacks
            End If
        Next

        Return lMAXBlacks

    End Function

    ''' <summary>
    ''' The column-wise twin of GetHorizontalBreaks: counts black runs down each column and returns
    ''' the maximum over all columns.
    ''' </summary>
    Public Function GetVerticalBreaks() As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack, lWhiteInBlack As Boolean
        Dim lBlacks, lMAXBlacks As Integer

        lBlack = False
        lWhiteInBlack = False
        lBlacks = 0
        lMAXBlacks = 0

        For x = 0 To Width - 1
            lWhiteInBlack = False
            lBlacks = 0

            For y = 0 To Height - 1
                lBlack = mvarMatrix.GetIndexPixel(x, y)
                If Not lWhiteInBlack AndAlso lBlack Then
                    'Starting White run
                    lWhiteInBlack = True
                    lBlacks += 1
                ElseIf lWhiteInBlack AndAlso Not lBlack Then
                    'Ending White run
                    lWhiteInBlack = False
                End If
            Next

            If lBlacks > lMAXBlacks Then
                lMAXBlacks = lBlacks
            End If
        Next

        Return lMAXBlacks

    End Function

    ''' <summary>
    ''' True when the character is at least twice as wide as tall and at least a third of its rows
    ''' are entirely black. With Width 30 and Height 10 the ratio is 3, the threshold round(3.3) =
    ''' 3, so three fully black rows are needed.
    ''' </summary>
    Public Function CheckHorizontalLine() As Boolean

        Dim lRatio As Decimal
        Dim lThreshold As Integer
        Dim lCount As Integer

        ' Both sides pass through the class's Round, which rounds halves away from zero, before
        ' the Decimal division.
        lRatio = Round(CType(Width, Decimal)) / Round(CType(Height, Decimal))
        If lRatio < CType(2, Decimal) Then
            Return False
        End If

        ' The threshold rounds 0.33 of the height, so a height of 8 needs round(2.64) = 3 full
        ' rows.
        lThreshold = Convert.ToInt32(Round(0.33D * CType(Height, Decimal)))
        lCount = FullHorizontalCount()

        If lCount < lThreshold Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Counts rows in which every pixel is black, used by CheckHorizontalLine.
    ''' </summary>
    Private Function FullHorizontalCount() As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack As Boolean
        Dim lRowBlacks, lHorizontals As Integer

        lBlack = False
        lRowBlacks = 0
        lHorizontals = 0

        For y = 0 To Height - 1
            lRowBlacks = 0

            For x = 0 To Width - 1
                lBlack = mvarMatrix.GetIndexPixel(x, y)
                If lBlack Then
                    lRowBlacks += 1
                End If
            Next

            ' Only a row with exactly Width black pixels counts; one white pixel anywhere excludes
            ' it.
            If lRowBlacks = Width Then
                lHorizontals += 1
            End If
        Next

        Return lHorizontals

    End Function

    ''' <summary>
    ''' Scans the unrotated, unmirrored view, so the white counted at the end of each row is white
    ''' on the right side of the character.
    ''' </summary>
    Public Function BreakTopRight( _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        'Search the top rows of the character, truncating lower rows

        'Search, when black, for white in black (white runs)
        'Example:    11110011110111111000
        '                N    N   N     Ns

        'The "throat" is a white run wider than the previous row's white run by this margin of the character width
        'Return True if a throat is found, else return False

        Return BreakStem(0, False, pMargin, pTruncate)

    End Function

    ''' <summary>
    ''' Mirroring flips x before the scan, so the white counted from the end of each row lies on the
    ''' left side of the character.
    ''' </summary>
    Public Function BreakTopLeft( _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        Return BreakStem2(0, True, pMargin, pTruncate)

    End Function

    ''' <summary>
    ''' The 180 turn starts the scan at the bottom row; with the mirror, the white counted sits on
    ''' the right of the character.
    ''' </summary>
    Public Function BreakBottomRight( _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        Return BreakStem(180, True, pMargin, pTruncate)

    End Function

    ''' <summary>
    ''' The 180 turn without mirror scans from the bottom row and counts white on the left of the
    ''' character.
    ''' </summary>
    Public Function BreakBottomLeft( _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        Return BreakStem(180, False, pMargin, pTruncate)

    End Function

    ''' <summary>
    ''' Over the first lRows rows of the oriented view, counts for each row the white pixels from
    ''' the end of the row back to the first black one, and returns True as soon as that count grows
    ''' from the previous row by more than lMargin pixels. Row 0 only sets the baseline.
    ''' </summary>
    Public Function BreakStem( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        'Search the top rows of the character, truncating lower rows
        'Return True if a break is found, else return False

        Dim lWidth As Integer
        Dim lRows As Integer
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack As Boolean
        Dim lBreakCount As Integer = 0
        Dim lPreviousBreakCount As Integer = 0
        Dim lMargin As Integer

        lWidth = Width
        ' pTruncate is the fraction of the height to scan: a height of 20 and pTruncate 0.4 scan
        ' rows 0 to 7.
        lRows = Convert.ToInt32(Round(CType(Height, Decimal) * pTruncate))

        ' pMargin is a fraction of the width: with Width 20 and pMargin 0.2 the margin is 4
        ' pixels.
        lMargin = Convert.ToInt32(Round(pMargin * CType(lWidth, Decimal)))

        For y = 0 To lRows - 1
            lBreakCount = 0

            'Count white pixels from Right to first black pixel
            For x = lWidth - 1 To 0 Step -1
                lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                If lBlack Then
                    Exit For
                Else
                    lBreakCount += 1
                End If
            Next

            ' With margin 4, a previous count of 3 and a current count of 9 differ by 6, so a
            ' break is reported; a blank row counts the full width, so a blank row after an inked
            ' one also trips this test.
            If y > 0 AndAlso (lBreakCount - lPreviousBreakCount) > lMargin Then
                Return True
            End If

            lPreviousBreakCount = lBreakCount
        Next

        Return False

    End Function

    ''' <summary>
    ''' Runs the same row scan as BreakStem: trailing white per row over the first pTruncate of the
    ''' height, returning True on a jump wider than pMargin of the width.
    ''' </summary>
    Public Function BreakStem2( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByVal pMargin As Decimal, _
        ByVal pTruncate As Decimal) As Boolean

        'Search the top rows of the character, truncating lower rows
        'Return True if a break is found, else return False

        Dim lWidth As Integer
        Dim lRows As Integer
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack As Boolean
        Dim lBreakCount As Integer = 0
        Dim lPreviousBreakCount As Integer = 0
        Dim lMargin As Integer

        lWidth = Width
        lRows = Convert.ToInt32(Round(CType(Height, Decimal) * pTruncate))

        lMargin = Convert.ToInt32(Round(pMargin * CType(lWidth, Decimal)))

        'Search rows from top to bottom
        For y = 0 To lRows - 1
            lBreakCount = 0

            'Count white pixels from Right to first black pixel
            For x = lWidth - 1 To 0 Step -1
                lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                If lBlack Then
                    Exit For
                Else
                    lBreakCount += 1
                End If
            Next

            If y > 0 AndAlso (lBreakCount - lPreviousBreakCount) > lMargin Then
                Return True
            End If

            lPreviousBreakCount = lBreakCount
        Next

        Return False

    End Function


    ''' <summary>
    ''' Builds a stem from the top, then from the bottom using a mirrored half turn, testing each
    ''' with CheckStem straight after its scan because the second scan clears Stem. Returns False
    ''' only if an exception escapes; the flags carry the answers.
    ''' </summary>
    Public Function GetStemTopBottom( _
        ByRef pTopStem As Boolean, _
        ByRef pBottomStem As Boolean) As Boolean

        Try
            GetStemTopLeft(0, False)
            pTopStem = CheckStem()

            GetStemTopLeft(180, True)
            pBottomStem = CheckStem()

            Return True

        Catch
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Fills Stem.StemRows with one StemRowItem per oriented row holding the left-most and
    ''' right-most black column, then tallies black and white pixels between them and totals for the
    ''' upper half in Item1 and the lower half in Item2. Returns False if anything throws.
    ''' </summary>
    Private Function GetStemTopLeft( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Boolean

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack As Boolean
        Dim lStemRow As StemRowItem
        Dim lRow As StemRowItem

        'This function assembles a stem item from the scan Matrix,
        'starting from the Top-Left corner and descending toward the Bottom-Left corner
        lStemRow = New StemRowItem

        Stem.Clear()
        Stem.Width = Width
        Stem.Height = Height
        ' The midpoint is taken from the unrotated height; for the 0 and 180 orientations used
        ' here the oriented height is the same.
        Stem.MidPoint = Convert.ToInt32(Stem.Height \ 2)

        Try

            ' Replaces Stem.Width and Stem.Height with the oriented size before the row loops use
            ' them as bounds.
            SetWidthHeightOriented(pOrientation, Stem.Width, Stem.Height)

            y = 0
            While y < Stem.Height
                lStemRow = New StemRowItem
                lStemRow.Row = y

                'Find the Left-most black pixel in this row
                x = 0
                While x < Stem.Width
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        Exit While
                    End If
                    x += 1
                End While

                'No black pixels in this row
                If x = Stem.Width Then
                    lStemRow.Blank = True
                Else
                    'Mark the Left-most X coordinate
                    lStemRow.Left = x
                End If

                'Find the Right-most black pixel in this row
                x = Stem.Width - 1
                While x >= 0
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        Exit While
                    End If
                    x -= 1
                End While

                'No black pixels in this row
                If x < 0 Then
                    lStemRow.Blank = True
                Else
                    'Mark the Right-most X coordinate
                    lStemRow.Right = x
                End If

                ' A row with no black pixel is still added, marked Blank, so StemRows always has
                ' one item per oriented row.
                Stem.StemRows.Add(lStemRow)

                y += 1
            End While

            For y = 0 To Stem.StemRows.Count - 1
                lStemRow = CType(Stem.StemRows.Item(y), StemRowItem)

                ' A blank row keeps Left and Right at 0, so this loop reads pixel 0 once and
                ' counts it as white.
                x = lStemRow.Left
                While x <= lStemRow.Right
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, lStemRow.Row)
                    If lBlack Then
                        lStemRow.BlackCount += 1
                    Else
                        lStemRow.WhiteCount += 1
                    End If

                    x += 1
                End While

                ' Zero means not yet set, so a blank row (width 0) can lower the minimum to 0, but
                ' the next inked row then replaces it; the stored minimum is the narrowest inked
                ' row after the last blank row.
                If Stem.MinimumWidth = 0 OrElse Stem.MinimumWidth > lStemRow.Width Then
                    Stem.MinimumWidth = lStemRow.Width
                End If

                If Stem.MaximumWidth = 0 OrElse Stem.MaximumWidth < lStemRow.Width Then
                    Stem.MaximumWidth = lStemRow.Width
                End If

                ' Rows above the midpoint feed Item1 and rows below feed Item2; the midpoint row
                ' itself is in neither. With height 11 the midpoint is 5, so rows 0-4 and 6-10 are
                ' tallied.
                If y < Stem.MidPoint Then
                    If lStemRow.Blank Then
                        Stem.Item1.BlankRows += 1
                    Else
                        Stem.Item1.BlackRows += 1
                    End If

                    If lStemRow.WhiteCount > 0 Then
                        Stem.Item1.WhiteRows += 1
                    End If

                    Stem.Item1.BlackCount += lStemRow.BlackCount
                    Stem.Item1.WhiteCount += lStemRow.WhiteCount

                ElseIf y > Stem.MidPoint Then
                    If lStemRow.Blank Then
                        Stem.Item2.BlankRows += 1
                    Else
                        Stem.Item2.BlackRows += 1
                    End If

                    If lStemRow.WhiteCount > 0 Then
                        Stem.Item2.WhiteRows += 1
                    End If

                    Stem.Item2.BlackCount += lStemRow.BlackCount
                    Stem.Item2.WhiteCount += lStemRow.WhiteCount

                End If


            Next

            ' Recomputes the black totals per half so the average width below is total black
            ' pixels divided by inked rows, using integer division: 23 pixels over 5 rows gives 4.
            Dim lH1 As Integer = 0
            Dim lH2 As Integer = 0

            For y = 0 To Stem.StemRows.Count - 1
                lRow = CType(Stem.StemRows.Item(y), StemRowItem)
                If y < Stem.MidPoint Then
                    lH1 += lRow.BlackCount
                ElseIf y > Stem.MidPoint Then
                    lH2 += lRow.BlackCount

                End If
            Next


            If Stem.Item1.BlackRows > 0 Then
                Stem.Item1.AverageWidth = lH1 \ Stem.Item1.BlackRows
            End If

            If Stem.Item2.BlackRows > 0 Then
                Stem.Item2.AverageWidth = lH2 \ Stem.Item2.BlackRows
            End If


            ' StemRowItem compares by Row, so the sort keeps the rows in top-to-bottom order for
            ' the trimming steps in CheckStem.
            Stem.StemRows.Sort()
            Return True

        Catch
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Decides whether the stem just built by GetStemTopLeft narrows to a point at the top: it
    ''' needs enough inked rows in both halves, a narrowest row under half the widest, no more black
    ''' above the midpoint than below, and few blank top rows; the row list is then trimmed from the
    ''' bottom and enough narrow rows must remain.
    ''' </summary>
    Private Function CheckStem() As Boolean

        ' At least 7 inked rows in total, with at least 3 on each side of the midpoint.
        If (Stem.Item1.BlackRows + Stem.Item2.BlackRows) < 7 _
        OrElse Stem.Item1.BlackRows < 3 _
        OrElse Stem.Item2.BlackRows < 3 Then
            Return False
        End If

        ' With a widest row of 10, the narrowest must be 4 or less, because 5 * 2 >= 10 rejects
        ' the stem.
        If Stem.MinimumWidth * 2 >= Stem.MaximumWidth Then
            Return False
        End If

        If Stem.Item1.BlackCount > Stem.Item2.BlackCount Then
            Return False
        End If

        ' More than two blank rows in the upper half means the ink does not start at the top edge.
        If Stem.Item1.BlankRows > 2 Then
            Return False
        End If

        ' Each step below removes a run of rows reaching to the bottom of the list and re-sorts,
        ' so the order matters: later steps only see what earlier ones kept.
        RemoveFarAndAdd()
        RemoveWhiteAndAdd()
        RemoveAboveAverage()
        RemoveWhiteAndAdd()
        RemoveBelow(0.666)
        Dim j As Integer = CountPointedRows()

        ' The remaining narrow rows must cover a fifth of the oriented height, rounded down: with
        ' height 20, at least 4 rows.
        If j < (Stem.Height \ 5) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Counts rows narrower than half the oriented width, using integer halving: with width 15 a
    ''' row must be at most 6 pixels wide.
    ''' </summary>
    Private Function CountPointedRows() As Integer
        Dim lItem As New StemRowItem
        Dim j, k As Integer

        j = 0
        For k = 0 To Stem.StemRows.Count - 1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            If lItem.Width < (Stem.Width \ 2) Then
                j += 1
            End If
        Next

        Return j

    End Function


    ''' <summary>
    ''' Finds the first row by which some row has touched the left edge and some row has touched the
    ''' right edge, which need not be the same row, and removes that row and every row below it.
    ''' </summary>
    Private Sub RemoveFarAndAdd()

        Dim lItem As New StemRowItem
        Dim lFound0, lFoundMax As Boolean
        Dim lIndexAt, k, lCount As Integer

        lFound0 = False
        lFoundMax = False
        lIndexAt = -1

        lCount = Stem.StemRows.Count
        For k = 0 To lCount - 1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)

            ' The two flags accumulate across rows and are never reset, so a left touch in row 3
            ' and a right touch in row 8 cut the list from row 8.
            If lItem.Left = 0 Then
                lFound0 = True
            End If

            If lItem.Right = (Stem.Width - 1) Then
                lFoundMax = True
            End If

            If lFound0 Then
                If lFoundMax Then
                    lIndexAt = k
                    Exit For
                End If
            End If
        Next

        If lIndexAt < 0 Then
            Exit Sub
        End If

        ' Removal runs from the last index down to lIndexAt so the indexes still to be visited do
        ' not shift.
        For k = lCount - 1 To lIndexAt Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            Stem.StemRows.Remove(lItem)
        Next
        Stem.StemRows.Sort()

    End Sub

    ''' <summary>
    ''' Walks up from the bottom row while each row has white between its outer black pixels and
    ''' removes that whole trailing block; if the last row has no such white, nothing is removed.
    ''' </summary>
    Private Sub RemoveWhiteAndAdd()

        Dim lItem As New StemRowItem
        Dim k, lIndexAt, lCount As Integer

        lIndexAt = -1

        lCount = Stem.StemRows.Count

        ' lIndexAt ends as the top row of the trailing block; the walk stops at the first solid
        ' row from the bottom.
        For k = lCount - 1 To 0 Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            If lItem.WhiteCount = 0 Then
                Exit For
            End If
            lIndexAt = k
        Next

        If lIndexAt < 0 Then
            Exit Sub
        End If

        For k = lCount - 1 To lIndexAt Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            Stem.StemRows.Remove(lItem)
        Next
        Stem.StemRows.Sort()

    End Sub

    ''' <summary>
    ''' Removes the trailing block of bottom rows whose width is at least half the oriented width,
    ''' stopping at the first narrower row from the bottom.
    ''' </summary>
    Private Sub RemoveAboveAverage()

        Dim lItem As New StemRowItem
        Dim k, lCount, lMinimum, lIndexAt As Integer

        lMinimum = 0
        lIndexAt = -1

        lCount = Stem.StemRows.Count

        For k = lCount - 1 To 0 Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            If lMinimum = 0 OrElse lMinimum > lItem.Width Then
                lMinimum = lItem.Width
            End If
        Next

        ' Width 15 makes the limit 7.5, so rows of width 8 or more at the bottom are removed and a
        ' row of width 7 ends the block.
        For k = lCount - 1 To 0 Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            If lItem.Width < (Stem.Width * 0.5) Then
                Exit For
            End If

            lIndexAt = k
        Next


        If lIndexAt < 0 Then
            Exit Sub
        End If

        For k = lCount - 1 To lIndexAt Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            Stem.StemRows.Remove(lItem)
        Next
        Stem.StemRows.Sort()

    End Sub

    ''' <summary>
    ''' With width 15 and pPercent 0.666 the limit is 9.99, so the first row of width 10 or more is
    ''' removed together with everything after it.
    ''' </summary>
    Private Sub RemoveBelow(ByVal pPercent As Double)

        'This proc looks at stems, each row of the StemRow collection.
        'From the first row wider than the given percentage of the Width of the character, the rows are removed

        Dim lItem As New StemRowItem
        Dim k, lCount, lIndexAt As Integer

        lIndexAt = -1

        lCount = Stem.StemRows.Count

        For k = 0 To lCount - 1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            If lItem.Width > (Stem.Width * pPercent) Then
                lIndexAt = k
                Exit For
            End If
        Next

        If lIndexAt < 0 Then
            Exit Sub
        End If

        For k = lCount - 1 To lIndexAt Step -1
            lItem = CType(Stem.StemRows.Item(k), StemRowItem)
            Stem.StemRows.Remove(lItem)
        Next

        Stem.StemRows.Sort()

    End Sub


    ''' <summary>
    ''' Orientation 0 without mirror: the stem is followed down from the top row of the character.
    ''' </summary>
    Public Function GetTopStem() As Boolean

        Return GetStem(0, False)

    End Function

    ''' <summary>
    ''' Orientation 270 maps oriented row 0 to the right-most column, so the scan follows a stem in
    ''' from the right side.
    ''' </summary>
    Public Function GetRightStem() As Boolean

        Return GetStem(270, False)

    End Function

    ''' <summary>
    ''' A half turn with mirror reads the bottom row first with x left to right, following a stem up
    ''' from the bottom.
    ''' </summary>
    Public Function GetBottomStem() As Boolean

        Return GetStem(180, True)

    End Function

    ''' <summary>
    ''' Orientation 270 with mirror maps oriented row 0 to column 0, following a stem in from the
    ''' left side.
    ''' </summary>
    Public Function GetLeftStem() As Boolean

        Return GetStem(270, True)

    End Function

    ''' <summary>
    ''' Follows a stem from oriented row 0 downward while each row holds exactly one black run
    ''' staying close to the extent built so far, then records the stem's box, widths and most
    ''' common width in Stem. Returns True even when no stem is found; Stem.Count is then 0.
    ''' </summary>
    Private Function GetStem( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Boolean

        Dim y As Integer = 0
        Dim x As Integer = 0
        Dim xStart As Integer = 0
        Dim xFirst As Integer = 0

        Dim xEnd As Integer = 0
        Dim xETop As Integer = 0
        Dim xEBottom As Integer = 0
        Dim xEIncrement As Integer = mvarStemIncrement

        Stem.Clear()
        Stem.Width = Width
        Stem.Height = Height

        Try

            SetWidthHeightOriented(pOrientation, Stem.Width, Stem.Height)

            Do
                x = 0
                xEnd = 0

                'Find the left-most black pixel in this row
                While x < Stem.Width AndAlso Not GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    x += 1
                End While

                'Left-most black pixel in this row
                xStart = x
                xFirst = x

                ' xFirst ends on the last black pixel of the first run, so xStart..xFirst is that
                ' run.
                While x < Stem.Width AndAlso GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    xFirst = x
                    x += 1
                End While

                'Find next black pixel after the black run or end of row
                While x < Stem.Width AndAlso Not GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    x += 1
                End While

                xEnd = x

                ' A blank row gives xStart = width; a second black run makes xEnd stop short of
                ' the width. Either ends the stem, so a row 0 that fails this test yields no stem
                ' at all.
                If xStart = Stem.Width OrElse xEnd < Stem.Width Then
                    'No black in this row, or left-most run has black to the right, in either case, discontinuous row
                    'Not a stem row
                    Exit Do
                End If

                'We have a start and an end
                If Stem.X0 = -1 Then
                    Stem.X0 = xStart
                    Stem.X1 = xFirst

                    Stem.Y0 = y
                End If

                ' With a current extent of 5..8 and a tolerance of 4, a run from 2 to 11 is
                ' accepted and widens the extent to 2..11, while a run starting at 0 is rejected
                ' because 0 < 1.
                xETop = Stem.X0 - xEIncrement
                xEBottom = Stem.X1 + xEIncrement

                ' The last clause alone decides the test: a run starting more than the tolerance
                ' left of X0 or ending more than the tolerance right of X1 ends the stem.
                If xStart < xETop AndAlso xFirst < xETop _
                OrElse xStart > xEBottom AndAlso xFirst > xEBottom _
                OrElse (xStart < xETop OrElse xFirst > xEBottom) Then
                    'Not a stem row
                    Exit Do

                End If

                If xStart < Stem.X0 Then
                    Stem.X0 = xStart
                End If

                If xFirst > Stem.X1 Then
                    Stem.X1 = xFirst
                End If

                Stem.Y1 = y
                Stem.Count += 1

                'Next scan line
                y += 1
            Loop While y < Stem.Height

            ' No qualifying row leaves Stem cleared, with its coordinates at the -1 of
            ' StemItem.Clear.
            If Stem.Count = 0 Then
                Stem.Clear()
            Else
                ' StemMeans runs while X0..Y1 are still oriented coordinates, which its own pixel
                ' reads expect.
                StemMeans(pOrientation, pMirror, Stem)
                Stem.Width = Stem.X1 - Stem.X0 + 1
                Stem.Height = Stem.Y1 - Stem.Y0 + 1

                ' Width and Height were just measured in the oriented view; this then turns the
                ' box corners into ordered matrix coordinates.
                ResetCoordinateOriented(pOrientation, pMirror, Stem.X0, Stem.Y0, Stem.X1, Stem.Y1)
            End If

            Return True

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Counts black pixels in each row of the box X0..X1, Y0..Y1 read through the given
    ''' orientation, keeping the smallest and largest counts and the most frequent count with its
    ''' number of rows. The box must be in oriented coordinates. Returns False if a read throws.
    ''' </summary>
    Public Function StemMeans( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean, _
        ByRef pItem As StemItem) As Boolean

        Dim lBlack As Boolean
        Dim lMeans As New ArrayList
        Dim lMean As Means
        Dim x, y, lRowWidth As Integer
        Dim lFound As Boolean = False

        'For each row of the stem, counts the black pixels and keeps the minimum, maximum and most frequent row width

        pItem.MinimumWidth = pItem.X1 - pItem.X0 + 1
        ' The minimum starts at the full box width, the largest possible count, and the maximum at
        ' 0, so the first row sets both unless it fills the box.
        pItem.MaximumWidth = 0
        Try

            For y = pItem.Y0 To pItem.Y1
                lRowWidth = 0
                For x = pItem.X0 To pItem.X1
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        lRowWidth += 1
                    End If
                Next

                If pItem.MinimumWidth > lRowWidth Then
                    pItem.MinimumWidth = lRowWidth
                End If
                If pItem.MaximumWidth < lRowWidth Then
                    pItem.MaximumWidth = lRowWidth
                End If

                ' lMeans acts as a histogram of row counts: widths 3, 4, 4, 3, 4 give entries (3,
                ' 2) and (4, 3).
                lFound = False
                For Each lMean In lMeans
                    If lMean.Mean = lRowWidth Then
                        lFound = True
                        lMean.MeanCount += 1
                        Exit For
                    End If
                Next

                If Not lFound Then
                    lMeans.Add(New Means(lRowWidth, 1))
                End If
            Next

            'Find most frequent width
            For Each lMean In lMeans
                ' A strict comparison keeps the first width reaching the top count, so a tie
                ' between 3 and 4 rows each keeps the width met first; MeanCount must start at 0,
                ' as StemItem.Clear leaves it.
                If pItem.MeanCount < lMean.MeanCount Then
                    pItem.MeanWidth = lMean.Mean
                    pItem.MeanCount = lMean.MeanCount
                End If
            Next

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Orientation 0 measures at the top-left corner.
    ''' </summary>
    Public Function GetUpperLeftCorner() As Integer

        Return GetUpperCorner(0, False)

    End Function

    ''' <summary>
    ''' Orientation 270 puts oriented (0, 0) at the top-right pixel.
    ''' </summary>
    Public Function GetUpperRightCorner() As Integer

        Return GetUpperCorner(270, False)

    End Function

    ''' <summary>
    ''' Orientation 90 puts oriented (0, 0) at the bottom-left pixel.
    ''' </summary>
    Public Function GetLowerLeftCorner() As Integer

        Return GetUpperCorner(90, False)

    End Function

    ''' <summary>
    ''' A half turn puts oriented (0, 0) at the bottom-right pixel.
    ''' </summary>
    Public Function GetLowerRightCorner() As Integer

        Return GetUpperCorner(180, False)

    End Function

    ''' <summary>
    ''' Returns the number of white pixels on the diagonal from the oriented top-left corner before
    ''' the first black pixel, as a measure of how far the corner is cut away; -1 if anything
    ''' throws.
    ''' </summary>
    Private Function GetUpperCorner( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lHeight As Integer
        Dim lWidth As Integer
        Dim xLast As Integer = 0
        Dim xStart As Integer = 0
        Dim yStart As Integer = 0
        Dim xEnd As Integer = 0
        Dim yEnd As Integer = 0
        Dim lRun As Integer = 0
        Dim lAmountTop As Integer = 0

        'This function finds the missing part of the top of the character

        lWidth = Width
        lHeight = Height

        Try

            SetWidthHeightOriented(pOrientation, lWidth, lHeight)

            ' Walks down rows while their first pixel is white, keeping in xStart the furthest
            ' last-white column before the first black pixel and in yStart the last such row; it
            ' stops at the first row whose column 0 is black.
            Do
                x = 0

                'Stop at the first row that starts with a black pixel
                If GetIndexPixelOriented(pOrientation, pMirror, x, y) Then
                    Exit Do
                End If

                'Scan the row for the first black pixel
                While x < lWidth AndAlso Not GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    xLast = x
                    lRun += 1

                    x += 1
                End While

                If xLast > xStart Then
                    xStart = xLast
                End If
                yStart = y

                y += 1
            Loop While y < lHeight

            'Count the white pixels along the diagonal from the corner
            x = 0
            ' The diagonal walk stops at the first black pixel or at either bound: if (0,0), (1,1)
            ' and (2,2) are white and (3,3) is black, the result is 3.
            Do While x < Width
                y = x
                If x >= lWidth OrElse _
                y >= lHeight OrElse _
                GetIndexPixelOriented(pOrientation, pMirror, x, y) Then
                    Exit Do
                End If

                lAmountTop += 1
                x += 1
            Loop

            ' Converts the notch box from the first loop into ordered matrix coordinates; the
            ' return value does not depend on it.
            ResetCoordinateOriented(pOrientation, pMirror, xEnd, yEnd, xStart, yStart)

            Return lAmountTop

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return -1

        End Try

    End Function

    ''' <summary>
    ''' Only the top-left slope is computed: orientation 0, no mirror.
    ''' </summary>
    Public Sub Calculate_Slopes(ByRef pTopLeftSlope As Double)

        pTopLeftSlope = CalculateSlope(0, False)

    End Sub


    ''' <summary>
    ''' Finds the first black pixel scanning rows downward (x0, y0) and the left-most black pixel of
    ''' the lowest inked row (x1, y1), then returns the horizontal drift per row between them; 0 on
    ''' the rejected case or on an exception.
    ''' </summary>
    Private Function CalculateSlope( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Double

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim x0 As Integer = -1
        Dim y0 As Integer = -1
        Dim x1 As Integer = -1
        Dim y1 As Integer = -1
        Dim lBlack As Boolean = False

        Try

            Dim lWidth As Integer = mvarMatrix.Width
            Dim lHeight As Integer = mvarMatrix.Height
            Dim lSlope As Double

            SetWidthHeightOriented(pOrientation, lWidth, lHeight)

            'Find the highest pixel
            y = 0
            ' Rows are read left to right, so x0 is the left-most black pixel of the highest inked
            ' row.
            Do While y < lHeight
                x = 0
                Do While x < lWidth
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        x0 = x
                        y0 = y
                        Exit Do
                    End If
                    x += 1
                Loop
                If x0 >= 0 Then
                    Exit Do
                End If

                y += 1
            Loop

            'Find the lowest pixel
            y = lHeight - 1
            ' The same scan from the bottom row upward stops at the lowest inked row.
            Do While y >= 0
                x = 0
                Do While x < lWidth
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        x1 = x
                        y1 = y
                        Exit Do
                    End If
                    x += 1
                Loop
                If x1 >= 0 Then
                    Exit Do
                End If

                y -= 1
            Loop

            ' Only shapes whose top pixel is at or right of the bottom one go on; a shape leaning
            ' the other way returns 0.
            If x0 < x1 OrElse y1 < y0 Then
                'invalid
                Return 0
            End If


            ' Top pixel at (8, 0) and bottom pixel at (2, 19) give spans 8 - 2 + 1 = 7 and 19 - 0
            ' + 1 = 20, so the slope is 7 / 20 = 0.35.
            lSlope = CType(mvarGlobalizer.ConvertToDouble(x0 - x1 + 1) / mvarGlobalizer.ConvertToDouble(y1 - y0 + 1), Double)
            Return lSlope

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' The bottom test uses a half turn without mirror, which only flips left and right; the
    ''' edge-tolerance test below treats both sides alike.
    ''' </summary>
    Public Sub GetHalfVerticals( _
        ByRef pHalfVertical_Top As Boolean, _
        ByRef pHalfVertical_Bottom As Boolean)

        pHalfVertical_Top = GetHalfVertical(0, False)
        pHalfVertical_Bottom = GetHalfVertical(180, False)

    End Sub

    ''' <summary>
    ''' True when every row in the top 40 percent of the oriented view has ink and its left-most and
    ''' right-most black pixels each stay within 2 columns of those in the first row; a blank row or
    ''' a drifting edge returns False.
    ''' </summary>
    Private Function GetHalfVertical( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Boolean

        Dim lRowLimit As Integer = 2
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim x0 As Integer = -1
        Dim x1 As Integer = -1
        Dim y0 As Integer = -1
        Dim y1 As Integer = -1
        Dim lBlack As Boolean = False

        'This function scans from the top toward the bottom of the character

        Try

            Dim lWidth As Integer = mvarMatrix.Width
            Dim lHeight As Integer = mvarMatrix.Height

            SetWidthHeightOriented(pOrientation, lWidth, lHeight)

            ' Convert.ToInt32 rounds to the nearest integer with halves going to even, so a height
            ' of 20 scans rows 0 to 7 and a height of 25 scans rows 0 to 9.
            lHeight = System.Convert.ToInt32(0.4 * lHeight)

            y = 0
            Do While y < lHeight
                x0 = -1
                x1 = -1

                x = 0
                Do While x < lWidth
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        x0 = x
                        Exit Do
                    End If
                    x += 1
                Loop

                'No black pixel in this row, not Half-Vertical
                If x0 < 0 Then
                    Return False
                End If

                x = lWidth - 1
                Do While x >= 0
                    'Find the right-most black pixel
                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        x1 = x
                        Exit Do
                    End If
                    x -= 1
                Loop

                'No black pixel in this row, not Half-Vertical
                If x1 < 0 Then
                    Return False
                End If


                ' y0 and y1 hold the first row's left and right columns, not rows, and are set
                ' only once.
                If y0 < 0 AndAlso y1 < 0 Then

                    y0 = x0
                    y1 = x1
                End If

                ' A first row spanning 4..9 lets later rows start anywhere from 2 to 6 and end
                ' anywhere from 7 to 11.
                If x0 < (y0 - lRowLimit) OrElse x0 > (y0 + lRowLimit) _
                OrElse x1 < (y1 - lRowLimit) OrElse x1 > (y1 + lRowLimit) Then
                    Return False
                End If


                y += 1
            Loop

            Return True

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return False

        End Try

    End Function

    Public Function GetFlangeTopLeft() As Boolean

        Dim lRetv As Boolean

        lRetv = GetFlangeTopStem(0, False)
        Return lRetv

    End Function

    Public Function GetFlangeTopRight() As Boolean

        Dim lRetv As Boolean

        lRetv = GetFlangeTopStem(0, True)
        Return lRetv

    End Function

    Public Function GetFlangeBottomLeft() As Boolean

        Dim lRetv As Boolean

        lRetv = GetFlangeTopStem(180, True)
        Return lRetv

    End Function

    Public Function GetFlangeBottomRight() As Boolean

        Dim lRetv As Boolean

        lRetv = GetFlangeTopStem(180, False)
        Return lRetv

    End Function

    ''' <summary>
    ''' Looks in the top 60 percent of the oriented view for a black stem touching the left side,
    ''' steps diagonally to the white just past its top corner, then counts diagonal white steps
    ''' whose row has no black to their left; a count above 0 means the stem starts with a flange.
    ''' Any exception returns False.
    ''' </summary>
    Private Function GetFlangeTopStem( _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean) As Boolean

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim w As Integer = 0
        Dim y0 As Integer = 0
        Dim y9 As Integer = -1
        Dim ySideWhite As Integer = 0
        Dim ySideBlack As Integer = 0
        Dim yLower As Integer = 0
        Dim yFlangeWidth As Integer = 0
        Dim lBlack As Boolean = False
        Dim lWhite As Boolean = False
        Dim lHasWhite As Boolean = False

        'This procedure finds the Top portion of the left stem in the characters Bottom, Curve, CurveBar, Round and Sharp

        Try

            'Set Width and Height rotated pOrientation degrees
            Dim lWidth As Integer = mvarMatrix.Width
            Dim lHeight As Integer = mvarMatrix.Height

            SetWidthHeightOriented(pOrientation, lWidth, lHeight)

            x = 0
            y = 0

            'Find a Black pixel in the top Left of the character

            'Scan rows looking for first black pixel in the Left column
            y = 0
            ' Samples column 0 on even rows only; y9 ends as the last black sample, or -1 if row 0
            ' is white or if the column stays black up to the 60 percent limit.
            While y < lHeight
                If y >= (lHeight * 0.6) Then
                    y9 = -1
                    Exit While
                End If

                lBlack = GetIndexPixelOriented(pOrientation, pMirror, 0, y)
                If lBlack Then
                    y9 = y

                ElseIf Not lBlack Then
                    'No black in Left column
                    Exit While

                End If

                'Every second scan line
                y += 2
            End While


            If y9 >= 0 Then
                'Left-most pixel is black
                y = y9
            Else
                'Scan diagonally from the top Left corner
                y = 0
                ' Without a usable left column, walks the main diagonal from (0, 0) to the first
                ' black pixel, failing if none lies above the 60 percent limit.
                x = 0
                While x < lWidth
                    If y >= (lHeight * 0.6) Then
                        Return False
                    End If

                    lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lBlack Then
                        Exit While
                    End If

                    y += 1
                    x += 1
                End While

                If Not lBlack Then
                    Return False
                End If
            End If

            'Stem start
            y0 = x
            ' y0 now holds the start column (0 after the column scan) and y9 the start row.
            y9 = y

            If y9 > (lHeight * 0.6) Then
                'Stem not in Top 0.6
                Return False
            End If

            'Find next white pixel diagonally from the first black pixel, determines the top of the stem
            x = y0
            ' Continues down and right while the pixels stay black; the first white pixel marks
            ' the top corner of the stem.
            While x < lWidth
                If y >= lHeight Then
                    Exit While
                End If

                lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                If Not lBlack Then
                    'Found the top corner of the stem
                    Exit While
                End If
                y += 1
                x += 1
            End While

            ' Reaching the right or bottom edge while still on black means no corner was found.
            If lBlack Then
                'Extra black to the right 
                Return False
            End If

            'End side, stem top left corner
            ySideWhite = x
            yLower = y

            If yLower > (lHeight * 0.6) Then
                Return False
            End If

            'Find white pixels between the top, left-most corner and the next black pixel to the right
            x = ySideWhite

            ' Keeps stepping diagonally over white pixels until black or an edge; lWhite is True
            ' for a black pixel, so lHasWhite stays True only when nothing in the row left of the
            ' current column is black.
            While x < lWidth
                If y >= lHeight Then
                    Exit While
                End If

                lBlack = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                If lBlack Then
                    Exit While
                End If

                lHasWhite = True
                w = 0
                While w < x
                    lWhite = GetIndexPixelOriented(pOrientation, pMirror, w, y)
                    If lWhite Then
                        lHasWhite = False
                        Exit While
                    End If

                    w += 1
                End While

                If lHasWhite Then
                    'flange started when white encountered to the left of row
                    yFlangeWidth += 1
                End If
                ySideBlack += 1

                'Next row
                y += 1
                x += 1
            End While

            Dim lbc As Integer
            ' Fallback when the first walk counted nothing: restarts at column 0 on the current
            ' row and walks the diagonal again, at most three steps and within the 60 percent
            ' limit, counting white pixels until it meets black.
            If yFlangeWidth = 0 Then
                y0 = x
                lbc = 0
                lHasWhite = True

                x = 0
                While x < y0
                    If y >= (lHeight * 0.6) OrElse _
                    lbc > 2 Then
                        Exit While
                    End If

                    lWhite = GetIndexPixelOriented(pOrientation, pMirror, x, y)
                    If lWhite Then
                        lHasWhite = False
                        Exit While
                    End If

                    If lHasWhite Then
                        'flange started when white encountered to the left of row
                        yFlangeWidth += 1
                    End If

                    y += 1

                    lbc += 1
                    x += 1
                End While
            End If

            If yFlangeWidth > 0 Then
                'Stem should be at least 1 pixel wide at top
                Return True
            End If

            Return False

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Counts runs of black pixels along the main diagonal (0,0), (1,1), ... until the width or
    ''' height runs out; pixels B B W B W give 2.
    ''' </summary>
    Public Function GetDiagonalBreaksLeft() As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack, lWhiteInBlack As Boolean
        Dim lBreaks As Integer

        lBlack = False
        lWhiteInBlack = False
        lBreaks = 0

        x = 0
        While x < Width
            If y >= mvarMatrix.Height Then
                Exit While
            End If

            lBlack = mvarMatrix.GetIndexPixel(x, y)
            If Not lWhiteInBlack AndAlso lBlack Then
                'Starting White run
                lWhiteInBlack = True
                lBreaks += 1
            ElseIf lWhiteInBlack AndAlso Not lBlack Then
                'Ending White run
                lWhiteInBlack = False
            End If
            y += 1
            x += 1
        End While

        Return lBreaks

    End Function

    ''' <summary>
    ''' Same run count on the other diagonal, starting at the top-right pixel and moving down and
    ''' left.
    ''' </summary>
    Public Function GetDiagonalBreaksRight() As Integer

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lBlack, lWhiteInBlack As Boolean
        Dim lBreaks As Integer

        lBlack = False
        lWhiteInBlack = False
        lBreaks = 0

        x = Width - 1
        While x >= 0
            If y >= mvarMatrix.Height Then
                Exit While
            End If

            lBlack = mvarMatrix.GetIndexPixel(x, y)
            If Not lWhiteInBlack AndAlso lBlack Then
                'Starting White run
                lWhiteInBlack = True
                lBreaks += 1
            ElseIf lWhiteInBlack AndAlso Not lBlack Then
                'Ending White run
                lWhiteInBlack = False
            End If
            y += 1

            x -= 1
        End While

        Return lBreaks

    End Function

    ''' <summary>
    ''' Labels every 4-connected white region of the matrix with its own number, starting at 2 in
    ''' row-major order of each region's first pixel, leaving black as 1. Returns False once the
    ''' labels would pass 250.
    ''' </summary>
    Public Function FillGrid() As Boolean

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lStatus As Byte = 2

        mvarQueue.Clear()

        ' Re-sizing discards the previous grid, so labels from an earlier CalculateHoles are lost.
        ReDim mvarGrid(mvarGridSize - 1)
        For y = 0 To mvarGridSize - 1
            mvarGrid(y) = HOLE_BLANK   '0: White
        Next

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                If mvarMatrix.GetIndexPixel(x, y) Then
                    mvarGrid(y * Width + x) = HOLE_FILLED   '1: Black
                End If
            Next
        Next

        'Look for White values
        For y = 0 To Height - 1
            For x = 0 To Width - 1
                ' A pixel still 0 here belongs to a region no earlier fill reached, so it seeds
                ' the next label.
                If mvarGrid(y * Width + x) = HOLE_BLANK Then
                    FillPoint(x, y, lStatus)
                    FillProcess()

                    lStatus = CByte(lStatus + 1)
                    ' After the region labelled 250 is filled the label becomes 251, the method
                    ' returns False and any white regions not yet reached stay 0.
                    If lStatus > 250 Then
                        Return False
                    End If
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Writes the label grid as text, one line per row: space for unreached white, '.' for black,
    ''' the digit for labels 2 to 9 and a capital letter for 10 to 35 (10 prints 'A', 35 prints
    ''' 'Z').
    ''' </summary>
    Public Sub FillPrintProcessedGrid()

        'Prints the current Matrix

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim n As Byte = 0

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                n = Convert.ToByte(mvarGrid(y * Width + x))

                If n = HOLE_BLANK Then
                    'White space
                    Console.Write(" ")
                ElseIf n = HOLE_FILLED Then
                    '1: Black
                    Console.Write(".")
                ElseIf n <= 9 Then
                    'Numbers 2-9 are filled areas
                    Console.Write(n.ToString)
                ElseIf n >= 10 AndAlso n <= (26 + 10 - 1) Then
                    'Alphanumeric
                    Console.Write(Convert.ToChar(n + 55))
                ElseIf n = FILL_ERASE Then
                    'Something between whose erasure is not complete
                    Console.Write("#")
                Else
                    'Who knows
                    Console.Write("?")
                End If
            Next
            Console.WriteLine("")
        Next

        Console.WriteLine("")
        Console.WriteLine("")

    End Sub


    ''' <summary>
    ''' Finds white regions not connected to any edge of the bitmap and returns how many there are,
    ''' or -1 on an exception. With pPlugHoles True, single-pixel horizontal gaps are temporarily
    ''' filled so thin breaks do not join a hole to the outside, and are cleared again afterwards.
    ''' </summary>
    Public Function CalculateHoles(ByVal pPlugHoles As Boolean) As Integer

        Dim lY As Integer = 0
        Dim lFoundWhite As Boolean = False
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lListOfPixels As New ArrayList

        Try

            ' lY is 0 and lFoundWhite is False at this point, so the plugging scan runs unrotated
            ' and unmirrored.
            If pPlugHoles Then
                'Fill the holes in the bitmap
                BackupPlugHoles(lListOfPixels, lY, lFoundWhite)
            End If

            HoleTop = False
            HoleMiddle = False
            HoleBottom = False

            HoleCount = 0
            Hole1.Clear()
            Hole2.Clear()
            mvarHoles.Clear()
            mvarQueue.Clear()

            ' The grid is rebuilt from the matrix after any plugging, so plugged pixels count as
            ' black for this pass.
            ReDim mvarGrid(mvarGridSize - 1)
            For y = 0 To mvarGridSize - 1
                mvarGrid(y) = HOLE_BLANK   '0: White
            Next

            For y = 0 To Height - 1
                For x = 0 To Width - 1
                    If mvarMatrix.GetIndexPixel(x, y) Then
                        mvarGrid(y * Width + x) = HOLE_FILLED   '1: Black
                    End If
                Next
            Next

            'Fill the white perimeter
            y = 0
            ' Flooding from every edge pixel labels all white connected to the border; a corner
            ' keeps the label of the first edge fill that reaches it, since fills never overwrite
            ' a label.
            For x = 0 To Width - 1
                FillPoint(x, y, HOLE_TOP)
                FillProcess()
            Next

            x = Width - 1
            For y = 0 To Height - 1
                FillPoint(x, y, HOLE_RIGHT)
                FillProcess()
            Next

            y = Height - 1
            For x = 0 To Width - 1
                FillPoint(x, y, HOLE_BOTTOM)
                FillProcess()
            Next

            x = 0
            For y = 0 To Height - 1
                FillPoint(x, y, HOLE_LEFT)
                FillProcess()
            Next

            Dim lStatus As Boolean = True
            Dim lID As Byte = HOLE_ONE
            Dim lItem As New HoleItem

            ' Each pass labels the first remaining white pixel's whole region as one hole; the
            ' loop ends when no white is left or after label 15.
            While lStatus AndAlso lID < 16
                lStatus = FillForHole(lID)
                If lStatus Then
                    lItem = New HoleItem(lID)
                    FillMeasureHole(lItem)

                    mvarHoles.Add(lItem)
                End If

                lID = Convert.ToByte(lID + 1)
            End While

            FillSortHoles()

            ' Only the two largest holes are placed in bands; smaller holes never affect HoleTop,
            ' HoleMiddle or HoleBottom.
            If mvarHoles.Count > 0 Then FillHolePosition(Hole1)
            If mvarHoles.Count > 1 Then FillHolePosition(Hole2)

            ' Plugged pixels are cleared in the matrix, but the grid kept here still shows them as
            ' black.
            If pPlugHoles Then
                'Restore the plugged pixels in the bitmap
                RestorePlugHoles(lListOfPixels)
            End If

            Return mvarHoles.Count

        Catch ex As Exception
            Dim lMessage As String = ex.Message
            Return -1

        End Try

    End Function

    ''' <summary>
    ''' Scans row by row for the first pixel still 0 and floods its region with vStatus; returns
    ''' False when every pixel is labelled.
    ''' </summary>
    Private Function FillForHole(ByVal vStatus As Byte) As Boolean

        Dim lHole As Boolean = False
        Dim x As Integer = 0
        Dim y As Integer = 0

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                If mvarGrid(y * Width + x) = HOLE_BLANK Then
                    lHole = True
                    Exit For
                End If
            Next
            If lHole Then
                Exit For
            End If
        Next

        'Hole found
        If lHole Then
            FillPoint(x, y, vStatus)
            FillProcess()
        End If

        Return lHole

    End Function

    ''' <summary>
    ''' Collects the bounding box and pixel count of all grid cells carrying the hole's label; the
    ''' first match seeds the box and later matches widen it.
    ''' </summary>
    Private Sub FillMeasureHole(ByVal pHole As HoleItem)

        'Computes Width and Height information for the given hole

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim lPoint As Integer = 0

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                'Get the value at the index position in the grid
                lPoint = mvarGrid(y * Width + x)

                If lPoint = pHole.ID Then
                    If pHole.Count = 0 Then
                        pHole.X0 = x
                        pHole.X1 = x
                        pHole.Y0 = y
                        pHole.Y1 = y

                    Else
                        If x < pHole.X0 Then
                            pHole.X0 = x
                        End If
                        If x > pHole.X1 Then
                            pHole.X1 = x
                        End If
                        If y < pHole.Y0 Then
                            pHole.Y0 = y
                        End If
                        If y > pHole.Y1 Then
                            pHole.Y1 = y
                        End If
                    End If
                    pHole.Count += 1
                End If
            Next
        Next

        ' A hole covering rows 4 to 9 gets Height 6; the box is inclusive on both ends.
        pHole.Width = pHole.X1 - pHole.X0 + 1
        pHole.Height = pHole.Y1 - pHole.Y0 + 1


    End Sub

    ''' <summary>
    ''' Sets the hole's band flags, and the matching class-wide flags, from its rows. With height 30
    ''' the bands are 10, 15 and 20: a hole on rows 3..10 is Top, because 3 &lt; 15, 10 &lt; 20 and
    ''' it has more room below (20) than above (3). A hole can carry more than one flag.
    ''' </summary>
    Private Sub FillHolePosition(ByVal pHole As HoleItem)

        pHole.Top = False
        pHole.Middle = False
        pHole.Bottom = False

        If (pHole.Y0 < mvarMiddle) AndAlso (pHole.Y1 < mvarMiddleUpper) AndAlso pHole.Y0 < (Height - pHole.Y1) Then
            HoleTop = True
            pHole.Top = True
        End If

        ' Bottom mirrors Top: the hole ends below the middle row, starts below the lower band and
        ' has less room below it than above.
        If (pHole.Y1 > mvarMiddle) AndAlso (pHole.Y0 > mvarMiddleLower) AndAlso (Height - pHole.Y1) < pHole.Y0 Then
            HoleBottom = True
            pHole.Bottom = True
        End If

        ' Middle only needs the hole to straddle the middle row, so a hole on rows 5..17 is both
        ' Top and Middle.
        If pHole.Y0 < mvarMiddle AndAlso pHole.Y1 > mvarMiddle Then
            HoleMiddle = True
            pHole.Middle = True
        End If

    End Sub

    ''' <summary>
    ''' HoleItem sorts by pixel count, largest first, so counts 5, 12, 8 become 12, 8, 5; the two
    ''' largest are then ordered so Hole1 starts on the higher row, the first of them on a tie.
    ''' </summary>
    Private Sub FillSortHoles()

        If mvarHoles.Count > 1 Then
            mvarHoles.Sort()
        End If

        If mvarHoles.Count <= 0 Then
            Exit Sub
        End If

        If mvarHoles.Count = 1 Then
            Hole1 = CType(mvarHoles.Item(0), HoleItem)

        Else
            Dim lItem0 As HoleItem = CType(mvarHoles.Item(0), HoleItem)
            Dim lItem1 As HoleItem = CType(mvarHoles.Item(1), HoleItem)

            If lItem0.Y0 <= lItem1.Y0 Then
                Hole1 = lItem0
                Hole2 = lItem1
            Else
                Hole1 = lItem1
                Hole2 = lItem0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enqueues a neighbour only if it lies inside the bitmap and is still unlabelled; the label is
    ''' written later by FillProcess, so the same pixel may be enqueued more than once.
    ''' </summary>
    Private Sub FillPushPoint(ByVal a As Integer, ByVal b As Integer, ByVal vStatus As Byte)

        Dim x As Integer = a
        Dim y As Integer = b
        Dim lCoordinate As HoleCRD

        If x < 0 OrElse x >= Width _
        OrElse y < 0 OrElse y >= Height Then
            'outside the Bitmap
            Exit Sub
        End If

        Dim n As Integer = y * Width + x

        If mvarGrid(n) <> HOLE_BLANK Then
            'already visited
            Exit Sub
        End If

        lCoordinate = New HoleCRD(x, y, vStatus)

        mvarQueue.Add(lCoordinate)

    End Sub

    ''' <summary>
    ''' Labels the seed pixel if it is still white and pushes its neighbours; a seed that is black
    ''' or already labelled is left as is.
    ''' </summary>
    Private Sub FillPoint(ByVal a As Integer, ByVal b As Integer, ByVal vStatus As Byte)

        Dim x As Integer = a
        Dim y As Integer = b

        'Fill the point
        Dim n As Integer = y * Width + x

        If mvarGrid(n) = HOLE_BLANK Then
            mvarGrid(n) = vStatus
        End If

        'Push neighbors
        FillPushNeighbors(x, y, vStatus)

    End Sub

    ''' <summary>
    ''' Pushes the four side neighbours (up, right, down, left), so regions are 4-connected and
    ''' touching corners do not join them; a black pixel pushes nothing, which keeps fills out of
    ''' the ink.
    ''' </summary>
    Private Sub FillPushNeighbors(ByVal a As Integer, ByVal b As Integer, ByVal vStatus As Byte)

        Dim x As Integer = a
        Dim y As Integer = b
        Dim n As Integer = y * Width + x

        If mvarGrid(n) = HOLE_FILLED Then
            'hit a black pixel
            Exit Sub
        End If

        FillPushPoint(x, y - 1, vStatus)
        FillPushPoint(x + 1, y, vStatus)
        FillPushPoint(x, y + 1, vStatus)
        FillPushPoint(x - 1, y, vStatus)

    End Sub

    ''' <summary>
    ''' Consumes the queue from the front, first in first out, so a region fills breadth first; each
    ''' newly labelled pixel adds its own neighbours until no white of the region is left.
    ''' </summary>
    Private Sub FillProcess()

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim n As Integer = 0
        Dim lCoordinate As HoleCRD

        'Processes the points from the first element of the queue
        'Processing ends when the queue is empty
        Do While mvarQueue.Count > 0

            lCoordinate = CType(mvarQueue.Item(0), HoleCRD)
            x = lCoordinate.x
            y = lCoordinate.y

            n = y * Width + x

            ' This recheck is what keeps a pixel queued twice from being relabelled or expanded
            ' again.
            If mvarGrid(n) = HOLE_BLANK Then
                'point not visited yet
                mvarGrid(n) = lCoordinate.Status
                FillPushNeighbors(x, y, lCoordinate.Status)
            End If

            'Dequeue the processed neighbor
            mvarQueue.RemoveAt(0)
        Loop

    End Sub

    Private Function indexOfPoint(ByVal vX As Integer, ByVal vY As Integer) As Integer

        Dim lCoordinate As HoleCRD
        Dim x As Integer = 0
        Dim y As Integer = 0

        x = vX
        y = vY

        lCoordinate = New HoleCRD(x, y)

        If mvarQueue.Count = 0 Then
            Return -1
        End If

        Dim n As Integer = mvarQueue.BinarySearch(lCoordinate)

        If n < 0 Then
            Return -1
        End If

        Return n

    End Function

    ''' <summary>
    ''' Fills, in the oriented view, every white pixel that has black directly on both sides in its
    ''' row, and records the filled pixels in pListOfPoints; with pattern B W B W B both white
    ''' pixels are filled.
    ''' </summary>
    Private Sub BackupPlugHoles( _
        ByVal pListOfPoints As ArrayList, _
        ByVal pOrientation As Integer, _
        ByVal pMirror As Boolean)

        Dim lCoordinate As New HoleCRD
        Dim lX As Integer = 0
        Dim lY As Integer = 0
        Dim w As Integer = Width - 1
        Dim x, y As Integer

        For y = 0 To Height - 1
            ' Going right to left, the test (x + 2) <= w keeps both neighbours inside the row;
            ' pixels are changed as the scan runs.
            For x = w - 1 To 0 Step -1

                If GetIndexPixelOriented(pOrientation, pMirror, x, y) _
                AndAlso (x + 2) <= w _
                AndAlso Not GetIndexPixelOriented(pOrientation, pMirror, x + 1, y) _
                AndAlso GetIndexPixelOriented(pOrientation, pMirror, x + 2, y) Then

                    lX = x + 1
                    lY = y
                    ' lX and lY come back as matrix coordinates, which is what RestorePlugHoles
                    ' needs when it writes to the matrix directly.
                    SetIndexPixelOriented(pOrientation, pMirror, lX, lY, True)
                    lCoordinate = New HoleCRD(lX, lY)
                    pListOfPoints.Add(lCoordinate)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Clears each recorded pixel back to white in the matrix; every recorded pixel was white
    ''' before plugging, so this restores the bitmap.
    ''' </summary>
    Private Sub RestorePlugHoles(ByVal pListOfPoints As ArrayList)

        Dim lCoordinate As New HoleCRD
        Dim i, m As Integer

        m = pListOfPoints.Count
        For i = 0 To m - 1
            lCoordinate = CType(pListOfPoints.Item(i), HoleCRD)
            mvarMatrix.SetIndexPixel(lCoordinate.x, lCoordinate.y, False)
        Next

    End Sub

    ''' <summary>
    ''' Writes each grid cell's numeric label, one text line per row, followed by two blank lines.
    ''' </summary>
    Public Sub HolePrintProcessedGrid()

        'Prints the current Matrix

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim n As Integer = 0

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                n = Convert.ToInt32(mvarGrid(y * Width + x))

                Console.Write(n.ToString)
            Next
            Console.WriteLine("")
        Next

        Console.WriteLine("")
        Console.WriteLine("")

    End Sub

    ''' <summary>
    ''' Rounds half away from zero: 2.5 gives 3, 2.4 gives 2, -2.5 gives -3 and 0 gives 0;
    ''' Decimal.ToInt32 truncates toward zero after the 0.5 shift and throws OverflowException
    ''' outside the Int32 range.
    ''' </summary>
    Private Function Round(ByVal pValue As Decimal) As Decimal

        Return CType(If(pValue > 0, Decimal.ToInt32(pValue + 0.5D), Decimal.ToInt32(pValue - 0.5D)), Decimal)

    End Function

    ''' <summary>
    ''' One enclosed white region: its grid label, pixel count, inclusive bounding box and band
    ''' flags.
    ''' </summary>
    Public Class HoleItem
        Implements IComparable

        Public ID As Byte
        Public Top, Middle, Bottom As Boolean
        Public Count, Width, Height As Integer
        Public X0, Y0, X1, Y1 As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal pID As Byte)

            ID = pID

        End Sub

        Public Sub Clear()

            Top = False
            Middle = False
            Bottom = False
            Count = 0
            Width = 0
            Height = 0
            X0 = 0
            Y0 = 0
            X1 = 0
            Y1 = 0

        End Sub

        ''' <summary>
        ''' Returns 1 when the other hole has more pixels, so a sort puts larger holes first.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            Dim lHole As HoleItem = CType(obj, HoleItem)

            If lHole.Count = Count Then
                Return 0
            ElseIf lHole.Count > Count Then
                Return 1
            ElseIf lHole.Count < Count Then
                Return -1
            Else
                Return 0
            End If

        End Function

    End Class

    ''' <summary>
    ''' A grid point with the label it should receive; the two-argument constructor leaves Status at
    ''' 0.
    ''' </summary>
    Public Class HoleCRD

        Public x As Integer
        Public y As Integer
        Public Status As Byte

        'Initializes the Coordinates with values
        Public Sub New(ByVal pX As Integer, ByVal pY As Integer, ByVal pStatus As Byte)

            x = pX
            y = pY
            Status = pStatus

        End Sub

        'Initializes the Coordinates with values
        Public Sub New(ByVal pX As Integer, ByVal pY As Integer)

            x = pX
            y = pY

        End Sub

        'Initializes the Coordinates with 0
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Result of a stem scan: its box, row count, width statistics, the per-row list and the two
    ''' half summaries filled by GetStemTopLeft.
    ''' </summary>
    Public Class StemItem

        Public Count, X0, Y0, X1, Y1, Width, Height As Integer
        Public MinimumWidth, MaximumWidth, MidPoint, MeanWidth, MeanCount As Integer

        Public StemRows As New ArrayList
        Public Item1 As New StemHalfItem
        Public Item2 As New StemHalfItem

        Public Sub New()
        End Sub

        ''' <summary>
        ''' X0 through Y1 are reset to -1, which GetStem tests to recognise the first stem row.
        ''' </summary>
        Public Sub Clear()

            Count = 0
            X0 = -1
            Y0 = -1
            X1 = -1
            Y1 = -1
            Width = 0
            Height = 0
            MinimumWidth = 0
            MaximumWidth = 0
            MidPoint = 0
            MeanWidth = 0
            MeanCount = 0
            StemRows.Clear()
            Item1.Clear()
            Item2.Clear()

        End Sub

        ''' <summary>
        ''' Writes the minimum and maximum widths and, per row, the Left, Right, BlackCount and
        ''' WhiteCount values to the console.
        ''' </summary>
        Public Sub Print()

            Dim lRow As Integer
            Dim i As Integer
            Dim lItem As StemRowItem

            lRow = StemRows.Count

            Console.WriteLine("")
            Console.WriteLine(c.ho & MinimumWidth.ToString)
            Console.WriteLine(c.hq & MaximumWidth.ToString)

            For i = 0 To lRow - 1
                lItem = CType(StemRows.Item(i), StemRowItem)
                Console.WriteLine(c.hs & lItem.Left.ToString & _
                    c.hu & lItem.Right.ToString & _
                    c.hw & lItem.BlackCount.ToString & _
                    c.hy & lItem.WhiteCount.ToString)
            Next

            Console.WriteLine("")

        End Sub

    End Class

    ''' <summary>
    ''' Totals for one half of a stem, above or below the midpoint row, filled by GetStemTopLeft and
    ''' tested by CheckStem.
    ''' </summary>
    Public Class StemHalfItem

        Public Width, Height As Integer
        Public MinimumWidth, MaximumWidth, MeanWidth, MeanCount, MidPoint As Integer
        Public BlackCount, WhiteCount, AverageWidth As Integer
        Public BlackRows, WhiteRows, BlankRows As Integer

        Public Sub New()
        End Sub

        Public Sub Clear()

            Width = 0
            Height = 0
            MinimumWidth = 0
            MaximumWidth = 0
            MeanWidth = 0
            MeanCount = 0
            MidPoint = 0
            BlackCount = 0
            WhiteCount = 0
            AverageWidth = 0
            BlackRows = 0
            WhiteRows = 0
            BlankRows = 0

        End Sub

    End Class

    ''' <summary>
    ''' One scanned row of a stem: its outer black columns, whether it is blank, and the black and
    ''' white pixels between those columns.
    ''' </summary>
    Public Class StemRowItem
        Implements IComparable

        Public Row, Left, Right As Integer
        Public Blank As Boolean
        Public BlackCount, WhiteCount As Integer

        Private mvarWidth As Integer

        Public Sub New()

        End Sub

        Public Sub Clear()

        End Sub

        ''' <summary>
        ''' Inclusive span of the outer black pixels, or 0 for a blank row: Left 3 and Right 7 give
        ''' 5.
        ''' </summary>
        Public ReadOnly Property Width() As Integer
            Get
                If Blank = False Then
                    mvarWidth = Right - Left + 1

                Else
                    mvarWidth = 0
                End If

                Return mvarWidth

            End Get
        End Property

        ''' <summary>
        ''' Orders by Row ascending, so sorting StemRows restores top-to-bottom order.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            Dim lItem As StemRowItem = CType(obj, StemRowItem)

            If lItem.Row = Row Then
                Return 0
            ElseIf lItem.Row < Row Then
                Return 1
            ElseIf lItem.Row > Row Then
                Return -1
            Else
                Return 0
            End If

        End Function

    End Class

    ''' <summary>
    ''' One histogram bucket for StemMeans: a row width and how many rows had it.
    ''' </summary>
    Public Class Means

        Public Mean As Integer
        Public MeanCount As Integer

        Public Sub New(ByVal pMean As Integer, ByVal pMeanCount As Integer)

            Mean = pMean
            MeanCount = pMeanCount

        End Sub

    End Class

    ''' <summary>
    ''' Setting the matrix caches its size and derived values that every other member relies on, so
    ''' it must be assigned before any scan.
    ''' </summary>
    Public Property Matrix() As Vector
        Get
            Return mvarMatrix
        End Get
        Set(ByVal Value As Vector)
            mvarMatrix = Value
            Width = mvarMatrix.Width
            Height = mvarMatrix.Height

            'Calculate global variables (to reduce the amount of redundant calculation)
            mvarGridSize = Width * Height
            ' Convert.ToInt32 rounds halves to even: height 21 gives a lower band of round(6.993)
            ' = 7, an upper band of 14 and a middle of round(10.5) = 10.
            mvarMiddleLower = Convert.ToInt32(0.333 * Height)
            mvarMiddleUpper = Height - mvarMiddleLower
            mvarMiddle = Convert.ToInt32(Height * 0.5)
        End Set
    End Property

    ''' <summary>
    ''' Label grid left by the latest FillGrid or CalculateHoles, row-major by y * Width + x;
    ''' Nothing until one of them runs.
    ''' </summary>
    Public ReadOnly Property CharacterList() As Byte()
        Get
            Return mvarGrid
        End Get
    End Property

    Public Sub New()

    End Sub

End Class
