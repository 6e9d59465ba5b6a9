' Turns the page's list of pixel elements into a nested layout and then into text.
' CalculateSections groups nearby elements into sections and drains ElementList into them.
' CalculateRows moves each section's elements into rows, CalculateWords splits each row into words
' of ElementX copies, CalculateColumns joins stacked parts and drops out-of-range sizes, SetPrint
' orders sections and rows for output, and ToString renders each element's CodeValue as a
' character. The calls must run in that order, because each stage reads the lists the one before
' it filled. The Bitmap methods draw the boxes of one stage onto a bitmap for inspection.
Partial Public NotInheritable Class Page

    Public Sub New(ByVal pZ As Integer)
        ' pZ must equal the current day of the month times the current month number, or a
        ' registration exception is thrown. BMP receives that same product.
        If (pZ <> (Date.Now.Day * Date.Now.Month)) Then
            Throw New Errors.OCR_RegistrationException(ER_REG_0001)
        End If
        bm_Debug = False

        BitmapObject = New BMP(Date.Now.Day * Date.Now.Month)
        pm_SectionList.Clear()
        pm_ElementList.Clear()
    End Sub


    ''' <summary>
    ''' Empties whatever lists the SectionList and ElementList properties hold now, including lists
    ''' a caller has assigned through them.
    ''' </summary>
    Public Sub Initilialize()
        SectionList.Clear()
        ElementList.Clear()
    End Sub

    ' *********************************************************************************
    '   Section    Collection of Elements surrounded by Blank Space Vertically 
    '                                 and     Blank Space Horizontally
    '   ElementLists   Collection of One or More White Space Characters
    ' *********************************************************************************

    Public Function CalculateSections() As Boolean
        ' mySectionList is a work queue: it holds elements already placed in the current section
        ' whose surroundings still need scanning. Elements leave ElementList as they are placed,
        ' so after this method ElementList is empty and every element lives in some section's
        ' ElementList.
        Dim mySectionList As New ArrayList
        Dim MyElement As Page.Element
        Dim myElementHold As Page.Element
        Dim myAlreadyFlag As Boolean = False

        Dim myIteratorFlag As Boolean = True
        Dim myOuterFlag As Boolean = True
        Dim myScanFlag As Boolean = True

        ' The count is taken before any removal. Each outer pass removes at least its seed
        ' element, so the loop stops on an empty list long before this bound.
        Dim myElementListCount As Integer = ElementList.Count
        Dim myOuterIndex As Integer = -1
        Dim myScanIndex As Integer = 0
        Dim myX0 As Integer = 0
        Dim myY0 As Integer = 0
        Dim myX1 As Integer = 0
        Dim myY1 As Integer = 0

        PrintDebugMessage(DebugMessage_0001)
        SectionList.Clear()
        mySectionList.Clear()

        Try
            '   ==========================================================================================
            '   INITIALIZE
            '      Setup an Outer Loop to Iterate through the List of Elements.
            '      As Each Element is Considered, if it is not yet assigned to a Section
            '      then Setup an Inner Loop that Reviews all other Elements to determine
            '      if there are any that fall in the area of the "current Element".  If There is
            '      a Satisfied Point, then the Element is assigned to the same Section that
            '      the current Element belongs to.  Each added Element becomes a new "current
            '      Element" and now is Inspected against the remaining un-assigned Elements
            '   ==========================================================================================
            While (myOuterFlag)
                ' myOuterIndex also serves as the section number, so sections are numbered 0, 1, 2
                ' ... in the order their seed elements are taken.
                myOuterIndex = myOuterIndex + 1
                If ((myOuterIndex > myElementListCount) OrElse (ElementList.Count = 0)) Then
                    Exit While
                End If

                Dim mySectionX As New Page.Section(myOuterIndex)
                SectionList.Add(mySectionX)

                ' The first element still unassigned seeds the new section.
                MyElement = CType(ElementList.Item(0), Page.Element)
                MyElement.SectionNumber = myOuterIndex
                mySectionList.Add(MyElement)
                mySectionX.ElementList.Add(MyElement)
                ElementList.Remove(MyElement)

                '   ==========================================================================================
                '   If the Current Element does not Lead to Finding another Element, then the Current 
                '   Section is Full (the Section Number is Incremented via the "Outer Loop"
                '   ==========================================================================================
                While (myScanFlag)
                    If (mySectionList.Count = 0) Then
                        Exit While
                    End If
                    myScanIndex = 0
                    ' The queue is read from the front, so elements are expanded in the order they
                    ' joined the section.
                    MyElement = CType(mySectionList.Item(myScanIndex), Page.Element)

                    mySectionList.Remove(MyElement)
                    ' The search box is the element's box grown by SectionHorizontalSpace times
                    ' its width on each side and by SectionVerticalSpace times its height above
                    ' and below. Example with the default 1.5: an element at X 100..109, Y 50..59
                    ' (10 x 10) searches X 85..124, Y 35..74.
                    myX0 = MyElement.X0 - CInt(MyElement.Width * pm_SectionHorizontalSpace)
                    myY0 = MyElement.Y0 - CInt(MyElement.Height * pm_SectionVerticalSpace)
                    myX1 = MyElement.X1 + CInt(MyElement.Width * pm_SectionHorizontalSpace)
                    myY1 = MyElement.Y1 + CInt(MyElement.Height * pm_SectionVerticalSpace)

                    ' Only the low edges are clamped at 0. The high edges may run past the page,
                    ' and the overlap test does not need them clamped.
                    If (myX0 < 0) Then myX0 = 0
                    If (myY0 < 0) Then myY0 = 0

                    '   ==========================================================================================
                    '   Attempt to find a Suitable Match for the Current Element.  If there are no 
                    '   suitable Matches, then this Section is Complete
                    '   ==========================================================================================
                    While (myIteratorFlag)
                        If (ElementList.Count = 0) Then
                            Exit While
                        End If
                        ' myScanIndex walks the unassigned list. When the element at that index
                        ' moves out, the next element slides into the same index, so the index
                        ' advances only on a miss or an element already queued.
                        myElementHold = CType(ElementList.Item(myScanIndex), Page.Element)

                        ' Rectangle overlap test: the candidate's box must meet the grown search
                        ' box on both axes, with touching edges counting as overlap.
                        If ((myElementHold.X1 >= myX0) AndAlso
                                         (myElementHold.X0 <= myX1) AndAlso
                                         (myElementHold.Y1 >= myY0) AndAlso
                                         (myElementHold.Y0 <= myY1)) Then
                            ' *******************************************************************************************
                            '  Doing nothing if the Element already belongs to the Current Section.
                            ' *******************************************************************************************
                            myAlreadyFlag = False
                            ' Keeps an element from being queued twice within the same section.
                            For Each pi As Page.Element In mySectionList
                                If (pi.ID = myElementHold.ID) Then
                                    myAlreadyFlag = True
                                    Exit For
                                End If
                            Next
                            If (Not myAlreadyFlag) Then
                                myElementHold.SectionNumber = myOuterIndex
                                mySectionList.Add(myElementHold)
                                mySectionX.ElementList.Add(myElementHold)
                                ElementList.Remove(myElementHold)
                            Else
                                myScanIndex = myScanIndex + 1
                            End If
                        Else
                            myScanIndex = myScanIndex + 1
                        End If

                        ' Once every remaining element has been tried against this search box, the
                        ' next queued element is expanded.
                        If (myScanIndex >= ElementList.Count) Then Exit While
                    End While
                End While
            End While

            ' *******************************************************************************************
            '  Under Special Circumstances, the borders of a Section may form in a custom way (not 
            '  rectangular).  If these borders "touch" the edge of another section, then Merge the 
            '  Two Sections.  "CalculateSectionMerge" handles this condition
            ' *******************************************************************************************
            CalculateSectionMerge()

            ' *******************************************************************************************
            '  Resequence the Section Numbers (Sort Section 1st For Printing)
            ' *******************************************************************************************
            CalculateSectionResequence()

            PrintDebugMessage(DebugMessage_0002)

            Return True
        Catch ex As Exception
            ' Any failure is thrown again as OCR_Exception, with ER_REG_BASE in front of the
            ' original message.
            Throw New Errors.OCR_Exception(ER_REG_BASE & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Merges sections until a whole pass finds no pair to merge. For each live pair A, B where
    ''' CheckSectionA, CheckSectionB or CheckSectionC holds, B's elements are added to A and B is
    ''' marked Deleted. Afterwards the Deleted sections are removed and the boxes are recomputed and
    ''' sorted.
    ''' </summary>
    Private Sub CalculateSectionMerge()
        Dim myFlag As Boolean = True
        Dim mySectionA As Page.Section
        Dim mySectionB As Page.Section

        If (SectionList.Count = 0) Then
            Exit Sub
        End If

        ' Boxes are recomputed only at the start of a pass, so within a pass A's box does not yet
        ' include the elements just taken from B. The next pass sees the grown box and may merge
        ' further.
        While (myFlag)
            myFlag = False

            CalculateSectionDimensions()

            ' Inside these loops only Status changes, never the list itself, so the For Each
            ' enumerators stay valid. CalculateSectionDimensions sorts SectionList, which is why
            ' it runs outside them.
            For Each mySectionA In SectionList
                If (mySectionA.Status = Page.Section.Section_Status.Deleted) Then Continue For
                For Each mySectionB In SectionList
                    ' Sections are told apart by SectionNumber, which CalculateSections makes
                    ' unique.
                    If (mySectionA.SectionNumber = mySectionB.SectionNumber) Then Continue For
                    If (mySectionA.Status = Page.Section.Section_Status.Deleted) Then Continue For
                    If (mySectionB.Status = Page.Section.Section_Status.Deleted) Then Continue For

                    ' The three tests run in order, and OrElse stops at the first one that holds.
                    If (CheckSectionA(mySectionA, mySectionB) OrElse
                        CheckSectionB(mySectionA, mySectionB) OrElse
                        CheckSectionC(mySectionA, mySectionB)) Then

                        myFlag = True
                        mySectionB.Status = Page.Section.Section_Status.Deleted
                        ' B keeps its own ElementList until the section is removed below.
                        ' CalculateSectionDimensions still reads that list in the meantime.
                        For i As Integer = 0 To mySectionB.ElementList.Count - 1 Step 1
                            Dim mybElement As Page.Element = CType(mySectionB.ElementList.Item(i), Page.Element)
                            mySectionA.ElementList.Add(mybElement)
                        Next
                        mySectionA.ElementList.Sort()
                    End If
                Next
            Next
        End While

        myFlag = True
        Dim myIndex As Integer = 0
        Dim myScanIndex As Integer = 0
        Dim myCount As Integer = SectionList.Count

        ' Deleted sections are removed in place. The index stays put after a removal, so the
        ' section that slides down into that index is checked next.
        While (myFlag)
            If (myIndex >= SectionList.Count) Then Exit While

            mySectionA = CType(SectionList.Item(myIndex), Section)

            If (mySectionA.Status = Page.Section.Section_Status.Deleted) Then
                SectionList.RemoveAt(myIndex)
            Else
                myIndex = myIndex + 1
            End If
            myScanIndex = myScanIndex + 1
        End While

        CalculateSectionDimensions()

        SectionList.Sort()
    End Sub

    ''' <summary>
    ''' Sets each section's box to the union of its elements' boxes, then sets Width and Height.
    ''' Sorting SectionList and each ElementList first leaves sections and their elements in
    ''' top-to-bottom, left-to-right order.
    ''' </summary>
    Private Sub CalculateSectionDimensions()
        Dim myFlag As Boolean = True
        Dim myX0 As Integer = 0
        Dim myY0 As Integer = 0
        Dim myX1 As Integer = 0
        Dim myY1 As Integer = 0

        If (SectionList.Count = 0) Then
            Exit Sub
        End If

        SectionList.Sort()

        For Each mySection As Page.Section In SectionList

            mySection.ElementList.Sort()

            myFlag = True
            ' myFlag marks the first element, whose box seeds the running minimum and maximum.
            For Each MyElement As Page.Element In mySection.ElementList
                If (myFlag) Then
                    myX0 = MyElement.X0
                    myY0 = MyElement.Y0
                    myX1 = MyElement.X1
                    myY1 = MyElement.Y1
                    myFlag = False
                Else
                    If (MyElement.X0 < myX0) Then myX0 = MyElement.X0
                    If (MyElement.Y0 < myY0) Then myY0 = MyElement.Y0
                    If (MyElement.X1 > myX1) Then myX1 = MyElement.X1
                    If (MyElement.Y1 > myY1) Then myY1 = MyElement.Y1
                End If
            Next
            mySection.X0 = myX0
            mySection.Y0 = myY0
            mySection.X1 = myX1
            mySection.Y1 = myY1
            mySection.SetSize()
        Next

    End Sub

    ''' <summary>
    ''' Numbers the sections 0, 1, 2 ... in top-to-bottom, left-to-right order of their boxes, then
    ''' sorts by the new numbers through SectionSort, which keeps that order.
    ''' </summary>
    Private Sub CalculateSectionResequence()
        Dim i As Integer = 0

        SectionList.Sort()

        For Each mysection As Page.Section In SectionList
            mysection.SectionNumber = i
            i = i + 1
        Next

        SectionList.Sort(New SectionSort(SectionSort.SortOrder.SectionNumber))
    End Sub

    ''' <summary>
    ''' Draws each section's box, one pixel thick, on the bitmap passed in.
    ''' </summary>
    Public Function SectionBitmap(ByVal pBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap
        myBitmap = pBitmap

        For Each mySection As Page.Section In SectionList
            BitmapObject.THICKNESS = 1
            BitmapObject.SetSquare(myBitmap, mySection.X0, mySection.Y0, mySection.X1, mySection.Y1)
        Next
        SectionBitmap = myBitmap
    End Function

    ''' <summary>
    ''' Draws one box around all sections together: the smallest X0 and Y0 and the largest X1 and Y1
    ''' found in SectionList.
    ''' </summary>
    Public Function PageBitmap(ByVal pBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap
        Dim myX0 As Integer = -1
        Dim myY0 As Integer = -1
        Dim myX1 As Integer = -1
        Dim myY1 As Integer = -1

        myBitmap = pBitmap

        For Each mySection As Page.Section In SectionList
            ' -1 marks a bound not yet set, so the first section seeds all four. With no sections,
            ' the box drawn is (-1,-1)-(-1,-1).
            If ((myX0 < 0) OrElse (myX0 > mySection.X0)) Then myX0 = mySection.X0
            If ((myY0 < 0) OrElse (myY0 > mySection.Y0)) Then myY0 = mySection.Y0
            If ((myX1 < 0) OrElse (myX1 < mySection.X1)) Then myX1 = mySection.X1
            If ((myY1 < 0) OrElse (myY1 < mySection.Y1)) Then myY1 = mySection.Y1
        Next
        BitmapObject.THICKNESS = 1
        BitmapObject.SetSquare(myBitmap, myX0, myY0, myX1, myY1)
        PageBitmap = myBitmap
    End Function

    ''' <summary>
    ''' True when B lies inside A, or crosses one of A's edges while staying within A's span on the
    ''' other axis. Example: with A at X 0..100, Y 0..50 and B at X 20..40, Y 45..70, B lies within
    ''' A's X span and its top 45 falls inside A's Y span, so the two merge.
    ''' </summary>
    Private Function CheckSectionA(ByVal pSectionA As Page.Section, ByVal pSectionB As Page.Section) As Boolean
        ' The five clauses, in order: B is fully inside A; B is within A's X span with its top
        ' inside A's Y span; B is within A's X span and straddles A's top; B is within A's Y span
        ' with its left edge inside A's X span; B is within A's Y span and straddles A's left
        ' edge.
        If ((((pSectionB.X0 >= pSectionA.X0) AndAlso (pSectionB.Y0 >= pSectionA.Y0)) AndAlso _
             ((pSectionB.X1 <= pSectionA.X1) AndAlso (pSectionB.Y1 <= pSectionA.Y1))) OrElse _
             (((pSectionB.X0 >= pSectionA.X0) AndAlso (pSectionB.X1 <= pSectionA.X1)) AndAlso _
             ((pSectionB.Y0 >= pSectionA.Y0) AndAlso (pSectionB.Y0 <= pSectionA.Y1))) OrElse _
             (((pSectionB.X0 >= pSectionA.X0) AndAlso (pSectionB.X1 <= pSectionA.X1)) AndAlso _
             ((pSectionB.Y0 <= pSectionA.Y0) AndAlso (pSectionB.Y1 >= pSectionA.Y0))) OrElse _
             (((pSectionB.Y0 >= pSectionA.Y0) AndAlso (pSectionB.Y1 <= pSectionA.Y1)) AndAlso _
             ((pSectionB.X0 >= pSectionA.X0) AndAlso (pSectionB.X0 <= pSectionA.X1))) OrElse _
             (((pSectionB.Y0 >= pSectionA.Y0) AndAlso (pSectionB.Y1 <= pSectionA.Y1)) AndAlso _
             ((pSectionB.X0 <= pSectionA.X0) AndAlso (pSectionB.X1 >= pSectionA.X0)))) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True when B shares some of A's vertical range, lies wholly to A's right, and the gap is less
    ''' than 1.5 times the larger mean element height of the two sections.
    ''' </summary>
    Private Function CheckSectionB(ByVal pSectionA As Page.Section, ByVal pSectionB As Page.Section) As Boolean
        Dim myStart As Integer = 0

        If ((pSectionB.Y0 <= pSectionA.Y1) AndAlso
            (pSectionB.Y1 >= pSectionA.Y0) AndAlso
            (pSectionB.X0 > pSectionA.X1)) Then

            ' Example: A ends at X 200 and B starts at X 215, so myStart is 16. With mean heights
            ' 12 and 10 the limit is CInt(12 * 1.5) = 18, and 16 < 18, so the sections merge.
            myStart = pSectionB.X0 - pSectionA.X1 + 1

            Dim myMaxHeight As Integer = GetSectionMaxHeight(pSectionA, pSectionB)

            If (myStart < CInt(myMaxHeight * 1.5)) Then Return True
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True when the boxes overlap and B sticks out of A only a little. The overhangs are weighted
    ''' by B's width for the horizontal ones and by B's height for the vertical ones, and their
    ''' total must be at most a tenth of B's area.
    ''' </summary>
    Private Function CheckSectionC(ByVal pSectionA As Page.Section, ByVal pSectionB As Page.Section) As Boolean
        Dim myY0 As Integer = 0
        Dim myY1 As Integer = 0
        Dim myLeft As Integer = 0
        Dim myRight As Integer = 0
        Dim myTotal As Integer = 0
        Dim myMaximum As Integer = 0

        Try
            If ((pSectionB.X0 > pSectionA.X1) OrElse
                (pSectionB.X1 < pSectionA.X0) OrElse
                (pSectionB.Y0 > pSectionA.Y1) OrElse
                (pSectionB.Y1 < pSectionA.Y0)) Then

                Return False
            End If

            ' myLeft is B's overhang past A's right edge, myRight its overhang past A's left edge,
            ' myY0 its overhang above A's top and myY1 its overhang below A's bottom. Each stays 0
            ' when B does not pass that edge.
            If (pSectionB.X1 > pSectionA.X1) Then myLeft = pSectionB.X1 - pSectionA.X1
            If (pSectionB.X0 < pSectionA.X0) Then myRight = pSectionA.X0 - pSectionB.X0
            If (pSectionB.Y0 < pSectionA.Y0) Then myY0 = pSectionA.Y0 - pSectionB.Y0
            If (pSectionB.Y1 > pSectionA.Y1) Then myY1 = pSectionB.Y1 - pSectionA.Y1

            myTotal = ((pSectionB.Width * myRight) + _
                       (pSectionB.Width * myLeft) + _
                       (pSectionB.Height * myY0) + _
                       (pSectionB.Height * myY1))

            ' Example: B is 50 x 20, so the limit is CInt(0.1 * 1000) = 100. If B passes A's right
            ' edge by 1 px, the total is 50 * 1 = 50 and the sections merge; 3 px gives 150 and
            ' they do not.
            myMaximum = CInt(0.1 * (pSectionB.Width * pSectionB.Height))

            ' A zero total means B lies fully inside A, the case CheckSectionA already covers. A
            ' zero limit arises when B's area is 5 pixels or fewer, because CInt rounds 0.5 to 0.
            If ((myTotal = 0) OrElse (myMaximum = 0)) Then Return False

            If (myTotal <= myMaximum) Then
                Return True
            Else
                Return False
            End If
        Catch
            ' Any exception, such as an overflow in the products, counts as no merge.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True when B is a single element lying above A within A's X span and passes the offset test
    ''' against 1.5 times the larger mean element height.
    ''' </summary>
    Private Function CheckSectionD(ByVal pSectionA As Page.Section, ByVal pSectionB As Page.Section) As Boolean
        Dim myStart As Integer = 0

        If ((pSectionB.Y1 < pSectionA.Y0) AndAlso
            (pSectionB.X0 >= pSectionA.X0) AndAlso
            (pSectionB.X1 <= pSectionA.X1) AndAlso
            (pSectionB.ElementList.Count = 1)) Then

            myStart = pSectionB.X0 - pSectionA.X1 + 1

            Dim myMaxHeight As Integer = GetSectionMaxHeight(pSectionA, pSectionB)

            If (myStart < CInt(myMaxHeight * 1.5)) Then Return True
            Return False
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the larger of the two sections' mean element heights, using integer division. Each
    ''' section must hold at least one element, because its count is the divisor. Example: heights
    ''' 10, 12 and 14 average 12, and heights 9 and 10 average 19 \ 2 = 9, so the result is 12.
    ''' </summary>
    Private Function GetSectionMaxHeight(ByVal pSectionA As Page.Section, ByVal pSectionB As Page.Section) As Integer
        Dim meanHeightTotal As Integer = 0
        Dim meanHeightCount As Integer = 0
        Dim meanHeight As Integer = 0
        Dim meanHeightB As Integer = 0
        Dim maxHeight As Integer = 0

        For Each e As Page.Element In pSectionA.ElementList
            meanHeightTotal = meanHeightTotal + e.Height
            meanHeightCount = meanHeightCount + 1
        Next
        meanHeight = meanHeightTotal \ meanHeightCount
        meanHeightTotal = 0
        meanHeightCount = 0

        For Each e As Page.Element In pSectionB.ElementList
            meanHeightTotal = meanHeightTotal + e.Height
            meanHeightCount = meanHeightCount + 1
        Next
        meanHeightB = meanHeightTotal \ meanHeightCount

        If (meanHeight >= meanHeightB) Then
            maxHeight = meanHeight
        Else
            maxHeight = meanHeightB
        End If
        GetSectionMaxHeight = maxHeight
    End Function

    ''' <summary>
    ''' Finds the first section with the given number. pSection receives it, or Nothing when no
    ''' section matches, and the Boolean result says which happened.
    ''' </summary>
    Private Function GetSectionIndex(ByVal pSectionNumber As Integer, ByRef pSection As Page.Section) As Boolean
        Dim myResult As Boolean = False
        Dim mySection As Page.Section = Nothing

        For Each tmpSection As Page.Section In SectionList
            If (tmpSection.SectionNumber = pSectionNumber) Then
                mySection = tmpSection
                myResult = True
                Exit For
            End If
        Next
        pSection = mySection

        Return myResult
    End Function

    ' *********************************************************************************
    '   Phase 5 Element    Collection of Elements within a Section that occur on the same row
    '                                 
    ' *********************************************************************************

    Public Function CalculateRows() As Boolean
        ' For each section, grows rows out of seed elements the same way CalculateSections grows
        ' sections, but the search box widens only to the sides. An element therefore joins a row
        ' when it overlaps a row member's vertical span within reach on the left or right.
        ' Elements move out of the section's ElementList into the rows, which leaves that list
        ' empty.
        Dim myRow As Page.SectionRow
        Dim mySectionList As New ArrayList
        Dim MyElement As Page.Element
        Dim myElementHold As Page.Element
        Dim myAlreadyFlag As Boolean = False

        Dim myIteratorFlag As Boolean = True
        Dim myOuterFlag As Boolean = True
        Dim myScanFlag As Boolean = True

        Dim myElementListCount As Integer = 0
        Dim myOuterIndex As Integer = -1
        Dim myScanIndex As Integer = 0
        Dim myX0 As Integer = 0
        Dim myY0 As Integer = 0
        Dim myX1 As Integer = 0
        Dim myY1 As Integer = 0
        Dim myMaxSize As Integer = 0

        PrintDebugMessage(DebugMessage_0006)
        mySectionList.Clear()

        Try
            ' mySectionList is shared by all sections. It is empty whenever a section starts,
            ' because each row's scan runs until the queue is drained.
            For Each mySection As Page.Section In SectionList

                mySection.RowList.Clear()
                myElementListCount = mySection.ElementList.Count
                ' *******************************************************************************************
                '  Sort the ElementList Ascending By X0
                ' *******************************************************************************************
                mySection.ElementList.Sort(New ElementSort(ElementSort.SortOrder.X0))

                ' Row numbers restart at 0 in every section; CalculateRowResequence renumbers them
                ' afterwards.
                myOuterIndex = -1
                While (myOuterFlag)
                    myOuterIndex = myOuterIndex + 1
                    If ((myOuterIndex > myElementListCount) OrElse (mySection.ElementList.Count = 0)) Then
                        Exit While
                    End If

                    myRow = New Page.SectionRow(myOuterIndex)
                    ' The list is sorted by X0, so the leftmost unassigned element seeds each row.
                    MyElement = CType(mySection.ElementList.Item(0), Page.Element)
                    MyElement.RowNumber = myOuterIndex
                    mySection.RowList.Add(myRow)

                    myRow.ElementList.Add(MyElement)
                    mySectionList.Add(MyElement)
                    mySection.ElementList.Remove(MyElement)

                    While (myScanFlag)
                        If (mySectionList.Count = 0) Then
                            Exit While
                        End If
                        myScanIndex = 0
                        MyElement = CType(mySectionList.Item(myScanIndex), Page.Element)
                        ' The reach is based on the element's larger side, so narrow, tall
                        ' elements can still reach their neighbours.
                        If (MyElement.Height > MyElement.Width) Then
                            myMaxSize = MyElement.Height
                        Else
                            myMaxSize = MyElement.Width
                        End If
                        ' Example with the default RowHorizontalSpace of 1.5: an element at X
                        ' 40..47, Y 10..21 has a larger side of 12 and a reach of CInt(18) = 18,
                        ' so it searches X 22..65 but only Y 10..21.
                        myX0 = MyElement.X0 - CInt(myMaxSize * pm_RowHorizontalSpace)
                        myY0 = MyElement.Y0
                        myX1 = MyElement.X1 + CInt(myMaxSize * pm_RowHorizontalSpace)
                        myY1 = MyElement.Y1

                        mySectionList.Remove(MyElement)
                        myScanIndex = 0

                        While (myIteratorFlag)
                            If ((mySection.ElementList.Count = 0) OrElse (myScanIndex >= mySection.ElementList.Count)) Then
                                Exit While
                            End If

                            myElementHold = CType(mySection.ElementList.Item(myScanIndex), Page.Element)

                            ' A candidate joins when its box overlaps that strip. The search grows
                            ' from each newly added element's own Y range, so a row can follow a
                            ' line that slopes up or down.
                            If ((myElementHold.X1 >= myX0) AndAlso
                                     (myElementHold.X0 <= myX1) AndAlso
                                     (myElementHold.Y1 >= myY0) AndAlso
                                     (myElementHold.Y0 <= myY1)) Then
                                ' *******************************************************************************************
                                '  Doing nothing if the Element already belongs to the Current Row.
                                ' *******************************************************************************************
                                myAlreadyFlag = False
                                For Each pi As Page.Element In mySectionList
                                    If (pi.ID = myElementHold.ID) Then
                                        myAlreadyFlag = True
                                        Exit For
                                    End If
                                Next
                                If (Not myAlreadyFlag) Then
                                    myElementHold.RowNumber = myOuterIndex
                                    mySectionList.Add(myElementHold)
                                    myRow.ElementList.Add(myElementHold)
                                    mySection.ElementList.Remove(myElementHold)
                                Else
                                    myScanIndex = myScanIndex + 1
                                End If
                            Else
                                myScanIndex = myScanIndex + 1
                            End If

                        End While
                    End While
                End While
                ' *******************************************************************************************
                '  Merge the Rows, then calculate the X0,Y0,X1,Y1 extremities of each row
                '  and resequence the Row Numbers
                ' *******************************************************************************************
                CalculateRowsMerge(mySection)
                ' After the merge, each row's box is recomputed and the rows are renumbered in
                ' top-to-bottom, left-to-right order. The final sort leaves them in that same
                ' order.
                CalculateRowDimensions(mySection)
                CalculateRowResequence(mySection)
                mySection.RowList.Sort()
            Next

            PrintDebugMessage(DebugMessage_0007)

            Return True
        Catch ex As Exception
            ' Failures are thrown again with ER_CaR_BASE in front of the original message.
            Throw New Errors.OCR_Exception(ER_CaR_BASE & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Within one section, repeatedly folds small rows (one or two elements) into a neighbouring
    ''' row chosen by CalculateRowsMerge_A, _C or _D, until a pass merges nothing; then it drops the
    ''' Deleted rows. Returns False only for a section with no rows.
    ''' </summary>
    Private Function CalculateRowsMerge(ByVal pSection As Page.Section) As Boolean
        Dim myFlag As Boolean = True
        Dim myRowA As Page.SectionRow
        Dim myRowB As Page.SectionRow
        Dim myElement As Page.Element
        Dim myCount As Integer
        Dim i As Integer

        Try
            If (pSection.RowList.Count = 0) Then
                Return False
            End If

            While (myFlag)
                myFlag = False

                ' Boxes and numbers are refreshed at the start of each pass, because the merge
                ' tests compare boxes and RowNumber values.
                CalculateRowDimensions(pSection)
                CalculateRowResequence(pSection)

                For Each myRowA In pSection.RowList
                    If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For

                    For Each myRowB In pSection.RowList
                        ' Rows are told apart by RowNumber, which the resequence just made unique
                        ' within the section.
                        If (myRowA.RowNumber = myRowB.RowNumber) Then Continue For
                        If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For
                        If (myRowB.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For

                        If (CalculateRowsMerge_A(pSection, myRowA, myRowB) OrElse
                            CalculateRowsMerge_C(pSection, myRowA, myRowB) OrElse
                            CalculateRowsMerge_D(pSection, myRowA, myRowB)) Then

                            myFlag = True
                            myRowB.Status = Page.SectionRow.Row_Status.Deleted
                            For i = 0 To myRowB.ElementList.Count - 1 Step 1
                                myElement = CType(myRowB.ElementList.Item(i), Page.Element)
                                myRowA.ElementList.Add(myElement)
                            Next

                            myRowA.ElementList.Sort()
                            ' Unlike the section merge, boxes are refreshed right after each
                            ' merge, so later pairs in the same pass see A's grown box. The call
                            ' sorts only each row's elements, not RowList, so the enumeration
                            ' stays valid.
                            CalculateRowDimensions(pSection)
                        End If
                    Next
                Next
            End While

            myFlag = True
            Dim myIndex As Integer = 0
            Dim myScanIndex As Integer = 0
            myCount = pSection.RowList.Count

            ' Deleted rows are removed in place, and the index advances only past rows that are
            ' kept. The loop ends once the starting count of rows has been examined.
            While (myFlag)

                If (myScanIndex >= myCount) Then Exit While
                If (myIndex >= pSection.RowList.Count) Then Exit While

                myRowA = CType(pSection.RowList.Item(myIndex), Page.SectionRow)

                If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then
                    pSection.RowList.RemoveAt(myIndex)
                Else
                    myIndex = myIndex + 1
                End If
                myScanIndex = myScanIndex + 1
            End While

            CalculateRowDimensions(pSection)

            pSection.RowList.Sort()

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_CaR_ROW_0001 & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same loop as CalculateRowsMerge, but uses only the above-the-row test
    ''' CalculateRowsMerge_D and does not refresh boxes between merges. Errors carry
    ''' ER_CaR_ROW_0002.
    ''' </summary>
    Private Function CalculateRowMerge2(ByVal pSection As Page.Section) As Boolean
        Dim myFlag As Boolean = True
        Dim myRowA As Page.SectionRow
        Dim myRowB As Page.SectionRow
        Dim myElement As Page.Element
        Dim myCount As Integer
        Dim i As Integer

        Try
            If (pSection.RowList.Count = 0) Then
                Return False
            End If

            While (myFlag)
                myFlag = False

                For Each myRowA In pSection.RowList
                    If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For

                    For Each myRowB In pSection.RowList
                        If (myRowA.RowNumber = myRowB.RowNumber) Then Continue For
                        If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For
                        If (myRowB.Status = Page.SectionRow.Row_Status.Deleted) Then Continue For

                        If (CalculateRowsMerge_D(pSection, myRowA, myRowB)) Then
                            myFlag = True
                            myRowB.Status = Page.SectionRow.Row_Status.Deleted
                            For i = 0 To myRowB.ElementList.Count - 1 Step 1
                                myElement = CType(myRowB.ElementList.Item(i), Page.Element)
                                myRowA.ElementList.Add(myElement)
                            Next
                            myRowA.ElementList.Sort()
                        End If

                    Next
                Next
            End While

            myFlag = True
            Dim myIndex As Integer = 0
            Dim myScanIndex As Integer = 0
            myCount = pSection.RowList.Count

            While (myFlag)

                If (myScanIndex >= myCount) Then Exit While
                If (myIndex >= pSection.RowList.Count) Then Exit While

                myRowA = CType(pSection.RowList.Item(myIndex), Page.SectionRow)

                If (myRowA.Status = Page.SectionRow.Row_Status.Deleted) Then
                    pSection.RowList.RemoveAt(myIndex)
                Else
                    myIndex = myIndex + 1
                End If
                myScanIndex = myScanIndex + 1
            End While

            CalculateRowDimensions(pSection)

            pSection.RowList.Sort()

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_CaR_ROW_0002 & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sets each row's box to the union of its elements, sorts the row's elements by X0, then marks
    ''' stacked elements (SetPosition) and measures the gaps between elements (SetPrefix). Both of
    ''' those rely on the left-to-right order.
    ''' </summary>
    Private Function CalculateRowDimensions(ByVal pSection As Page.Section) As Boolean
        Dim myFlag As Boolean = True
        Dim myX0 As Integer = 0
        Dim myY0 As Integer = 0
        Dim myX1 As Integer = 0
        Dim myY1 As Integer = 0

        ' The guard checks the page's section list; an empty RowList simply skips the loop.
        If (SectionList.Count = 0) Then Return True

        Try
            For Each myRow As Page.SectionRow In pSection.RowList

                myFlag = True
                For Each MyElement As Page.Element In myRow.ElementList
                    If (myFlag) Then
                        myX0 = MyElement.X0
                        myY0 = MyElement.Y0
                        myX1 = MyElement.X1
                        myY1 = MyElement.Y1
                        myFlag = False
                    Else
                        If (MyElement.X0 < myX0) Then myX0 = MyElement.X0
                        If (MyElement.Y0 < myY0) Then myY0 = MyElement.Y0
                        If (MyElement.X1 > myX1) Then myX1 = MyElement.X1
                        If (MyElement.Y1 > myY1) Then myY1 = MyElement.Y1
                    End If
                Next

                myRow.X0 = myX0
                myRow.Y0 = myY0
                myRow.X1 = myX1
                myRow.Y1 = myY1
                myRow.SetSize()

                myRow.ElementList.Sort(New ElementSort(ElementSort.SortOrder.X0))
                myRow.SetPosition()
                myRow.SetPrefix()
            Next

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_CaR_ROW_SECTION & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Numbers the rows 0, 1, 2 ... in top-to-bottom, left-to-right order of their boxes and leaves
    ''' the list sorted by those numbers. Returns False for a section with no rows.
    ''' </summary>
    Private Function CalculateRowResequence(ByVal pSection As Page.Section) As Boolean
        Dim i As Integer = 0

        If (pSection.RowList.Count = 0) Then
            Return False
        End If

        pSection.RowList.Sort()

        For Each mysection As Page.SectionRow In pSection.RowList
            mysection.RowNumber = i
            i = i + 1
        Next

        pSection.RowList.Sort(New SectionRowSort(SectionRowSort.SortOrder.RowNumber))

        Return True
    End Function

    ''' <summary>
    ''' Draws each section's box in pink and the boxes of its rows without a colour argument, all
    ''' one pixel thick.
    ''' </summary>
    Public Function RowBitmap(ByVal pBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap

        BitmapObject.THICKNESS = 1
        myBitmap = pBitmap

        For Each mySection As Page.Section In SectionList
            BitmapObject.SetSquare(myBitmap, mySection.X0, mySection.Y0, mySection.X1, mySection.Y1, System.Drawing.Color.Pink)
            For Each myRow As Page.SectionRow In mySection.RowList
                BitmapObject.SetSquare(myBitmap, myRow.X0, myRow.Y0, myRow.X1, myRow.Y1)
            Next
        Next

        RowBitmap = myBitmap
    End Function

    ''' <summary>
    ''' True when pRight lies wholly inside pLeft's box, holds one or two elements, and pLeft is the
    ''' best containing row for its first element according to CalculateRowsMargin3.
    ''' </summary>
    Private Function CalculateRowsMerge_A(ByVal pSection As Page.Section, ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean

        Dim myElement As Page.Element
        Dim myMargin As Integer = -1

        If (Not ((pRight.X0 >= pLeft.X0) AndAlso
            (pRight.X1 <= pLeft.X1) AndAlso
            (pRight.Y0 >= pLeft.Y0) AndAlso
            (pRight.Y1 <= pLeft.Y1))) Then
            Return False
        End If

        If ((pRight.ElementList.Count <> 1) AndAlso
            (pRight.ElementList.Count <> 2)) Then

            Return False
        End If

        myElement = CType(pRight.ElementList.Item(0), Page.Element)

        ' CalculateRowsMargin3 also writes AlternateRow and AlternateMargin on the element. It
        ' returns -1 when no other row contains the element, and -1 never equals a RowNumber after
        ' resequencing.
        myMargin = CalculateRowsMargin3(pSection, pRight, myElement)

        If (myMargin = pLeft.RowNumber) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like CalculateRowsMerge_A, but the boxes only need to overlap, and
    ''' CalculateRowsMargin2 picks the best row among rows that overlap the element.
    ''' </summary>
    Private Function CalculateRowsMerge_C(ByVal pSection As Page.Section, ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean

        Dim myElement As Page.Element
        Dim myMargin As Integer = -1

        If (Not ((pRight.X0 <= pLeft.X1) AndAlso
            (pRight.X1 >= pLeft.X0) AndAlso
            (pRight.Y0 <= pLeft.Y1) AndAlso
            (pRight.Y1 >= pLeft.Y0))) Then
            Return False
        End If

        If ((pRight.ElementList.Count <> 1) AndAlso
            (pRight.ElementList.Count <> 2)) Then

            Return False
        End If

        myElement = CType(pRight.ElementList.Item(0), Page.Element)

        myMargin = CalculateRowsMargin2(pSection, pRight, myElement)


        If (myMargin = pLeft.RowNumber) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True when pRight lies within pLeft's X span, ends above pLeft's top, holds one or two
    ''' elements, and its bottom is within 15% of the tallest element height in pLeft above that
    ''' top.
    ''' </summary>
    Private Function CalculateRowsMerge_D(ByVal pSection As Page.Section, ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean

        If (Not ((pRight.X0 >= pLeft.X0) AndAlso
                 (pRight.X1 <= pLeft.X1) AndAlso
                 (pRight.Y1 < pLeft.Y0))) Then
            Return False
        End If

        If ((pRight.ElementList.Count <> 1) AndAlso
            (pRight.ElementList.Count <> 2)) Then

            Return False
        End If

        Dim TallestHeight As Integer = pls_GetRowIntRowMargin(pLeft, pRight)

        ' Example: pLeft's tallest element is 20 high and its top is at Y 100, so the allowance is
        ' CInt(20 * 0.15) = 3. A pRight ending at Y 97, 98 or 99 merges; one ending at 96 does
        ' not.
        If ((pRight.Y1 >= (pLeft.Y0 - CInt(TallestHeight * 0.15F)))) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CalculateRowsMerge_F(ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean
        Return False
    End Function

    Private Function CalculateRowsMerge_B(ByVal pSection As Page.Section, ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean
        Return False
    End Function

    Private Function CalculateRowsMerge_E(ByVal pLeft As Page.SectionRow, ByVal pRight As Page.SectionRow) As Boolean
        Try
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Among the section's other rows whose X span contains the element and which lie wholly below
    ''' it, returns the number of the row with the smallest CalculateRowsMargin_B, or -1 if there is
    ''' none. It also writes the best row and margin so far to the element's AlternateRow and
    ''' AlternateMargin.
    ''' </summary>
    Private Function CalculateRowsMargin(ByVal pSection As Page.Section, ByVal pSectionRow As Page.SectionRow, ByVal pElement As Page.Element) As Integer
        Dim myMargin As Integer
        Dim myBestMargin As Integer = -1
        Dim myBestRow As Integer = -1

        myMargin = -1
        For Each mySectionRow As Page.SectionRow In pSection.RowList
            If (mySectionRow.RowNumber = pSectionRow.RowNumber) Then Continue For
            ' *******************************************************************
            '   The Left and Right X-Coordinates of the Element must Fall
            '   Within the X-Plane of SectionRow
            ' *******************************************************************
            If (pElement.X0 < mySectionRow.X0) Then Continue For
            If (pElement.X1 > mySectionRow.X1) Then Continue For

            ' *******************************************************************
            '   The Bottom Y-Coordinate of the Element must be Less Than the
            '   Top Y-Coordinate of the SectionRow.
            ' *******************************************************************
            If (Not (pElement.Y1 < mySectionRow.Y0)) Then Continue For

            myMargin = CalculateRowsMargin_B(mySectionRow, pElement)

            ' myBestMargin < 0 means there is no candidate yet. Because the test is <=, a later
            ' row with an equal margin replaces the earlier one.
            If ((myMargin <= myBestMargin) OrElse (myBestMargin < 0)) Then
                myBestMargin = myMargin
                pElement.AlternateRow = mySectionRow.RowNumber
                pElement.AlternateMargin = myBestMargin
                myBestRow = mySectionRow.RowNumber
            End If
        Next

        CalculateRowsMargin = myBestRow
    End Function

    ''' <summary>
    ''' Makes the same choice as CalculateRowsMargin, but a row qualifies when its box only overlaps
    ''' the element's box on both axes.
    ''' </summary>
    Private Function CalculateRowsMargin2(ByVal pSection As Page.Section, ByVal pSectionRow As Page.SectionRow, ByVal pElement As Page.Element) As Integer
        Dim myMargin As Integer
        Dim myBestMargin As Integer = -1
        Dim myBestRow As Integer = -1

        myMargin = -1
        For Each mySectionRow As Page.SectionRow In pSection.RowList
            If (mySectionRow.RowNumber = pSectionRow.RowNumber) Then Continue For
            ' *******************************************************************
            '   The LeftRow and RightRow X-Coordinates of the Element must Overlap
            '   the X-Plane of Element
            ' *******************************************************************
            If (pElement.X0 > mySectionRow.X1) Then Continue For
            If (pElement.X1 < mySectionRow.X0) Then Continue For
            ' *******************************************************************
            '   The Top RowBTop and Bottom RowBBottom Y-Coordinates of the Element must Overlap
            '   the Y-Plane of Element
            ' *******************************************************************
            If (pElement.Y0 > mySectionRow.Y1) Then Continue For
            If (pElement.Y1 < mySectionRow.Y0) Then Continue For

            myMargin = CalculateRowsMargin_B(mySectionRow, pElement)

            If ((myMargin <= myBestMargin) OrElse (myBestMargin < 0)) Then
                myBestMargin = myMargin
                pElement.AlternateRow = mySectionRow.RowNumber
                pElement.AlternateMargin = myBestMargin
                myBestRow = mySectionRow.RowNumber
            End If
        Next

        CalculateRowsMargin2 = myBestRow
    End Function

    ''' <summary>
    ''' Makes the same choice, but the element's box must lie wholly inside the row's box.
    ''' </summary>
    Private Function CalculateRowsMargin3(ByVal pSection As Page.Section, ByVal pSectionRow As Page.SectionRow, ByVal pElement As Page.Element) As Integer
        Dim myMargin As Integer
        Dim myBestMargin As Integer = -1
        Dim myBestRow As Integer = -1

        myMargin = -1
        For Each mySectionRow As Page.SectionRow In pSection.RowList
            If (mySectionRow.RowNumber = pSectionRow.RowNumber) Then Continue For
            ' *******************************************************************
            '   The Element must Fall Within the X-Plane and the Y-Plane
            '   of the SectionRow
            ' *******************************************************************
            If (pElement.X0 < mySectionRow.X0) Then Continue For
            If (pElement.X1 > mySectionRow.X1) Then Continue For
            If (pElement.Y0 < mySectionRow.Y0) Then Continue For
            If (pElement.Y1 > mySectionRow.Y1) Then Continue For

            myMargin = CalculateRowsMargin_B(mySectionRow, pElement)

            If ((myMargin <= myBestMargin) OrElse (myBestMargin < 0)) Then
                myBestMargin = myMargin
                pElement.AlternateRow = mySectionRow.RowNumber
                pElement.AlternateMargin = myMargin
                myBestRow = mySectionRow.RowNumber
            End If
        Next

        CalculateRowsMargin3 = myBestRow
    End Function

    ''' <summary>
    ''' Measures how closely the element lines up with any element of the row. For each row element
    ''' it takes the smallest of the four absolute edge differences (left, right, top, bottom), and
    ''' it returns the smallest of these over the row, or -1 for an empty row.
    ''' </summary>
    Private Function CalculateRowsMargin_B(ByVal pSectionA As Page.SectionRow, ByVal pSectionB As Page.Element) As Integer
        Dim myElement As Page.Element
        Dim myBest As Integer = -1
        Dim myMargin As Integer = -1
        Dim LeftGap As Integer = -1
        Dim TopGap As Integer = -1
        Dim RightGap As Integer = -1
        Dim BottomGap As Integer = -1
        Dim v1 As Integer = -1
        Dim v2 As Integer = -1

        myElement = pSectionB

        For Each mySectionElement As Page.Element In pSectionA.ElementList
            If (mySectionElement.X0 >= myElement.X0) Then
                LeftGap = mySectionElement.X0 - myElement.X0
            Else
                LeftGap = myElement.X0 - mySectionElement.X0
            End If
            If (mySectionElement.X1 >= myElement.X1) Then
                RightGap = mySectionElement.X1 - myElement.X1
            Else
                RightGap = myElement.X1 - mySectionElement.X1
            End If
            If (mySectionElement.Y0 >= myElement.Y0) Then
                TopGap = mySectionElement.Y0 - myElement.Y0
            Else
                TopGap = myElement.Y0 - mySectionElement.Y0
            End If
            If (mySectionElement.Y1 >= myElement.Y1) Then
                BottomGap = mySectionElement.Y1 - myElement.Y1
            Else
                BottomGap = myElement.Y1 - mySectionElement.Y1
            End If
            If (LeftGap < RightGap) Then
                v1 = LeftGap
            Else
                v1 = RightGap
            End If
            If (TopGap < BottomGap) Then
                v2 = TopGap
            Else
                v2 = BottomGap
            End If
            ' Example: a row element at X 10..20, Y 5..30 against the element at X 12..18, Y 6..15
            ' gives left 2, right 2, top 1 and bottom 15, so the margin is 1.
            If (v1 < v2) Then
                myMargin = v1
            Else
                myMargin = v2
            End If

            If ((myMargin <= myBest) OrElse (myBest < 0)) Then
                myBest = myMargin
            End If
        Next

        CalculateRowsMargin_B = myBest
    End Function

    ''' <summary>
    ''' Returns the tallest element height in pSectionRowA, or -1 when that row is empty.
    ''' CalculateRowsMerge_D uses it to scale its 15% allowance.
    ''' </summary>
    Private Function pls_GetRowIntRowMargin(ByVal pSectionRowA As Page.SectionRow, pSectionRowB As Page.SectionRow) As Integer
        Dim meanHeightTotal As Integer = -1
        Dim meanHeightCount As Integer = -1

        For Each e As Page.Element In pSectionRowA.ElementList
            If (e.Height > meanHeightTotal) Then meanHeightTotal = e.Height
        Next

        For Each e As Page.Element In pSectionRowB.ElementList
            If (e.Height > meanHeightCount) Then meanHeightCount = e.Height
        Next

        Return meanHeightTotal
    End Function

    ''' <summary>
    ''' Returns the larger of the two rows' mean element widths, using integer division. Each row
    ''' needs at least one element, because its count is the divisor.
    ''' </summary>
    Private Function pls_GetRowIntRowTheoreticalSpace(ByVal pSectionRowA As Page.SectionRow, pSectionRowB As Page.SectionRow) As Integer
        Dim meanSpaceTotal As Integer = 0
        Dim meanSpaceCount As Integer = 0
        Dim meanSpace As Integer = 0
        Dim meanSpaceB As Integer = 0
        Dim maxSpace As Integer = 0

        For Each e As Page.Element In pSectionRowA.ElementList
            meanSpaceTotal = meanSpaceTotal + e.Width
            meanSpaceCount = meanSpaceCount + 1
        Next
        meanSpace = meanSpaceTotal \ meanSpaceCount
        meanSpaceTotal = 0
        meanSpaceCount = 0

        For Each e As Page.Element In pSectionRowB.ElementList
            meanSpaceTotal = meanSpaceTotal + e.Width
            meanSpaceCount = meanSpaceCount + 1
        Next
        meanSpaceB = meanSpaceTotal \ meanSpaceCount

        If (meanSpace >= meanSpaceB) Then
            maxSpace = meanSpace
        Else
            maxSpace = meanSpaceB
        End If
        pls_GetRowIntRowTheoreticalSpace = maxSpace
    End Function

    ''' <summary>
    ''' Counts the recognised elements, skipping ignored ones and those decided as special
    ''' characters, and splits them by height: under 12 pixels goes to numLettersFlag, 12 or more to
    ''' numSpacesFlag. Returns True when the second group is larger, and False on a tie or on any
    ''' exception.
    ''' </summary>
    Public Function ValidateText() As Boolean
        Dim numSpacesFlag As Integer = 0
        Dim numLettersFlag As Integer = 0
        Dim numLargeLetters As Integer = 12

        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        ' The elements are read as ElementX, so the word lists must already have
                        ' been filled by CalculateWords.
                        For Each myElement As Page.ElementX In myWord.ElementList
                            If (Not myElement.Ignore) Then
                                If (myElement.NetworkType <> CaseType.SpecialCharacters) Then
                                    If (myElement.Height < numLargeLetters) Then
                                        numLettersFlag = numLettersFlag + 1
                                    Else
                                        numSpacesFlag = numSpacesFlag + 1
                                    End If
                                End If
                            End If
                        Next
                    Next
                Next
            Next

            If (numSpacesFlag > numLettersFlag) Then Return True
            Return False
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Splits every row into words. The row's histogram of gaps gives a threshold (HalfSpace), and
    ''' a new word starts at each element whose gap to the previous element exceeds it. Words hold
    ''' ElementX copies, so the row's own ElementList keeps the original elements.
    ''' </summary>
    Public Function CalculateWords() As Boolean
        Dim myWord As Page.Word
        Dim myWordList As New ArrayList
        ' HistogramSpaces(n) counts gaps of n pixels. Indexes 0..99 match PrefixSpace, which
        ' SetPrefix caps at 99.
        Dim HistogramSpaces(99) As Integer
        Dim myWordCount As Integer = 0
        Dim myElementX As ElementX

        Try
            PrintDebugMessage(DebugMessage_0008)
            myWordList.Clear()

            For Each myPageSection As Page.Section In SectionList
                For Each myPageRow As Page.SectionRow In myPageSection.RowList
                    ' Sorting again and re-running SetPosition and SetPrefix refreshes the gap
                    ' values from each row's final contents.
                    myPageRow.ElementList.Sort(New ElementSort(ElementSort.SortOrder.X0))
                    myPageRow.SetPosition()
                    myPageRow.SetPrefix()

                    ' The histogram is cleared for every row, so each row gets its own threshold.
                    CalculateWordsHistogram(HistogramInitialize, HistogramSpaces)
                    For Each pw As Page.Element In myPageRow.ElementList
                        ' Only positive gaps under 100 are counted, and only from elements with
                        ' Position 0 (not stacked) or 1 (the upper part of a stacked pair).
                        If ((pw.PrefixSpace > 0) AndAlso
                                (pw.PrefixSpace < 100) AndAlso
                                (pw.Position <= 1)) Then

                            HistogramSpaces(pw.PrefixSpace) = HistogramSpaces(pw.PrefixSpace) + 1
                        End If
                    Next
                    ' HalfSpace is the word-break threshold. A value of 99 means no gap in the row
                    ' is wide enough to split on.
                    myPageRow.HalfSpace = CalculateWordsHistogram("GET", HistogramSpaces)
                    ' *******************************************************************************************
                    '   Preprocess the Elements with Element.X0 Sorted
                    ' *******************************************************************************************
                    myWord = New Page.Word(myWordCount)

                    For Each myElement As Page.Element In myPageRow.ElementList
                        ' A gap greater than HalfSpace closes the current word and opens a new
                        ' one.
                        If ((myElement.PrefixSpace > myPageRow.HalfSpace)) Then
                            myPageRow.WordList.Add(myWord)
                            myWord = New Page.Word(myWordCount)
                            myWordCount = myWordCount + 1
                        End If
                        myElementX = XX_CopyElement(myElement)
                        myWord.ElementList.Add(myElementX)
                    Next
                    ' The word still being filled is added after the loop, so a row with no
                    ' elements still gets one empty word.
                    If (Not myPageRow.WordList.Contains(myWord)) Then myPageRow.WordList.Add(myWord)

                    ' Boxes must be set before resequencing, which sorts by box, and before the
                    ' margins, which use Y0, Y1 and Height.
                    CalculateWordsDimensions(myPageRow.WordList)
                    CalculateWordsResequence(myPageRow.WordList)
                    CalculateWordsSetMargins(myPageRow.WordList)
                Next
            Next
            PrintDebugMessage(DebugMessage_0009)

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Words_BASE & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds an ElementX that carries the element's box, counts, numbers, flags and stack and gap
    ''' values. Ignore, MergeList, the Alternate fields, SampleWidth and SampleHeight are not
    ''' copied.
    ''' </summary>
    Private Function XX_CopyElement(ByVal pElement As Page.Element) As Page.ElementX
        Dim myElementX As New Page.ElementX

        myElementX.ID = pElement.ID
        myElementX.HashTableIndex = pElement.HashTableIndex
        myElementX.Starting_X = pElement.Starting_X
        myElementX.Starting_Y = pElement.Starting_Y
        myElementX.X0 = pElement.X0
        myElementX.Y0 = pElement.Y0
        myElementX.X1 = pElement.X1
        myElementX.Y1 = pElement.Y1
        myElementX.Height = pElement.Height
        myElementX.Width = pElement.Width
        myElementX.SectionNumber = pElement.SectionNumber
        myElementX.RowNumber = pElement.RowNumber
        myElementX.ColumnNumber = pElement.ColumnNumber
        myElementX.Dot = pElement.Dot
        myElementX.Block = pElement.Block
        myElementX.Line = pElement.Line
        myElementX.InnerSpaceHorizontalCount = pElement.InnerSpaceHorizontalCount
        myElementX.InnerSpaceVerticalCount = pElement.InnerSpaceVerticalCount
        myElementX.BlackCount = pElement.BlackCount
        myElementX.BlackCountSample = pElement.BlackCountSample
        myElementX.PrefixSpace = pElement.PrefixSpace
        myElementX.Position = pElement.Position
        myElementX.PositionX0 = pElement.PositionX0
        myElementX.PositionX1 = pElement.PositionX1
        myElementX.MergeStatus = pElement.MergeStatus
        myElementX.Status = pElement.Status
        myElementX.Processing = pElement.Processing

        Return myElementX
    End Function

    ''' <summary>
    ''' Sets each word's box to the union of its elements, then sorts the word's elements with
    ''' Element.CompareTo. That sort puts them top to bottom first, so the X0 order from the row is
    ''' lost until CalculateColumnsResequence sorts by X0 again.
    ''' </summary>
    Private Function CalculateWordsDimensions(ByVal pWordList As ArrayList) As Boolean
        Dim myFlag As Boolean = True
        Dim myX0 As Integer = 0
        Dim myY0 As Integer = 0
        Dim myX1 As Integer = 0
        Dim myY1 As Integer = 0

        If (pWordList.Count = 0) Then Return True

        Try
            For Each myWord As Page.Word In pWordList

                myFlag = True
                For Each MyElement As Page.Element In myWord.ElementList
                    If (myFlag) Then
                        myX0 = MyElement.X0
                        myY0 = MyElement.Y0
                        myX1 = MyElement.X1
                        myY1 = MyElement.Y1
                        myFlag = False
                    Else
                        If (MyElement.X0 < myX0) Then myX0 = MyElement.X0
                        If (MyElement.Y0 < myY0) Then myY0 = MyElement.Y0
                        If (MyElement.X1 > myX1) Then myX1 = MyElement.X1
                        If (MyElement.Y1 > myY1) Then myY1 = MyElement.Y1
                    End If
                Next

                myWord.X0 = myX0
                myWord.Y0 = myY0
                myWord.X1 = myX1
                myWord.Y1 = myY1
                myWord.SetSize()

                myWord.ElementList.Sort()
            Next
            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Words_CDim & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Numbers the row's words 0, 1, 2 ... using Word.CompareTo, which orders left to right first,
    ''' then sorts by those numbers. Returns False when the row has no words.
    ''' </summary>
    Private Function CalculateWordsResequence(ByVal pWordList As ArrayList) As Boolean
        Dim i As Integer = 0

        If (pWordList.Count = 0) Then Return False

        pWordList.Sort()

        For Each myword As Page.Word In pWordList
            myword.WordNumber = i
            i = i + 1
        Next

        pWordList.Sort(New WordSort(WordSort.SortOrder.WordNumber))
        Return True
    End Function

    ''' <summary>
    ''' Gives each word top and bottom bands whose depth is _norm (14%) of the word's height, then
    ''' marks each element's halves through SetZones_HalfHeight.
    ''' </summary>
    Private Function CalculateWordsSetMargins(ByVal pWordList As ArrayList) As Boolean
        If (pWordList.Count = 0) Then Return False

        For Each myWord As Page.Word In pWordList
            ' nint rounds half away from zero before the conversion. Example: a height of 30 gives
            ' 4.2, so Margin is 4, TopMargin is Y0 + 4 and BottomMargin is Y1 - 4.
            myWord.Margin = Convert.ToInt32(nint(CDec(myWord.Height) * _norm))
            myWord.TopMargin = myWord.Y0 + myWord.Margin
            myWord.BottomMargin = myWord.Y1 - myWord.Margin

            myWord.SetZones_HalfHeight()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Draws each word's box, one pixel thick, without a colour argument.
    ''' </summary>
    Public Function WordBitmap(ByVal pBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap

        BitmapObject.THICKNESS = 1
        myBitmap = pBitmap

        For Each mySection As Page.Section In SectionList
            For Each myRow As Page.SectionRow In mySection.RowList
                For Each myWord As Page.Word In myRow.WordList
                    BitmapObject.SetSquare(myBitmap, myWord.X0, myWord.Y0, myWord.X1, myWord.Y1)
                Next
            Next
        Next

        WordBitmap = myBitmap
    End Function

    ''' <summary>
    ''' Runs the column stages in a fixed order. It finds stacked or overlapping parts, replaces
    ''' each word's elements with merged ones, marks out-of-range sizes Deleted and sets zone flags,
    ''' removes the Deleted elements, and recounts. Removal must follow the filter, and the counts
    ''' must come last so they see the final lists.
    ''' </summary>
    Public Function CalculateColumns() As Boolean
        PrintDebugMessage(DebugMessage_0010)

        CalculateColumnsMerge()
        CalculateColumnsMergeList()
        CalculateColumnsFilterByWordMargin()
        CalculateColumnsRemoveDeleted()
        CalculateCounts()

        PrintDebugMessage(DebugMessage_0011)

        Return True
    End Function

    ''' <summary>
    ''' For every element of every word, records in a new MergeElement the other elements of the
    ''' same word it should join, and adds that entry to the word's MergedList. A partner must
    ''' overlap horizontally and either lie wholly above or below, or overlap vertically with a
    ''' shared width of at least half of both widths. An element that starts strictly above the
    ''' partner and reaches at least the partner's bottom is not joined this second way.
    ''' </summary>
    Private Sub CalculateColumnsMerge()
        Dim myFlag As Boolean = False
        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        For Each myElement As Page.ElementX In myWord.ElementList
                            Dim mym As New Page.MergeElement(myElement)
                            For Each myElement2 As Page.ElementX In myWord.ElementList
                                If (myElement.ID <> myElement2.ID) Then
                                    myFlag = False
                                    ' Both ways of joining require horizontal overlap, with
                                    ' touching edges counting as overlap.
                                    If ((myElement2.X1 >= myElement.X0) AndAlso
                                        (myElement2.X0 <= myElement.X1)) Then
                                        ' Strict separation on Y: one box ends above the other's
                                        ' top.
                                        If ((myElement.Y1 < myElement2.Y0) OrElse
                                            (myElement2.Y1 < myElement.Y0)) Then
                                            mym.ElementList.Add(myElement2)
                                            myFlag = True
                                        End If
                                        If (Not myFlag) Then
                                            If ((myElement2.Y1 >= myElement.Y0) AndAlso
                                                (myElement2.Y0 <= myElement.Y1)) Then
                                                If ((myElement.Y0 >= myElement2.Y0) OrElse
                                                    (myElement.Y1 < myElement2.Y1)) Then
                                                    Dim myX0 As Integer = myElement.X0
                                                    Dim myX1 As Integer = myElement.X1

                                                    If (myElement2.X0 > myElement.X0) Then myX0 = myElement2.X0
                                                    If (myElement2.X1 < myElement.X1) Then myX1 = myElement2.X1
                                                    ' The overlap width is X1 - X0 without the +1, so
                                                    ' boxes that touch on a single column give 0.
                                                    ' Example: X 10..19 (width 10) and X 14..21 (width
                                                    ' 8) overlap on 14..19, width 5, which reaches half
                                                    ' of both (5 and 4), so they join.
                                                    Dim myWidth As Integer = myX1 - myX0
                                                    If ((myWidth >= (0.5D * myElement.Width)) AndAlso
                                                        (myWidth >= (0.5D * myElement2.Width))) Then
                                                        mym.ElementList.Add(myElement2)
                                                        myFlag = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Every element gets an entry even when it has no partners, so each
                            ' call adds one entry per element. CalculateColumnsMergeList then
                            ' prunes the duplicates.
                            myWord.MergedList.Add(mym)
                        Next
                    Next
                Next
            Next

        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_Merge & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reduces each word's merge entries so that each group of joined elements keeps one entry, and
    ''' builds one combined element per group. It then rebuilds the word's ElementList from the
    ''' surviving entries in X0 order and clears the Merged mark where the parts overlap vertically.
    ''' </summary>
    Private Sub CalculateColumnsMergeList()
        Dim myMerge As Page.MergeElement
        Dim myMerge2 As Page.MergeElement
        Dim myMerged As Page.MergeElement
        Dim myElementA As Page.ElementX
        Dim myElementB As Page.ElementX

        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        ' *******************************************************************************************
                        '  Delete the Merge Entries that are contained in a larger Merge Entry
                        ' *******************************************************************************************
                        For Each myMerge In myWord.MergedList
                            If ((myMerge.ElementList.Count > 0) AndAlso
                                (myMerge.Status <> Page.Element_Status.Deleted)) Then
                                For Each myMerge2 In myWord.MergedList
                                    If ((myMerge.ID <> myMerge2.ID) AndAlso
                                        (myMerge.Status <> Page.Element_Status.Deleted) AndAlso
                                        (myMerge2.Status <> Page.Element_Status.Deleted)) Then
                                        ' Example: a stem A and a mark B list each other. While
                                        ' A's entry is examined, B's entry holds A and is no
                                        ' larger, so B's entry is marked Deleted and only A's
                                        ' survives.
                                        For Each myElement As Page.ElementX In myMerge2.ElementList
                                            If ((myElement.ID = myMerge.ID) AndAlso
                                                (myMerge2.ElementList.Count <= myMerge.ElementList.Count)) Then
                                                myMerge2.Status = Page.Element_Status.Deleted
                                            End If
                                        Next
                                        ' An empty entry whose element myMerge already lists is
                                        ' dropped as well.
                                        For Each myElement As Page.ElementX In myMerge.ElementList
                                            If ((myElement.ID = myMerge2.ID) AndAlso
                                                (myMerge2.ElementList.Count = 0)) Then
                                                myMerge2.Status = Page.Element_Status.Deleted
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next

                        ' *******************************************************************************************
                        '  Build the Merged Element of each remaining Merge Entry
                        ' *******************************************************************************************
                        For Each myMerged In myWord.MergedList
                            If (myMerged.Status <> Page.Element_Status.Deleted) Then
                                If (myMerged.ElementList.Count > 0) Then
                                    ' The combined element starts as a copy of the entry's own
                                    ' element. CopyElement then adds one partner at a time: it
                                    ' grows the box, copies the partner's pixels into a new matrix
                                    ' and adds up BlackCount.
                                    myMerged.MergedElement = XX_CopyElement(myMerged.Element)
                                    For Each myElement As Page.ElementX In myMerged.ElementList
                                        CopyElement(myMerged.MergedElement, myElement)
                                        myMerged.MergedElement.MergeList.Add(myElement)
                                    Next
                                    ' MergeList ends up holding every part, with the partners
                                    ' first and the entry's own element last.
                                    myMerged.MergedElement.MergeList.Add(myMerged.Element)
                                    myMerged.MergedElement.MergeStatus = Page.Element_Merge_Status.Merged
                                Else
                                    ' An entry with no partners passes its own element through as
                                    ' the same object.
                                    myMerged.MergedElement = myMerged.Element
                                End If
                            End If
                        Next

                        ' ElementList is cleared and refilled from MergedList, so it now holds the
                        ' combined elements in place of their parts.
                        myWord.ElementList.Clear()
                        For Each myMergeElement As Page.MergeElement In myWord.MergedList
                            If (myMergeElement.Status <> Page.Element_Status.Deleted) Then
                                myWord.ElementList.Add(myMergeElement.MergedElement)
                            End If
                        Next
                        CalculateColumnsResequence(myWord.ElementList)

                        ' *******************************************************************************************
                        '  A Merged Element whose parts overlap vertically is reset to Normal
                        ' *******************************************************************************************
                        For Each myElement As Page.ElementX In myWord.ElementList
                            If (myElement.MergeStatus = Page.Element_Merge_Status.Merged) Then
                                For Each myElementA In myElement.MergeList
                                    For Each myElementB In myElement.MergeList
                                        ' Parts whose Y ranges overlap strictly undo the Merged
                                        ' mark; the combined box and pixels stay as they are.
                                        If ((myElementA IsNot myElementB) AndAlso
                                            (myElementA.Y1 > myElementB.Y0) AndAlso
                                            (myElementA.Y0 < myElementB.Y1)) Then
                                            myElement.MergeStatus = Page.Element_Merge_Status.Normal
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    Next
                Next
            Next
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_MergeList & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marks elements outside the configured minimum and maximum height and width as Deleted, ready
    ''' for CalculateColumnsRemoveDeleted. The rest get ZoneA when their top reaches the word's top
    ''' band and ZoneC when their bottom reaches the bottom band. The limits start at 0, so they
    ''' must be set through MaximumHeight and the related properties first, or every element is
    ''' Deleted. Example: with TopMargin 104, an element at Y0 103 gets ZoneA and one at Y0 105 does
    ''' not.
    ''' </summary>
    Private Sub CalculateColumnsFilterByWordMargin()
        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        For Each myElement As Page.ElementX In myWord.ElementList
                            If ((myElement.Height > Me.pm_MaximumCharacterHeight) OrElse
                                (myElement.Width > Me.pm_MaximumCharacterWidth) OrElse
                                (myElement.Height < Me.pm_MinimumCharacterHeight) OrElse
                                (myElement.Width < Me.pm_MinimumCharacterWidth)) Then
                                myElement.Status = Page.Element_Status.Deleted
                            Else
                                If (myElement.Y0 <= myWord.TopMargin) Then
                                    myElement.ZoneA = True
                                End If
                                If (myElement.Y1 >= myWord.BottomMargin) Then
                                    myElement.ZoneC = True
                                End If
                            End If
                        Next
                    Next
                Next
            Next
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_Filter & ex.Message)
        End Try
    End Sub

    Private Sub CalculateColumnsRemoveDeleted()
        Dim myCount As Integer
        Dim i As Integer
        Dim myElement As Page.ElementX

        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        myCount = myWord.ElementList.Count
                        ' Walking from the end means RemoveAt never shifts an index that is still
                        ' to be visited.
                        For i = myCount - 1 To 0 Step -1
                            myElement = CType(myWord.ElementList.Item(i), Page.ElementX)
                            If (myElement.Status = Page.Element_Status.Deleted) Then
                                myWord.ElementList.RemoveAt(i)
                            End If
                        Next
                    Next
                Next
            Next
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_Remove & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Numbers the elements 0, 1, 2 ... by X0 into ColumnNumber and leaves the list in that order.
    ''' Returns False for an empty list or on any exception.
    ''' </summary>
    Private Function CalculateColumnsResequence(ByVal pElementList As ArrayList) As Boolean
        Dim i As Integer = 0

        If (pElementList.Count = 0) Then Return False

        Try
            pElementList.Sort(New ElementSort(ElementSort.SortOrder.X0))
            For Each myElement As Page.Element In pElementList
                myElement.ColumnNumber = i
                i = i + 1
            Next
            pElementList.Sort(New ElementSort(ElementSort.SortOrder.ColumnNumber))
            Return True
        Catch ex As Exception
            Dim myMessage As String = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws each word's box in pink and each of its elements' boxes without a colour argument.
    ''' </summary>
    Public Function ColumnBitmap(ByVal pBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap

        BitmapObject.THICKNESS = 1
        myBitmap = pBitmap

        For Each mySection As Page.Section In SectionList
            For Each myRow As Page.SectionRow In mySection.RowList
                For Each myWord As Page.Word In myRow.WordList
                    BitmapObject.SetSquare(myBitmap, myWord.X0, myWord.Y0, myWord.X1, myWord.Y1, System.Drawing.Color.Pink)
                    For Each myColumn As Page.Element In myWord.ElementList
                        BitmapObject.SetSquare(myBitmap, myColumn.X0, myColumn.Y0, myColumn.X1, myColumn.Y1)
                    Next
                Next
            Next
        Next

        ColumnBitmap = myBitmap
    End Function

    ''' <summary>
    ''' Merges element B into element A. A's box grows to the union of both, both elements' pixel
    ''' matrices from HashList are copied into a new matrix of that size, and
    ''' Character.ProcessSample derives its sample matrix. The result is stored under a new key, and
    ''' A's HashTableIndex now points to it. A's BlackCount becomes the sum of both, and
    ''' BlackCountSample is counted on the new sample.
    ''' </summary>
    Private Sub CopyElement(ByVal pElementA As Page.Element, ByVal pElementB As Page.Element)

        Dim myCharacter As Character

        myCharacter = New Character(0.0, ThinCharacters)


        Dim myPixelsX0 As Integer = pElementA.X0
        Dim myPixelsY0 As Integer = pElementA.Y0
        Dim myPixelsX1 As Integer = pElementA.X1
        Dim myPixelsY1 As Integer = pElementA.Y1

        If (pElementB.X0 < myPixelsX0) Then myPixelsX0 = pElementB.X0
        If (pElementB.Y0 < myPixelsY0) Then myPixelsY0 = pElementB.Y0
        If (pElementB.X1 > myPixelsX1) Then myPixelsX1 = pElementB.X1
        If (pElementB.Y1 > myPixelsY1) Then myPixelsY1 = pElementB.Y1

        ' The matrix spans the union box with both end pixels counted, as SetSize does.
        Dim myPixels As New Vector(myPixelsX1 - myPixelsX0 + 1, _
                                   myPixelsY1 - myPixelsY0 + 1)

        Dim myHashA As HashValue = CType(pm_HashList.Item(pElementA.HashTableIndex), HashValue)
        Dim myHashB As HashValue = CType(pm_HashList.Item(pElementB.HashTableIndex), HashValue)

        Dim myVectorA As Vector = myHashA.OriginalMatrix
        Dim myVectorB As Vector = myHashB.OriginalMatrix

        CopyElement_Shift(myPixels, _
                          myVectorA, _
                          myPixelsX0, myPixelsX1, _
                          myPixelsY0, myPixelsY1, _
                          pElementA.X0, pElementA.X1, _
                          pElementA.Y0, pElementA.Y1)

        CopyElement_Shift(myPixels, _
                          myVectorB, _
                          myPixelsX0, myPixelsX1, _
                          myPixelsY0, myPixelsY1, _
                          pElementB.X0, pElementB.X1, _
                          pElementB.Y0, pElementB.Y1)

        myCharacter.ProcessSample(myPixels)

        Dim myHashValue As New HashValue
        myHashValue.OriginalMatrix = myPixels
        myHashValue.SampleMatrix = myCharacter.SampleMatrix

        ' The new key is the current count, so it is free only while the HashList keys run from 0
        ' to Count - 1. Hashtable.Add throws when the key is already present.
        Dim hashNum As Integer = pm_HashList.Count
        pm_HashList.Add(hashNum, myHashValue)
        pElementA.HashTableIndex = hashNum

        pElementA.BlackCountSample = myCharacter.BlackCount(myHashValue.SampleMatrix)
        pElementA.BlackCount = pElementA.BlackCount + pElementB.BlackCount

        ' The bounds change last, after both source boxes have been used for the shifts.
        pElementA.X0 = myPixelsX0
        pElementA.Y0 = myPixelsY0
        pElementA.X1 = myPixelsX1
        pElementA.Y1 = myPixelsY1

        pElementA.SetSize()
    End Sub

    ''' <summary>
    ''' Copies the set pixels of one source matrix into the combined matrix, offset by the distance
    ''' from the combined box's left and top edges to the source box's edges. Example: a combined X0
    ''' of 10 and a source X0 of 14 give a shift of 4, so source column 0 lands in column 4.
    ''' </summary>
    Private Sub CopyElement_Shift(ByRef pPixels As Vector, ByVal pSource As Vector, _
                                    ByVal pPixelsX0 As Integer, ByVal pPixelsX1 As Integer, _
                                    ByVal pPixelsY0 As Integer, ByVal pPixelsY1 As Integer, _
                                    ByVal pSourceX0 As Integer, ByVal pSourceX1 As Integer, _
                                    ByVal pSourceY0 As Integer, ByVal pSourceY1 As Integer)
        Dim myShiftX As Integer = Math.Abs(pPixelsX0 - pSourceX0)
        Dim myShiftX1 As Integer = Math.Abs(pPixelsX1 - pSourceX1)
        Dim myShiftY As Integer = Math.Abs(pPixelsY0 - pSourceY0)
        Dim myShiftY1 As Integer = Math.Abs(pPixelsY1 - pSourceY1)

        Dim mySourceWidth As Integer = Math.Abs(pSourceX1 - pSourceX0 + 1)
        Dim mySourceHeight As Integer = Math.Abs(pSourceY1 - pSourceY0 + 1)

        Dim i As Integer = 0
        Dim j As Integer = 0

        For i = 0 To mySourceWidth - 1 Step 1
            For j = 0 To mySourceHeight - 1 Step 1
                ' Only set pixels are written, so copying the second source never clears pixels of
                ' the first.
                If (pSource.GetIndexPixel(i, j)) Then
                    pPixels.SetIndexPixel(i + myShiftX, j + myShiftY, True)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs the older column path: it joins stacked pairs starting from the upper part, then
    ''' starting from the lower part, then sets the zone flags.
    ''' </summary>
    Public Function CalculateColumns_Obsolete() As Boolean
        PrintDebugMessage(DebugMessage_0010a)
        CalculateColumnsTop()
        CalculateColumnsBottom()
        CalculateColumnsSetmargins()
        PrintDebugMessage(DebugMessage_0010b)
        Return True
    End Function

    ''' <summary>
    ''' For each element marked as the upper part of a stack (Position 1), merges into it every
    ''' Position 2 element of the word that starts lower and whose X span holds one of the upper
    ''' element's X edges, and marks that element Deleted. The deleted elements are then removed and
    ''' the rest renumbered by X0.
    ''' </summary>
    Public Function CalculateColumnsTop() As Boolean
        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        For Each myElement As Page.Element In myWord.ElementList
                            If (myElement.Position = 1) Then
                                For Each myElement2 As Page.Element In myWord.ElementList
                                    If (myElement2.Position = 2) Then
                                        If (myElement2.Status <> Page.Element_Status.Deleted) Then
                                            If ((myElement2.Y0 > myElement.Y0) OrElse
                                                 (myElement2.Y0 > myElement.Y1)) Then
                                                If (((myElement.X1 >= myElement2.X0) AndAlso
                                                    (myElement.X1 <= myElement2.X1)) OrElse
                                                    ((myElement.X0 >= myElement2.X0) AndAlso
                                                    (myElement.X0 <= myElement2.X1))) Then
                                                    ' CopyElement grows myElement's box in place, so
                                                    ' later partners in this loop are compared against
                                                    ' the grown box.
                                                    CopyElement(myElement, myElement2)
                                                    myElement.MergeStatus = Page.Element_Merge_Status.Merged
                                                    myElement2.Status = Page.Element_Status.Deleted
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        Dim myFlag As Boolean = True
                        Dim myIndex As Integer = 0
                        Dim myScanIndex As Integer = 0
                        Dim myCount As Integer = myWord.ElementList.Count
                        Dim myElementCheck As Page.Element

                        ' Same in-place compaction as elsewhere: the index stays put after a
                        ' removal, so the next element is checked.
                        While (myFlag)
                            If (myScanIndex >= myCount) Then Exit While
                            If (myIndex >= myWord.ElementList.Count) Then Exit While

                            myElementCheck = CType(myWord.ElementList.Item(myIndex), Page.Element)

                            If (myElementCheck.Status = Page.Element_Status.Deleted) Then
                                myWord.ElementList.RemoveAt(myIndex)
                            Else
                                myIndex = myIndex + 1
                            End If
                            myScanIndex = myScanIndex + 1
                        End While
                        CalculateColumnsResequence(myWord.ElementList)

                    Next
                Next
            Next

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_Top & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Mirror of CalculateColumnsTop: each lower part (Position 2) takes in the upper parts
    ''' (Position 1) that start higher and whose X span holds one of its X edges.
    ''' </summary>
    Public Function CalculateColumnsBottom() As Boolean
        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        For Each myElement As Page.Element In myWord.ElementList
                            If (myElement.Position = 2) Then
                                For Each myElement2 As Page.Element In myWord.ElementList
                                    If (myElement2.Position = 1) Then
                                        If (myElement2.Status <> Page.Element_Status.Deleted) Then
                                            If ((myElement2.Y0 < myElement.Y0) OrElse
                                                (myElement2.Y1 < myElement.Y0)) Then
                                                If (((myElement.X1 >= myElement2.X0) AndAlso
                                                    (myElement.X1 <= myElement2.X1)) OrElse
                                                    ((myElement.X0 >= myElement2.X0) AndAlso
                                                    (myElement.X0 <= myElement2.X1))) Then
                                                    CopyElement(myElement, myElement2)
                                                    myElement.MergeStatus = Page.Element_Merge_Status.Merged
                                                    myElement2.Status = Page.Element_Status.Deleted
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        Dim myFlag As Boolean = True
                        Dim myIndex As Integer = 0
                        Dim myScanIndex As Integer = 0
                        Dim myCount As Integer = myWord.ElementList.Count
                        Dim myElementCheck As Page.Element

                        While (myFlag)
                            If (myScanIndex >= myCount) Then Exit While
                            If (myIndex >= myWord.ElementList.Count) Then Exit While

                            myElementCheck = CType(myWord.ElementList.Item(myIndex), Page.Element)

                            If (myElementCheck.Status = Page.Element_Status.Deleted) Then
                                myWord.ElementList.RemoveAt(myIndex)
                            Else
                                myIndex = myIndex + 1
                            End If
                            myScanIndex = myScanIndex + 1
                        End While
                        CalculateColumnsResequence(myWord.ElementList)
                    Next
                Next
            Next

            Return True
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_Bottom & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets ZoneA and ZoneC from the word's bands exactly as CalculateColumnsFilterByWordMargin
    ''' does, without the size filter.
    ''' </summary>
    Private Sub CalculateColumnsSetmargins()
        Try
            For Each mySection As Page.Section In pm_SectionList
                For Each myRow As Page.SectionRow In mySection.RowList
                    For Each myWord As Page.Word In myRow.WordList
                        For Each myElement As Page.ElementX In myWord.ElementList
                            If (myElement.Y0 <= myWord.TopMargin) Then
                                myElement.ZoneA = True
                            End If
                            If (myElement.Y1 >= myWord.BottomMargin) Then
                                myElement.ZoneC = True
                            End If
                        Next
                    Next
                Next
            Next
        Catch ex As Exception
            Throw New Errors.OCR_Exception(ER_Columns_BoxMargin & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ColumnFormat keeps the sections, orders them for reading and then orders the rows within
    ''' each. RowFormat first pours all rows into one section. Any other format value leaves the
    ''' order unchanged.
    ''' </summary>
    Public Sub SetPrint(ByVal pFormatType As FormatType)
        If (pFormatType = FormatType.ColumnFormat) Then
            CalculatePrintRowColumn()
            CalculatePrintColumn()
        ElseIf (pFormatType = FormatType.RowFormat) Then
            CalculatePrintRow()
            CalculatePrintColumn()
        End If
    End Sub

    ''' <summary>
    ''' Flattens every row of every section into PageRowList and numbers the rows 0, 1, 2 ... across
    ''' the whole page so that row numbers stay unique. It then replaces SectionList with a single
    ''' section 0 whose RowList is that same ArrayList, sorted by Y0.
    ''' </summary>
    Private Sub CalculatePrintRow()
        Dim myRows As New ArrayList
        Dim i As Integer = 0

        For Each mySection As Page.Section In Me.SectionList
            For Each myRow As Page.SectionRow In mySection.RowList
                ' Clearing PrintOrder and Status lets CalculatePrintColumn treat every row as not
                ' yet printed.
                myRow.PrintOrder = -1
                myRow.Status = Page.SectionRow.Row_Status.Normal
                myRow.RowNumber = i
                i = i + 1
                myRows.Add(myRow)
            Next
        Next
        PageRowList.RowList.Clear()
        PageRowList.RowList.AddRange(myRows)

        SectionList.Clear()
        Dim myPageSection As New Page.Section(0)
        SectionList.Add(myPageSection)
        ' The section and PageRowList share one list object, so sorting either one reorders both.
        myPageSection.RowList = PageRowList.RowList
        PageRowList.RowList.Sort(New SectionRowSort(SectionRowSort.SortOrder.Y0))
    End Sub

    ''' <summary>
    ''' Walks the rows in Y0 order. For each row it looks for an unprinted row that overlaps it
    ''' vertically and starts further left, or failing that one that starts higher and further left,
    ''' and gives the chosen row the next PrintOrder. The result is a single section 0 sorted by
    ''' PrintOrder.
    ''' </summary>
    Private Sub CalculatePrintRowX()
        Dim myRow As Page.SectionRow
        Dim i As Integer = 0

        PageRowList.RowList.Sort(New SectionRowSort(SectionRowSort.SortOrder.Y0))

        For Each myRowA As Page.SectionRow In PageRowList.RowList
            myRow = myRowA

            For Each myRowB As Page.SectionRow In PageRowList.RowList
                If ((myRow.PrintOrder < 0) AndAlso
                    (myRowB.PrintOrder < 0) AndAlso
                    (myRow IsNot myRowB) AndAlso
                    (myRow.Y1 >= myRowB.Y0) AndAlso
                    (myRow.Y0 <= myRowB.Y1) AndAlso
                    (myRowB.X0 < myRow.X0)) Then
                    myRow = myRowB
                End If
            Next

            If (myRow Is myRowA) Then
                For Each myRowB As Page.SectionRow In PageRowList.RowList
                    If ((myRow.PrintOrder < 0) AndAlso
                        (myRowB.PrintOrder < 0) AndAlso
                        (myRow IsNot myRowB) AndAlso
                        (myRowB.Y0 < myRow.Y0) AndAlso
                        (myRowB.X0 < myRow.X0)) Then
                        myRow = myRowB
                    End If
                Next
            End If

            myRow.PrintOrder = i
            i = i + 1
        Next

        SectionList.Clear()

        Dim myPageSection As New Page.Section(0)
        SectionList.Add(myPageSection)
        myPageSection.RowList = PageRowList.RowList
        myPageSection.RowList.Sort(New SectionRowSort(SectionRowSort.SortOrder.PrintOrder))
    End Sub

    ''' <summary>
    ''' Orders the sections for output. It repeatedly takes the topmost unprinted section, moves to
    ''' an unprinted section to its left in the same band if there is one, marks the result Printed
    ''' and gives it the next PrintOrder. Finally it sorts SectionList by PrintOrder.
    ''' </summary>
    Private Sub CalculatePrintRowColumn()
        Dim PageSectionC As New Page.Section(-1)
        Dim SectionCount As Integer = SectionList.Count
        Dim i As Integer = 0
        Dim myFlag As Boolean = True
        Dim myPrintOrder As Integer = 0

        If (SectionList.Count = 0) Then Exit Sub

        ' Each round prints one section while any remain, so SectionCount + 1 rounds are enough;
        ' the loop also ends as soon as none is left.
        While (myFlag AndAlso (i <= SectionCount))
            PageSectionC = CalculatePrintRowColumn_Section(myFlag)
            If (myFlag) Then
                PageSectionC = CalculatePrintRowColumn_SectionRow(PageSectionC)
                ' Sections stay Printed afterwards, so a second call finds none left to order.
                PageSectionC.Status = Page.Section.Section_Status.Printed
                PageSectionC.PrintOrder = myPrintOrder
                myPrintOrder = myPrintOrder + 1
            End If
            i = i + 1
        End While

        SectionList.Sort(New SectionSort(SectionSort.SortOrder.PrintOrder))
    End Sub

    ''' <summary>
    ''' Returns the unprinted section with the smallest Y0; on an equal Y0 it prefers the one
    ''' reaching lower (larger Y1, the later one on a full tie). When none is left, pFlag is False
    ''' and a blank section numbered -1 is returned.
    ''' </summary>
    Private Function CalculatePrintRowColumn_Section(ByRef pFlag As Boolean) As Page.Section
        Dim mySection As New Page.Section(-1)
        Dim i As Integer = -1
        Dim myY1 As Integer = -1

        pFlag = False
        For Each ps As Page.Section In SectionList
            If (ps.Status <> Page.Section.Section_Status.Printed) Then
                If ((i < 0) OrElse (i >= ps.Y0)) Then
                    ' Example: sections with Y0 50, Y1 80 and Y0 50, Y1 120 tie on Y0, and the
                    ' second wins because 80 <= 120.
                    If ((i <> ps.Y0) OrElse (myY1 <= ps.Y1)) Then
                        i = ps.Y0
                        myY1 = ps.Y1
                        mySection = ps
                        pFlag = True
                    End If
                End If
            End If
        Next
        CalculatePrintRowColumn_Section = mySection
    End Function

    ''' <summary>
    ''' Starting from the given section, keeps stepping to an unprinted section that shares part of
    ''' its vertical range and lies wholly to its left, preferring a smaller Y0 than any chosen
    ''' before. It stops when a pass finds no such step. Example: from P at X 300..500, Y 10..60,
    ''' the section Q at X 20..200, Y 40..300 overlaps P vertically and ends left of 300, so Q is
    ''' printed first.
    ''' </summary>
    Private Function CalculatePrintRowColumn_SectionRow(ByVal pSection As Page.Section) As Page.Section
        Dim mySectionB As Page.Section
        Dim k As Integer
        Dim n As Integer
        Dim m As Boolean

        mySectionB = pSection
        k = -1
        m = True
        While (m)
            m = False
            For Each ps As Page.Section In SectionList
                If (ps.Status = Page.Section.Section_Status.Printed) Then Continue For
                If (ps.SectionNumber = mySectionB.SectionNumber) Then Continue For
                If (ps.Y0 > mySectionB.Y1) Then Continue For
                If (ps.Y1 < mySectionB.Y0) Then Continue For
                ' X1 must lie strictly left of the current X0, so every step moves left and the
                ' loop ends.
                If (ps.X1 >= mySectionB.X0) Then Continue For

                If ((k < 0) OrElse (k > ps.Y0)) Then
                    mySectionB = ps
                    k = mySectionB.Y0
                    n = mySectionB.Y1
                    m = True
                End If
            Next
        End While

        CalculatePrintRowColumn_SectionRow = mySectionB
    End Function

    ''' <summary>
    ''' Orders the rows inside every section and sorts each RowList by the resulting PrintOrder.
    ''' </summary>
    Private Sub CalculatePrintColumn()
        For Each mySection As Page.Section In Me.SectionList
            CalculatePrintColumn_SectionRow(mySection)
            mySection.RowList.Sort(New SectionRowSort(SectionRowSort.SortOrder.PrintOrder))
        Next
    End Sub

    ''' <summary>
    ''' Same pattern for rows: take the topmost unprinted row, move to an unprinted row further left
    ''' that overlaps it vertically, mark it Printed and give it the next number. RowList.Count + 1
    ''' rounds cover every row.
    ''' </summary>
    Private Sub CalculatePrintColumn_SectionRow(ByVal pSection As Page.Section)
        Dim myRow2 As Page.SectionRow = New Page.SectionRow(-1)
        Dim myStart As Integer = pSection.RowList.Count
        Dim myScan As Integer = 0
        Dim myFlag As Boolean = True
        Dim myPrintOrder As Integer = 0

        If (pSection.RowList.Count = 0) Then Exit Sub

        While ((myFlag) AndAlso (myScan <= myStart))
            myRow2 = CalculatePrintColumn_Row(pSection, myFlag)
            If (myFlag) Then
                myRow2 = CalculatePrintColumn_Column(pSection, myRow2)
                myRow2.Status = Page.SectionRow.Row_Status.Printed
                myRow2.PrintOrder = myPrintOrder
                myPrintOrder = myPrintOrder + 1
            End If
            myScan = myScan + 1
        End While
    End Sub

    ''' <summary>
    ''' Returns the unprinted row with the smallest Y0 (the first one on a tie) and sets pFlag to
    ''' True. When none is left, it returns a blank row numbered -1 and sets pFlag to False.
    ''' </summary>
    Private Function CalculatePrintColumn_Row(ByVal pSection As Page.Section, ByRef pFlag As Boolean) As Page.SectionRow
        Dim myRow1 As Page.SectionRow = New Page.SectionRow(-1)
        Dim myY0 As Integer = -1

        pFlag = False
        For Each myRow As Page.SectionRow In pSection.RowList
            If (myRow.Status = Page.SectionRow.Row_Status.Printed) Then Continue For
            If ((myY0 < 0) OrElse (myY0 > myRow.Y0)) Then
                myY0 = myRow.Y0
                Dim y1 As Integer = myRow.Y1
                myRow1 = myRow
                pFlag = True
            End If
        Next

        CalculatePrintColumn_Row = myRow1
    End Function

    ''' <summary>
    ''' In one pass, any unprinted row that overlaps the current choice vertically and starts
    ''' further left replaces it, so later rows are compared with the replacement. Rows are told
    ''' apart by RowNumber, which must be unique within the section.
    ''' </summary>
    Private Function CalculatePrintColumn_Column(ByVal pSection As Page.Section, ByVal pRow As Page.SectionRow) As Page.SectionRow
        Dim myRow2 As Page.SectionRow

        myRow2 = pRow

        For Each myRowX As Page.SectionRow In pSection.RowList
            If ((myRowX.Status <> Page.SectionRow.Row_Status.Printed) AndAlso
                (myRowX.RowNumber <> myRow2.RowNumber) AndAlso
                (myRowX.Y0 <= myRow2.Y1) AndAlso
                (myRowX.Y1 >= myRow2.Y0) AndAlso
                (myRowX.X0 < myRow2.X0)) Then

                myRow2 = myRowX
            End If
        Next

        CalculatePrintColumn_Column = myRow2
    End Function

    ''' <summary>
    ''' Writes each section's print order, number and box to the console, with coordinates padded to
    ''' five digits.
    ''' </summary>
    Private Sub PrintDebug()
        Console.WriteLine("Calculate Print Call Order")
        For Each mys As Page.Section In SectionList
            Console.WriteLine(mys.PrintOrder.ToString & ":" & _
                               mys.SectionNumber & ": (" & _
                               mys.X0.ToString("D5") & "," & mys.Y0.ToString("D5") & _
                               ") (" & _
                               mys.X1.ToString("D5") & "," & mys.Y1.ToString("D5") & ") ")
        Next
        Console.WriteLine(" ")
    End Sub

    ''' <summary>
    ''' Writes the same details for each row of one section.
    ''' </summary>
    Private Sub PrintDebug2(ByVal ps As Page.Section)
        Console.WriteLine("Print Row Order")
        For Each mys As Page.SectionRow In ps.RowList
            Console.WriteLine(mys.PrintOrder.ToString & ":" & _
                               mys.RowNumber & ": (" & _
                               mys.X0.ToString("D5") & "," & mys.Y0.ToString("D5") & _
                               ") (" & _
                               mys.X1.ToString("D5") & "," & mys.Y1.ToString("D5") & ") ")
        Next
        Console.WriteLine(" ")
    End Sub

    ''' <summary>
    ''' Rounds half away from zero: 4.2 gives 4, 4.5 gives 5 and -4.5 gives -5. Fix has already
    ''' removed the fraction, so CInt has nothing left to round.
    ''' </summary>
    Private Function nint(ByVal r As Decimal) As Decimal
        If (r > 0) Then
            Return CInt(Fix(r + 0.5D))
        Else
            Return CInt(Fix(r - 0.5D))
        End If
    End Function

    ''' <summary>
    ''' Recounts sections, rows, words and the elements in words (ColumnCount) from the current
    ''' lists, starting every counter at 0.
    ''' </summary>
    Public Sub CalculateCounts()
        Me.SectionCount = 0
        Me.RowCount = 0
        Me.WordCount = 0
        Me.ColumnCount = 0

        For Each mySection As Page.Section In SectionList
            SectionCount = SectionCount + 1
            For Each myRow As Page.SectionRow In mySection.RowList
                RowCount = RowCount + 1
                For Each myWord As Page.Word In myRow.WordList
                    WordCount = WordCount + 1
                    For Each myElement As Page.ElementX In myWord.ElementList
                        ColumnCount = ColumnCount + 1
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Uses the same arithmetic as nint, rounding half away from zero, so 2.5 gives 3.
    ''' CalculateWordsHistogram passes it whole numbers, which come back unchanged.
    ''' </summary>
    Private Function Truncate(ByVal r As Decimal) As Decimal
        If (r > 0) Then
            Return CInt(Fix(r + 0.5D))
        Else
            Return CInt(Fix(r - 0.5D))
        End If
    End Function

    ''' <summary>
    ''' pFunction selects the action: HistogramDump prints the 100 buckets, HistogramInitialize
    ''' zeroes them, and "GET" works out the row's word-break threshold. Every action other than
    ''' "GET" returns 0.
    ''' </summary>
    Private Function CalculateWordsHistogram(ByVal pFunction As String, ByRef pHistogramSpaces() As Integer) As Integer
        Dim numRowPrefixSpaces As Integer = 0
        Dim i As Integer = 0

        If (pFunction = HistogramDump) Then
            Console.WriteLine("")

            i = 0
            While (i < 100)
                Console.WriteLine(pHistogramSpaces(i).ToString)
                i = i + 1
            End While
        End If

        If (pFunction = HistogramInitialize) Then
            i = 0
            While (i < 100)
                pHistogramSpaces(i) = 0
                i = i + 1
            End While
        End If

        If (pFunction = "GET") Then
            Dim myMaxHeight As Integer = 0
            Dim myMaxIndex As Integer = 0

            ' Scanning downward with >= makes the smallest index win among equally frequent gaps.
            ' With an empty histogram, index 0 wins.
            i = 99
            While (i >= 0)
                If (pHistogramSpaces(i) >= myMaxHeight) Then
                    myMaxHeight = pHistogramSpaces(i)
                    myMaxIndex = i
                End If
                i = i - 1
            End While
            ' Doubling the most common gap gives the point beyond which a gap counts as wide. When
            ' no gap lies at or beyond it, or the doubled value reaches 100, the method returns 99
            ' and the row is not split.
            myMaxIndex = myMaxIndex * 2

            Dim myEndFlag As Boolean = False
            i = myMaxIndex

            While (i < 100)
                If (pHistogramSpaces(i) > 0) Then
                    myEndFlag = True
                    Exit While
                End If
                i = i + 1
            End While

            If (Not myEndFlag) Then
                numRowPrefixSpaces = 99
                Return numRowPrefixSpaces
            End If

            Dim mytotalcounts As Integer = 0
            Dim mytotalspaces As Integer = 0
            i = 0
            ' The mean is taken over the distinct gap sizes present, not over occurrences, and
            ' bucket 99 is left out.
            While (i < 99)
                If (pHistogramSpaces(i) > 0) Then
                    mytotalcounts = mytotalcounts + 1
                    mytotalspaces = mytotalspaces + i
                End If
                i = i + 1
            End While

            Dim myHalfSpace As Integer = 0
            If (mytotalcounts > 0) Then
                ' Example: buckets 2 (five gaps), 3 (two) and 9 (one). The peak 2 doubles to 4,
                ' and bucket 9 lies beyond it. The mean of 2, 3 and 9 is 14 \ 3 = 4, plus 2 makes
                ' 6, and 6 is already past the doubled peak, so the threshold is 6 and only the
                ' gap of 9 starts a word.
                myHalfSpace = Convert.ToInt32(Truncate((mytotalspaces \ mytotalcounts) + 2))
                i = myHalfSpace
                ' From the mean plus 2, the threshold climbs through consecutive non-empty buckets
                ' below the doubled peak, and the climb is kept only if it moved fewer than 4
                ' steps.
                While (i < myMaxIndex)
                    If (pHistogramSpaces(i) = 0) Then Exit While
                    i = i + 1
                End While
                If ((i - myHalfSpace) < 4) Then
                    myHalfSpace = i
                End If
            End If
            numRowPrefixSpaces = myHalfSpace

        End If

        Return numRowPrefixSpaces
    End Function

    ''' <summary>
    ''' Writes the message with the current time in DateTimeFormat, but only when SetDebug has
    ''' turned writing on.
    ''' </summary>
    Private Sub PrintDebugMessage(ByVal pMessage As String)
        Dim myTime As Date

        If (pm_WriteDebug) Then
            myTime = Date.Now
            Console.WriteLine(pMessage & ": " & _
                              myTime.ToString(DateTimeFormat))
        End If
    End Sub

    ''' <summary>
    ''' ToStringColumn builds the text for ColumnFormat and ToStringRow builds it for any other
    ''' format. PostProcess then removes each space that sits just before a colon.
    ''' </summary>
    Public Overloads Function ToString(ByVal pFormatType As FormatType) As String
        Dim mystr As String = ""

        If (pFormatType = FormatType.ColumnFormat) Then
            mystr = ToStringColumn()
        Else
            mystr = ToStringRow()
        End If

        mystr = PostProcess(mystr)

        Return mystr
    End Function

    Private Function PostProcess(ByVal pstr As String) As String
        Dim myString As String = pstr

        myString = myString.Replace(" :", ":")

        Return myString
    End Function

    ''' <summary>
    ''' Builds the page text from each element's CodeValue, skipping zero or negative codes and
    ''' ignored elements. Words are joined by spaces, and ColumnMarker ends each section. Each
    ''' word's WordValue and each row's RowValue are stored along the way.
    ''' </summary>
    Public Function ToStringColumn() As String
        Dim mys As String = ""
        Dim myw As String = ""
        Dim myr As String = ""
        Dim myc As String = ""

        ' A blank row numbered -1 stands for no previous row, so the first row gets no separator.
        ' It is not reset for each section, and any separator carried into a new section is
        ' removed by Trim.
        Dim myRow0 As Page.SectionRow = New Page.SectionRow(-1)
        For Each mySection As Page.Section In SectionList
            myc = ""
            For Each myRow As Page.SectionRow In mySection.RowList
                myr = ""
                For Each myWord As Page.Word In myRow.WordList
                    myw = ""
                    For Each myElement As Page.ElementX In myWord.ElementList
                        If ((myElement.CodeValue > 0) AndAlso (Not myElement.Ignore)) Then
                            ' Convert.ToChar needs CodeValue to lie within 0..65535.
                            myw = myw & Convert.ToChar(myElement.CodeValue).ToString
                        End If
                    Next
                    myWord.WordValue = myw.Trim
                    myr = myr & " " & myw.Trim
                Next
                If (myRow0.RowNumber >= 0) Then
                    ' A row that starts right of the previous row's end and shares its vertical
                    ' range continues the same line after a space; any other row starts a new
                    ' line.
                    If ((myRow0.X1 < myRow.X0) AndAlso
                          (myRow0.Y1 >= myRow.Y0) AndAlso
                          (myRow0.Y0 <= myRow.Y1)) Then
                        myc = myc & " "
                    Else
                        myc = myc & vbLf
                    End If
                End If
                myRow0 = myRow
                myRow0.RowValue = myr.Trim
                myc = myc & myr.Trim
            Next
            mys = mys & myc.Trim & ColumnMarker
        Next
        mys = mys.Trim
        Return mys

    End Function

    ''' <summary>
    ''' Builds text the same way as ToStringColumn, but rows that share any vertical range are
    ''' joined with a space whatever their horizontal order. A large vertical gap adds a blank line,
    ''' and SectionMarker ends each section.
    ''' </summary>
    Public Function ToStringRow() As String
        Dim mys As String = ""
        Dim myw As String = ""
        Dim myr As String = ""
        Dim myc As String = ""

        Dim myRowZ As Page.SectionRow = New Page.SectionRow(-1)
        For Each mySection As Page.Section In SectionList
            myc = ""
            For Each myRow As Page.SectionRow In mySection.RowList
                myr = ""
                For Each myWord As Page.Word In myRow.WordList
                    myw = ""
                    For Each myElement As Page.ElementX In myWord.ElementList
                        If ((myElement.CodeValue > 0) AndAlso (Not myElement.Ignore)) Then
                            myw = myw & Convert.ToChar(myElement.CodeValue).ToString
                        End If
                    Next
                    myWord.WordValue = myw.Trim
                    myr = myr & " " & myw.Trim
                Next
                If (myRowZ.RowNumber >= 0) Then
                    If ((myRowZ.Y1 >= myRow.Y0) AndAlso
                          (myRowZ.Y0 <= myRow.Y1)) Then
                        myc = myc & " "
                    Else
                        myc = myc & vbLf
                        Dim myDelta As Integer = (myRow.Y0 - myRowZ.Y1)
                        ' Example: the previous row spans Y 100..119 (height 20) and this one
                        ' starts at Y 160, so the gap of 41 exceeds 30 and an empty line is
                        ' inserted. The second test does the same check against this row's height.
                        If (myDelta > (myRowZ.Height * 1.5)) Then
                            myc = myc & vbLf
                        ElseIf (myDelta > (myRow.Height * 1.5)) Then
                            myc = myc & vbLf
                        End If
                    End If
                End If
                myRowZ = myRow
                myRowZ.RowValue = myr.Trim
                myc = myc & myr.Trim
            Next
            mys = mys & myc.Trim & SectionMarker
        Next
        mys = mys.Trim
        Return mys
    End Function

    ''' <summary>
    ''' Turns PrintDebugMessage output on or off; the setting cannot be read back.
    ''' </summary>
    Public WriteOnly Property SetDebug() As Boolean
        Set(ByVal value As Boolean)
            pm_WriteDebug = value
        End Set
    End Property

    ''' <summary>
    ''' Pixel matrices keyed by HashTableIndex. CopyElement reads two entries and adds one, and the
    ''' field starts as Nothing, so it must be set before CalculateColumns merges anything.
    ''' </summary>
    Public Property HashList() As Hashtable
        Get
            Return pm_HashList
        End Get
        Set(ByVal value As Hashtable)
            pm_HashList = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this replaces the list the stages read and write. The constructor's Clear applied
    ''' only to the original list.
    ''' </summary>
    Public Property SectionList() As ArrayList
        Get
            Return pm_SectionList
        End Get
        Set(ByVal value As ArrayList)
            pm_SectionList = value
        End Set
    End Property

    Public Property ElementList() As ArrayList
        Get
            Return pm_ElementList
        End Get
        Set(ByVal value As ArrayList)
            pm_ElementList = value
        End Set
    End Property

    ''' <summary>
    ''' Multiplies an element's width to give its horizontal reach in CalculateSections;
    ''' SectionVerticalSpace does the same with height.
    ''' </summary>
    Public Property SectionHorizontalSpace() As Double
        Get
            Return pm_SectionHorizontalSpace
        End Get
        Set(ByVal value As Double)
            pm_SectionHorizontalSpace = value
        End Set
    End Property

    Public Property SectionVerticalSpace() As Double
        Get
            Return pm_SectionVerticalSpace
        End Get
        Set(ByVal value As Double)
            pm_SectionVerticalSpace = value
        End Set
    End Property
    Public Property ThinCharacters() As Boolean
        Get
            Return pm_ThinCharacters
        End Get
        Set(ByVal value As Boolean)
            pm_ThinCharacters = value
        End Set
    End Property

    Public Property MaximumCharacters() As Integer
        Get
            Return pm_MaximumCharacters
        End Get
        Set(ByVal value As Integer)
            pm_MaximumCharacters = value
        End Set
    End Property

    Public Property MaximumSize() As Integer
        Get
            Return pm_MaximumSize
        End Get
        Set(ByVal value As Integer)
            pm_MaximumSize = value
        End Set
    End Property

    Public Property MinimumSize() As Integer
        Get
            Return pm_MinimumSize
        End Get
        Set(ByVal value As Integer)
            pm_MinimumSize = value
        End Set
    End Property

    ''' <summary>
    ''' The four width and height limits feed CalculateColumnsFilterByWordMargin.
    ''' </summary>
    Public Property MaximumWidth() As Integer
        Get
            Return pm_MaximumCharacterWidth
        End Get
        Set(ByVal value As Integer)
            pm_MaximumCharacterWidth = value
        End Set
    End Property

    Public Property MinimumWidth() As Integer
        Get
            Return pm_MinimumCharacterWidth
        End Get
        Set(ByVal value As Integer)
            pm_MinimumCharacterWidth = value
        End Set
    End Property

    Public Property MaximumHeight() As Integer
        Get
            Return pm_MaximumCharacterHeight
        End Get
        Set(ByVal value As Integer)
            pm_MaximumCharacterHeight = value
        End Set
    End Property

    Public Property MinimumHeight() As Integer
        Get
            Return pm_MinimumCharacterHeight
        End Get
        Set(ByVal value As Integer)
            pm_MinimumCharacterHeight = value
        End Set
    End Property

    ' *****************************************************************************************************
    '   Number of Sections in Page (Set By CalculateCounts)
    ' *****************************************************************************************************
    Public SectionCount As Integer

    ' *****************************************************************************************************
    '   Number of Rows in Page (Set By CalculateCounts)
    ' *****************************************************************************************************
    Public RowCount As Integer

    ' *****************************************************************************************************
    '   Number of Word across All Rows in Page (Set By CalculateCounts)
    ' *****************************************************************************************************
    Public WordCount As Integer

    ' *****************************************************************************************************
    '   Number of Columns across All Rows in Page (Set By CalculateCounts)
    ' *****************************************************************************************************
    Public ColumnCount As Integer

    Public SG As Segment
    Public MP As Mapping

    Private pm_SectionList As New ArrayList
    Private pm_ElementList As New ArrayList
    ''' <summary>
    ''' The fraction of a word's height used as the depth of its top and bottom bands in
    ''' CalculateWordsSetMargins.
    ''' </summary>
    Private Const _norm As Decimal = 0.14D
    Private pm_SectionHorizontalSpace As Double = 1.5
    Private pm_SectionVerticalSpace As Double = 1.5
    ''' <summary>
    ''' The row reach factor for CalculateRows, applied to an element's larger side.
    ''' </summary>
    Private pm_RowHorizontalSpace As Double = 1.5
    Private pm_ThinCharacters As Boolean = True
    Private bm_Debug As Boolean = True
    Private pm_WriteDebug As Boolean
    ''' <summary>
    ''' The drawing helper for the Bitmap methods, created in the constructor.
    ''' </summary>
    Private BitmapObject As BMP

    ''' <summary>
    ''' Holds the flattened row list built by CalculatePrintRow and shared with the single page
    ''' section.
    ''' </summary>
    Private PageRowList As New Page.PageRow

    Private pm_MaximumCharacters As Integer
    Private pm_MaximumSize As Integer

    Private pm_MaximumCharacterHeight As Integer
    Private pm_MaximumCharacterWidth As Integer

    Private pm_MinimumSize As Integer
    Private pm_MinimumCharacterHeight As Integer
    Private pm_MinimumCharacterWidth As Integer
    Private pm_HashList As Hashtable
End Class
