' Defines a word: its ElementX list, its box, its top and bottom bands, its half-height split, and
' the rules that revise each element's recognised code from context. The SetZones_ methods record
' which bands the word's elements reach and which zones their current items occupy, and
' SetZones_HalfHeight marks each element's halves; the Process_ rules read those flags. A rule
' either swaps an element's item for a related one through ConvertElement, or writes a losing
' score for a network and calls the element's Process to decide again.
' Page.CalculateWordsSetMargins sets the bands and halves before any of the rules that read them.
Imports System.Convert

Partial Public Class Page

    Public Class Word
        Implements IComparable

        ''' <summary>
        ''' Character codes compared against CodeValue and LowerCodeValue by the rules that choose
        ''' between "I", "l" and "1".
        ''' </summary>
        Private Const UpperICode As Integer = Asc("I")
        Private Const LowerLCode As Integer = Asc("l")
        Private Const OneCode As Integer = Asc("1")

        Public Sub New(ByVal pWordNumber As Integer)
            WordNumber = pWordNumber
            ElementList.Clear()
        End Sub

        Public Enum Word_Status
            Normal
            Merged
            Deleted
            Printed
        End Enum

        ''' <summary>
        ''' ElementList holds the word's ElementX objects, in X0 order once
        ''' CalculateColumnsResequence has run. MergedList receives one MergeElement per element
        ''' from Page.CalculateColumnsMerge.
        ''' </summary>
        Public ElementList As New ArrayList
        Public ProcessList As New ArrayList
        Public MergedList As New ArrayList

        Public WordNumber As Integer = -1
        Public WordValue As String = ""

        Public X0 As Integer = -1
        Public Y0 As Integer = -1
        Public X1 As Integer = -1
        Public Y1 As Integer = -1
        Public Width As Integer
        Public Height As Integer

        ''' <summary>
        ''' Margin is the band depth, and TopMargin and BottomMargin are the band edges set by
        ''' Page.CalculateWordsSetMargins. HalfwayPoint and MixedHalfHeight come from
        ''' SetZones_HalfHeight.
        ''' </summary>
        Public Margin As Integer
        Public TopMargin As Integer
        Public BottomMargin As Integer
        Public HalfwayPoint As Integer
        Public MixedHalfHeight As Boolean

        ''' <summary>
        ''' ZoneBExists starts True. The SetZones_ methods clear it when any element stops short of
        ''' the top band or the bottom band.
        ''' </summary>
        Public ZoneBExists As Boolean = True
        Public ZoneAPrefixExists As Boolean     '   not currently used
        Public ZoneAExists As Boolean
        Public ZoneCExists As Boolean

        ''' <summary>
        ''' True when some element's current item has a part in zone A, B or C; each SetZones_ call
        ''' resets them.
        ''' </summary>
        Public AFlag As Boolean
        Public BFlag As Boolean
        Public CFlag As Boolean

        Public Status As Page.Word.Word_Status
        Public Italics As Boolean
        ''' <summary>
        ''' The source of map items by code. Every rule that swaps an item calls GetEnabledMapItem
        ''' on it, so it must be set first.
        ''' </summary>
        Public CharacterNetwork As Engine

        Private SlashCode As Integer = Asc("/")
        Private RuledOutScore As Double = -5
        ''' <summary>
        ''' Adjusted scores of 0 or less lose in WinnerCount and ProcessWinners, so writing HalfHeightRuledOutScore or
        ''' ZonesRuledOutScore into a network's score takes that network out of the running.
        ''' </summary>
        Private HalfHeightRuledOutScore As Double = -5.1
        ''' <summary>
        ''' Differs from HalfHeightRuledOutScore, so the value left in a score shows which rule
        ''' ruled the network out.
        ''' </summary>
        Private ZonesRuledOutScore As Double = -5.2
        Private ApostropheCode As Integer = 39
        Private CommaCode As Integer = 44
        Private DashCode As Integer = 45
        Private DotCode As Integer = 46
        Private VCode As Integer = Asc("V")
        Private WCode As Integer = Asc("W")
        Private LowerICode As Integer = Asc("i")
        Private LowerJCode As Integer = Asc("j")

        Public Sub ProcessItalics()
            If (Not Italics) Then Exit Sub

            Dim myCurrent As Integer = 0

            For Each e As Page.ElementX In ElementList
                If (e.WinnerCount > 1) Then
                    myCurrent = e.CodeValue
                    If (myCurrent = SlashCode) Then
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Reads an uncertain "1" as lower-case "l" next to lower-case text. An element qualifies
        ''' when it currently reads "1" (OneCode), its lower-case candidate is "l", neither the
        ''' numeric nor the lower-case network is ignored, and both gave it a score above 0. The
        ''' first pass looks at the previous element and the second at the next one.
        ''' </summary>
        Public Sub Process_Rule_One()
            Dim eNext As Page.ElementX = New Page.ElementX
            Dim ePrior As Page.ElementX = New Page.ElementX
            Dim eCurrent As Page.ElementX = New Page.ElementX

            If (ElementList.Count <= 1) Then Exit Sub

            Try
                ' This pass runs left to right, so a converted element can pass the change on:
                ' after a lower-case letter, "11" becomes "ll".
                For i As Integer = 1 To ElementList.Count - 1
                    ePrior = CType(ElementList(i - 1), Page.ElementX)
                    eCurrent = CType(ElementList(i), Page.ElementX)

                    If (((eCurrent.CodeValue = OneCode) AndAlso
                        (eCurrent.LowerCodeValue = LowerLCode) AndAlso
                        (Not eCurrent.NumericIgnore) AndAlso
                        (Not eCurrent.LowerIgnore) AndAlso
                        (eCurrent.NumericCodeResult2 > 0) AndAlso
                        (eCurrent.LowerCodeResult2 > 0) AndAlso
                        (ePrior.NetworkType = CaseType.LowerCase))) Then
                        eCurrent.NetworkType = CaseType.LowerCase
                        eCurrent.CodeValue = LowerLCode
                    End If
                Next

                ' This pass also runs left to right, so a change caused by the next element does
                ' not travel back: for "1", "1" and then a lower-case letter, only the second "1"
                ' changes.
                For i As Integer = 0 To ElementList.Count - 2
                    eNext = CType(ElementList(i + 1), Page.ElementX)
                    eCurrent = CType(ElementList(i), Page.ElementX)

                    If (((eCurrent.CodeValue = OneCode) AndAlso
                        (eCurrent.LowerCodeValue = LowerLCode) AndAlso
                        (Not eCurrent.NumericIgnore) AndAlso
                        (Not eCurrent.LowerIgnore) AndAlso
                        (eCurrent.NumericCodeResult2 > 0) AndAlso
                        (eCurrent.LowerCodeResult2 > 0) AndAlso
                        (eNext.NetworkType = CaseType.LowerCase))) Then
                        eCurrent.NetworkType = CaseType.LowerCase
                        eCurrent.CodeValue = LowerLCode
                    End If
                Next
            Catch ex As Exception
                ' Any exception quietly ends both passes and keeps the changes already made.
                Dim myMessage As String = ex.Message
            End Try

        End Sub

        ''' <summary>
        ''' ZoneAExists or ZoneCExists becomes True when some element's ZoneA or ZoneC flag is off,
        ''' that is, when it stops short of the top or bottom band. ZoneBExists stays True only when
        ''' neither happens. AFlag, BFlag and CFlag record whether any element's current item has a
        ''' part in that zone. Needs the ZoneA and ZoneC flags from
        ''' Page.CalculateColumnsFilterByWordMargin and a CodeItem on every element.
        ''' </summary>
        Public Sub SetZones_Zones()
            AFlag = False
            BFlag = False
            CFlag = False
            ZoneAExists = False
            ZoneBExists = True
            ZoneCExists = False

            ' Example: with three elements, two reaching both bands and one reaching only the
            ' bottom band, ZoneAExists becomes True, ZoneCExists stays False and ZoneBExists
            ' becomes False.
            For Each myelement As Page.ElementX In Me.ElementList
                If (Not myelement.ZoneA) Then ZoneAExists = True
                If (Not myelement.ZoneC) Then ZoneCExists = True
                If (myelement.CodeItem.ZoneA) Then
                    AFlag = True
                End If
                If (myelement.CodeItem.ZoneB) Then
                    BFlag = True
                End If
                If (myelement.CodeItem.ZoneC) Then
                    CFlag = True
                End If
            Next

            If (ZoneAExists OrElse ZoneCExists) Then
                ZoneBExists = False
            End If
        End Sub

        ''' <summary>
        ''' Sets the same existence flags, but AFlag, BFlag and CFlag count only items without a
        ''' twin. When every element's item has a twin, it falls back to SetZones_Zones, which
        ''' recomputes all the flags from every item.
        ''' </summary>
        Public Sub SetZones_ExcludeTwins()
            AFlag = False
            BFlag = False
            CFlag = False
            ZoneAExists = False
            ZoneBExists = True
            ZoneCExists = False
            Dim myFlag As Boolean = False

            For Each myElement As Page.ElementX In Me.ElementList
                If (Not myElement.ZoneA) Then ZoneAExists = True
                If (Not myElement.ZoneC) Then ZoneCExists = True
                If (Not myElement.CodeItem.HasTwin) Then
                    If (myElement.CodeItem.ZoneA) Then
                        AFlag = True
                    End If
                    If (myElement.CodeItem.ZoneB) Then
                        BFlag = True
                    End If
                    If (myElement.CodeItem.ZoneC) Then
                        CFlag = True
                    End If
                    myFlag = True
                End If
            Next

            If (ZoneAExists OrElse ZoneCExists) Then
                ZoneBExists = False
            End If
            If (Not myFlag) Then SetZones_Zones()
        End Sub

        ''' <summary>
        ''' Splits the word at HalfwayPoint. An element is TopHalf when it starts above the point
        ''' and BottomHalf when it ends at or below it, and MixedHalfHeight notes any element that
        ''' lies in only one half. Convert.ToInt32 rounds a .5 midpoint to the even integer.
        ''' Example: Y0 10 and Y1 29 give 10 + 10 = 20; Y0 10 and Y1 30 give 20.5, which rounds to
        ''' 20.
        ''' </summary>
        Public Sub SetZones_HalfHeight()

            Dim topMarginPoint As Integer
            HalfwayPoint = ToInt32(Y0 + (0.5D * (Y1 - Y0 + 1)))
            topMarginPoint = ToInt32((0.1D * (HalfwayPoint - Y0)))
            MixedHalfHeight = False
            For Each myelement As Page.ElementX In Me.ElementList
                myelement.TopHalf = True
                myelement.BottomHalf = True

                If (Not (myelement.Y0 < HalfwayPoint)) Then
                    myelement.TopHalf = False
                End If

                If (Not (myelement.Y1 >= HalfwayPoint)) Then
                    myelement.BottomHalf = False
                End If

                If (myelement.TopHalf <> myelement.BottomHalf) Then
                    MixedHalfHeight = True
                End If

            Next


        End Sub

        ''' <summary>
        ''' Older half test: an element is TopHalf when it starts at or above C, which lies halfway
        ''' between the word's top and TopMargin, and BottomHalf when it ends at or below the
        ''' halfway point. Ignored elements keep their flags.
        ''' </summary>
        Public Sub SetZones_HalfHeight_Obsolete()

            HalfwayPoint = ToInt32(Y0 + (0.5D * (Y1 - Y0 + 1)))
            Dim C As Integer = ToInt32(Y0 + (0.5D * (TopMargin - Y0 + 1)))
            For Each myelement As Page.ElementX In Me.ElementList
                If (Not myelement.Ignore) Then
                    myelement.TopHalf = False
                    myelement.BottomHalf = False

                    If (myelement.Y0 <= C) Then
                        myelement.TopHalf = True
                    End If

                    If (myelement.Y1 >= HalfwayPoint) Then
                        myelement.BottomHalf = True
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Applies to elements with more than one live network where the special network scored
        ''' above 0 but did not win and its candidate is a half-height item. The upper, lower and
        ''' numeric scores are set to HalfHeightRuledOutScore and the element is decided again, so the special
        ''' candidate wins, in two cases. Either the element's halves contradict the winning item's
        ''' zones, or the element sits in one half only while the winning item has a zone B part.
        ''' </summary>
        Public Sub Process_HalfHeight()

            If (Me.ElementList.Count <= 1) Then Exit Sub

            For Each myelement As Page.ElementX In Me.ElementList
                If (myelement.WinnerCount() > 1) Then
                    If (Not myelement.SpecialIgnore) Then
                        If (myelement.SpecialCodeResult2 > 0) Then
                            If (myelement.NetworkType <> CaseType.SpecialCharacters) Then
                                ' Only special items marked as belonging to a half (TopHalf or
                                ' BottomHalf) qualify; an item marked neither leaves the element
                                ' as it was decided.
                                If ((myelement.SpecialItem.TopHalf) OrElse (myelement.SpecialItem.BottomHalf)) Then
                                    If (((Not myelement.TopHalf) AndAlso (myelement.CodeItem.ZoneA)) OrElse
                                        ((Not myelement.BottomHalf) AndAlso (myelement.CodeItem.ZoneB OrElse myelement.CodeItem.ZoneC))) Then
                                        myelement.UpperCodeResult2 = HalfHeightRuledOutScore
                                        myelement.LowerCodeResult2 = HalfHeightRuledOutScore
                                        myelement.NumericCodeResult2 = HalfHeightRuledOutScore
                                        myelement.Process()
                                    ElseIf (((myelement.TopHalf) AndAlso (Not myelement.BottomHalf) AndAlso (myelement.CodeItem.ZoneB)) OrElse
                                            ((Not myelement.TopHalf) AndAlso (myelement.BottomHalf) AndAlso (myelement.CodeItem.ZoneB))) Then
                                        myelement.UpperCodeResult2 = HalfHeightRuledOutScore
                                        myelement.LowerCodeResult2 = HalfHeightRuledOutScore
                                        myelement.NumericCodeResult2 = HalfHeightRuledOutScore
                                        myelement.Process()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next


        End Sub

        ''' <summary>
        ''' For elements already decided as special characters whose halves disagree with their
        ''' item, switches to the item's Twin1 when that enabled twin's halves match the element
        ''' exactly. Unlike the other half-height rules, it needs no contest (WinnerCount) and also
        ''' handles words of one element.
        ''' </summary>
        Public Sub Process_HalfHeight_Special()
            Dim eVectors As MapItem

            For Each myelement As Page.ElementX In Me.ElementList
                If (Not myelement.SpecialIgnore) Then
                    If (myelement.SpecialCodeResult2 > 0) Then
                        If (myelement.NetworkType = CaseType.SpecialCharacters) Then
                            If ((myelement.SpecialItem.TopHalf) OrElse (myelement.SpecialItem.BottomHalf)) Then
                                If ((myelement.TopHalf <> myelement.SpecialItem.TopHalf) OrElse (myelement.BottomHalf <> myelement.SpecialItem.BottomHalf)) Then
                                    eVectors = CharacterNetwork.GetEnabledMapItem(myelement.SpecialItem.Twin1)
                                    If ((eVectors.CodeValue > 0) AndAlso (eVectors.TopHalf = myelement.TopHalf) AndAlso (eVectors.BottomHalf = myelement.BottomHalf)) Then
                                        ConvertElement(myelement, eVectors)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' For contested elements decided as special characters whose halves differ from their
        ''' item's, sets the special score to HalfHeightRuledOutScore and decides again, so another network wins.
        ''' </summary>
        Public Sub Process_HalfHeight_Special2()

            If (Me.ElementList.Count <= 1) Then Exit Sub

            For Each myelement As Page.ElementX In Me.ElementList
                If (myelement.WinnerCount() > 1) Then
                    If (Not myelement.SpecialIgnore) Then
                        If (myelement.SpecialCodeResult2 > 0) Then
                            If (myelement.NetworkType = CaseType.SpecialCharacters) Then
                                If ((myelement.SpecialItem.TopHalf) OrElse (myelement.SpecialItem.BottomHalf)) Then
                                    If ((myelement.TopHalf <> myelement.SpecialItem.TopHalf) OrElse (myelement.BottomHalf <> myelement.SpecialItem.BottomHalf)) Then
                                        myelement.SpecialCodeResult2 = HalfHeightRuledOutScore
                                        myelement.Process()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' An element only in the bottom half becomes DotCode's item when it is small (both sides at
        ''' most 4) or a solid square (BlackCount = Width × Height). Any element at least 4 wide and
        ''' at most 2 tall becomes DashCode's item. Both tests can hit the same element, and the second
        ''' then wins: a 4 × 2 element in the bottom half ends as DashCode's item. The special score is
        ''' set to 1 only when the item is enabled.
        ''' </summary>
        Public Sub Process_HalfHeight_Special3()
            Dim eDot As MapItem = Nothing
            Dim eDash As MapItem = Nothing

            For Each myelement As Page.ElementX In Me.ElementList
                ' The dot test below needs the element to lie only in the bottom half; the dash
                ' test after it applies at any height.
                If ((Not myelement.TopHalf) AndAlso (myelement.BottomHalf)) Then
                    If (Not myelement.SpecialIgnore) Then
                        ' Example: a 3 x 3 element passes on size alone, while a 6 x 6 element
                        ' passes only when all 36 of its pixels are dark.
                        If ((myelement.Width <= 4) AndAlso (myelement.Height <= 4)) OrElse
                            ((myelement.Width = myelement.Height) AndAlso (myelement.BlackCount = (myelement.Width * myelement.Height))) Then
                            eDot = CharacterNetwork.GetEnabledMapItem(DotCode)
                            If (eDot.CodeValue > 0) Then
                                ConvertElement(myelement, eDot)
                                myelement.SpecialCodeResult2 = 1
                            End If
                        End If
                    End If
                End If
                If ((myelement.Width >= 4) AndAlso (myelement.Height <= 2)) Then
                    If (Not myelement.SpecialIgnore) Then
                        eDash = CharacterNetwork.GetEnabledMapItem(DashCode)
                        If (eDash.CodeValue > 0) Then
                            ConvertElement(myelement, eDash)
                            myelement.SpecialCodeResult2 = 1
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Two neighbouring elements both read as "V" (VCode), where the second starts at most 2 px
        ''' after the first ends, become one "W" (WCode). The first takes the W item and the joint
        ''' box; the second is marked Ignore and stays in the list. Example: first ends at X 50,
        ''' second starts at X 52: 50 + 2 &gt;= 52, so they join.
        ''' </summary>
        Public Sub Process_Splits()
            Dim eA As Page.ElementX = New Page.ElementX
            Dim eB As Page.ElementX = New Page.ElementX
            Dim eDot As MapItem
            ' eCount is fixed before the loop. The list itself does not change, because the
            ' absorbed element stays in place with Ignore set.
            Dim eCount As Integer = ElementList.Count
            Dim eIndex As Integer = 0

            While (eIndex < eCount)
                eA = CType(ElementList(eIndex), Page.ElementX)
                If ((eIndex + 1) < eCount) Then
                    eB = CType(ElementList(eIndex + 1), Page.ElementX)
                    If (((eA.X1 + 2) >= eB.X0) AndAlso
                        (Not eA.Ignore) AndAlso
                        (Not eB.Ignore) AndAlso
                        (Not eA.UpperIgnore) AndAlso
                        (Not eB.UpperIgnore) AndAlso
                        (eA.CodeValue = VCode) AndAlso
                        (eB.CodeValue = VCode)) Then

                        eDot = CharacterNetwork.GetEnabledMapItem(WCode)
                        If (eDot.CodeValue > 0) Then
                            ConvertElement(eA, eDot)
                            If (eB.X0 < eA.X0) Then eA.X0 = eB.X0
                            If (eB.X1 > eA.X1) Then eA.X1 = eB.X1
                            If (eB.Y0 < eA.Y0) Then eA.Y0 = eB.Y0
                            If (eB.Y1 > eA.Y1) Then eA.Y1 = eB.Y1
                            ' Width and Height are set directly from the joint box, counting both
                            ' end pixels as SetSize does.
                            eA.Width = eA.X1 - eA.X0 + 1
                            eA.Height = eA.Y1 - eA.Y0 + 1
                            eB.Ignore = True
                        End If
                    End If
                End If
                eIndex = eIndex + 1
            End While
        End Sub

        ''' <summary>
        ''' Covers elements whose item carries the EnforceZones rule: through the first rule field
        ''' only with more than one live network, through the second always. An item with a zone C
        ''' part is rejected when no element of the word stops short of the bottom band. The current
        ''' network's score is then set to ZonesRuledOutScore and the element decided again. Needs the SetZones_
        ''' flags.
        ''' </summary>
        Public Sub Process_EnforcedZones()

            If (Me.ElementList.Count <= 1) Then Exit Sub

#Region "Word Processing"
            For Each myelement As Page.ElementX In Me.ElementList
                If (((myelement.WinnerCount() > 1) AndAlso
                     (myelement.CodeItem.CustomRuleType = RuleType.EnforceZones)) OrElse
                    (myelement.CodeItem.CustomRuleType2 = RuleType.EnforceZones)) Then
                    If ((myelement.CodeItem.ZoneC) AndAlso (Not ZoneCExists)) Then


                        ' Only the score of the network that currently decides the element is
                        ' overwritten.
                        If (myelement.NetworkType = CaseType.UpperCase) Then
                            myelement.UpperCodeResult2 = ZonesRuledOutScore
                        ElseIf (myelement.NetworkType = CaseType.LowerCase) Then
                            myelement.LowerCodeResult2 = ZonesRuledOutScore
                        ElseIf (myelement.NetworkType = CaseType.Numeric) Then
                            myelement.NumericCodeResult2 = ZonesRuledOutScore
                        ElseIf (myelement.NetworkType = CaseType.SpecialCharacters) Then
                            myelement.SpecialCodeResult2 = ZonesRuledOutScore
                        End If
                        myelement.Process()
                    End If
                End If
            Next
#End Region

        End Sub

        ''' <summary>
        ''' Settles twin items by zones through Process_Twins_Neighbor2. Words of one element are
        ''' skipped.
        ''' </summary>
        Public Sub Process_Twins()

            If (Me.ElementList.Count <= 1) Then Exit Sub

            Process_Twins_Neighbor2()
        End Sub


        ''' <summary>
        ''' For each element whose item has the twin numbered pTwin (1, 2 or 3), finds the nearest
        ''' element before it and the nearest after it that is neither ignored nor twinned. If both
        ''' of those neighbours are decided by the twin's network, the element switches to the twin.
        ''' Example: a twinned element between two lower-case letters takes a lower-case twin, even
        ''' across ignored or twinned elements in between.
        ''' </summary>
        Public Sub Process_Twins_Neighbor(ByVal pTwin As Integer)
            Dim eCurrent As Page.ElementX = New Page.ElementX
            Dim ePrior As Page.ElementX = New Page.ElementX
            Dim eNext As Page.ElementX = New Page.ElementX
            Dim eCurrentTwin As MapItem = New MapItem

            For myIndex As Integer = 0 To Me.ElementList.Count - 1 Step 1
                eCurrent = CType(ElementList(myIndex), Page.ElementX)
                If (eCurrent.CodeItem.HasTwin) Then
                    If (((pTwin = 1) AndAlso (eCurrent.CodeItem.Twin1 > 0)) OrElse
                        ((pTwin = 2) AndAlso (eCurrent.CodeItem.Twin2 > 0)) OrElse
                        ((pTwin = 3) AndAlso (eCurrent.CodeItem.Twin3 > 0))) Then

                        Dim myUp As Integer = 0
                        Dim myFlagUp As Boolean = False
                        ' The search skips ignored and twinned neighbours, so one uncertain
                        ' element does not decide another.
                        For myUp = myIndex - 1 To 0 Step -1
                            ePrior = CType(ElementList(myUp), Page.ElementX)
                            If (ePrior.Ignore) Then Continue For
                            If (ePrior.CodeItem.HasTwin) Then Continue For
                            myFlagUp = True
                            Exit For
                        Next
                        Dim myDown As Integer = 0
                        Dim myFlagDown As Boolean = False
                        For myDown = myIndex + 1 To Me.ElementList.Count - 1 Step 1
                            eNext = CType(ElementList(myDown), Page.ElementX)
                            If (eNext.Ignore) Then Continue For
                            If (eNext.CodeItem.HasTwin) Then Continue For
                            myFlagDown = True
                            Exit For
                        Next

                        If (myFlagUp) AndAlso (myFlagDown) Then
                            If (pTwin = 1) Then
                                eCurrentTwin = CharacterNetwork.GetEnabledMapItem(eCurrent.CodeItem.Twin1)
                            ElseIf (pTwin = 2) Then
                                eCurrentTwin = CharacterNetwork.GetEnabledMapItem(eCurrent.CodeItem.Twin2)
                            ElseIf (pTwin = 3) Then
                                eCurrentTwin = CharacterNetwork.GetEnabledMapItem(eCurrent.CodeItem.Twin3)
                            Else
                                Continue For
                            End If
                            If (Not eCurrent.Ignore) AndAlso (Not ePrior.Ignore) AndAlso (Not eNext.Ignore) AndAlso (eCurrentTwin.CodeValue > 0) AndAlso (ePrior.NetworkType = eCurrentTwin.NetworkType) AndAlso (eNext.NetworkType = eCurrentTwin.NetworkType) Then
                                ConvertElement(eCurrent, eCurrentTwin)
                            End If
                        End If
                    End If
                End If
            Next
        End Sub


        ''' <summary>
        ''' Chooses between an element's item and its Twin1 using the word's zone flags. Of the two,
        ''' cResult is the one with a zone A part and cOriginal the one without, and a pair where
        ''' both or neither have zone A is left alone. The tests run in order and the first one that
        ''' applies decides.
        ''' </summary>
        Private Sub Process_Twins_Neighbor2()
            Dim eItem1 As MapItem
            Dim eElement As MapItem
            Dim cOriginal As MapItem
            Dim cResult As MapItem

            For Each myElementX As Page.ElementX In Me.ElementList
                Try
                    If (myElementX.CodeItem.HasTwin) Then
                        If (myElementX.CodeItem.Twin1 > 0) Then
                            eItem1 = CharacterNetwork.GetEnabledMapItem(myElementX.CodeItem.Twin1)
                            eElement = myElementX.CodeItem
                            ' The twin is skipped when it is enabled but its network gave this
                            ' element no live score, either because that network is ignored or
                            ' because its score is 0 or less.
                            If ((eItem1.CodeValue <> 0) AndAlso
                                (Not (((eItem1.NetworkType = CaseType.UpperCase) AndAlso (Not myElementX.UpperIgnore) AndAlso
                                    (myElementX.UpperCodeResult2 > 0)) OrElse
                                ((eItem1.NetworkType = CaseType.LowerCase) AndAlso (Not myElementX.LowerIgnore) AndAlso
                                    (myElementX.LowerCodeResult2 > 0)) OrElse
                                ((eItem1.NetworkType = CaseType.Numeric) AndAlso (Not myElementX.NumericIgnore) AndAlso
                                    (myElementX.NumericCodeResult2 > 0)) OrElse
                                ((eItem1.NetworkType = CaseType.SpecialCharacters) AndAlso (Not myElementX.SpecialIgnore) AndAlso
                                    (myElementX.SpecialCodeResult2 > 0))))) Then
                                Continue For
                            End If
                            If ((eElement.ZoneA) AndAlso (Not eItem1.ZoneA)) Then
                                cResult = eElement
                                cOriginal = eItem1
                            ElseIf ((Not eElement.ZoneA) AndAlso (eItem1.ZoneA)) Then
                                cResult = eItem1
                                cOriginal = eElement
                            Else
                                Continue For
                            End If
                            ' The current item reaches zone A but the element stops short of the
                            ' top band, in a word where zone A exists, so the version without zone
                            ' A is taken.
                            If ((myElementX.CodeItem.ZoneA) AndAlso (Not myElementX.ZoneA) AndAlso (ZoneAExists)) Then
                                ConvertElement(myElementX, cOriginal)
                                Continue For
                            End If
                            ' Every element reaches both bands (ZoneBExists), so the choice
                            ' follows AFlag, which is True when some current item has a zone A
                            ' part.
                            If (ZoneBExists AndAlso AFlag) Then
                                ConvertElement(myElementX, cResult)
                                Continue For
                            ElseIf (ZoneBExists AndAlso (Not AFlag)) Then
                                ConvertElement(myElementX, cOriginal)
                                Continue For
                            End If
                            ' Short elements stop only at the bottom band, so this word has no
                            ' zone A and takes the version without it.
                            If (Not ZoneAExists) AndAlso (ZoneCExists) Then
                                ConvertElement(myElementX, cOriginal)
                                Continue For
                            End If
                            ' With both zones present, no AFlag means the version without zone A;
                            ' otherwise an element reaching the top band takes the zone A version.
                            If (ZoneAExists) AndAlso (ZoneCExists) AndAlso (Not AFlag) Then
                                ConvertElement(myElementX, cOriginal)
                                Continue For
                            End If
                            If (ZoneAExists) AndAlso (ZoneCExists) AndAlso (myElementX.ZoneA) Then
                                ConvertElement(myElementX, cResult)
                                Continue For
                            End If
                            ' With zone A present and zone C absent, an element reaching the top
                            ' band takes the zone A version; otherwise no test applies and the
                            ' element keeps its item.
                            If (ZoneAExists) AndAlso (Not ZoneCExists) AndAlso (myElementX.ZoneA) Then
                                ConvertElement(myElementX, cResult)
                                Continue For
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' An exception skips only this element.
                    Dim myMessage As String = ex.Message
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Switches an element to the given map item by setting CodeValue, NetworkType and
        ''' CodeItem, plus the slot for that item's network (UpperItem, LowerItem, NumericItem or
        ''' SpecialItem). Nothing happens for an ignored element, for an item whose code is 0, or
        ''' for an item with the code the element already has. Scores are left as they are.
        ''' </summary>
        Private Sub ConvertElement(ByVal eElement As Page.ElementX, ByVal eItem As MapItem)
            If (eElement.Ignore) Then Exit Sub
            If (eElement.CodeValue = eItem.CodeValue) Then Exit Sub
            If (eItem.CodeValue = 0) Then Exit Sub

            eElement.CodeValue = eItem.CodeValue
            eElement.NetworkType = eItem.NetworkType
            eElement.CodeItem = eItem

            If (eItem.NetworkType = CaseType.UpperCase) Then
                eElement.UpperItem = eItem
            ElseIf (eItem.NetworkType = CaseType.LowerCase) Then
                eElement.LowerItem = eItem
            ElseIf (eItem.NetworkType = CaseType.Numeric) Then
                eElement.NumericItem = eItem
            ElseIf (eItem.NetworkType = CaseType.SpecialCharacters) Then
                eElement.SpecialItem = eItem
            End If

        End Sub

        ''' <summary>
        ''' Works like Process_Twins_Neighbor with Twin2, but only the immediate neighbours count.
        ''' If either neighbour is ignored, or the element is the first or last one, nothing
        ''' changes.
        ''' </summary>
        Public Sub Process_Fraternal1()
            Dim eCurrent As Page.ElementX = New Page.ElementX
            Dim ePrior As Page.ElementX = New Page.ElementX
            Dim eNext As Page.ElementX = New Page.ElementX
            Dim eCurrentTwin As MapItem = New MapItem

            For myIndex As Integer = 0 To Me.ElementList.Count - 1 Step 1
                eCurrent = CType(ElementList(myIndex), Page.ElementX)
                If (eCurrent.CodeItem.HasTwin) AndAlso (eCurrent.CodeItem.Twin2 > 0) Then
                    If ((myIndex - 1) >= 0) AndAlso ((myIndex + 1) < Me.ElementList.Count) Then
                        ePrior = CType(ElementList(myIndex - 1), Page.ElementX)
                        eNext = CType(ElementList(myIndex + 1), Page.ElementX)
                        eCurrentTwin = CharacterNetwork.GetEnabledMapItem(eCurrent.CodeItem.Twin2)
                        If (Not eCurrent.Ignore) AndAlso (Not ePrior.Ignore) AndAlso (Not eNext.Ignore) AndAlso (eCurrentTwin.CodeValue > 0) AndAlso (ePrior.NetworkType = eCurrentTwin.NetworkType) AndAlso (eNext.NetworkType = eCurrentTwin.NetworkType) Then
                            ConvertElement(eCurrent, eCurrentTwin)
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' A "j" (LowerJCode) with a live lower-case score and BottomVertical set becomes "i" (LowerICode).
        ''' </summary>
        Public Sub Process_Lower_ij()
            Dim eD As MapItem
            For Each e As Page.ElementX In Me.ElementList
                Try
                    If Not e.Ignore AndAlso Not e.LowerIgnore AndAlso e.LowerCodeResult2 > 0 AndAlso e.CodeValue = LowerJCode AndAlso e.BottomVertical Then
                        eD = Me.CharacterNetwork.GetEnabledMapItem(LowerICode)
                        ' An item with CodeValue 0 leaves the element unchanged through
                        ' ConvertElement's guard. An exception skips only this element.
                        Me.ConvertElement(e, eD)
                    End If
                Catch ex As Exception
                    Dim s As String = ex.Message
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Reads an "I" (UpperICode) as its lower-case item when its lower-case candidate is "l",
        ''' both its upper and lower scores are live, and the previous element is decided lower
        ''' case. The first element never changes. The check sees the previous element after any
        ''' change made to it, so a run of "I" after a lower-case letter converts completely.
        ''' </summary>
        Public Sub Analyze_Twins_Letter_I()
            Dim ePrior As Page.ElementX = New Page.ElementX
            Dim i As Integer = 0

            For Each e As Page.ElementX In Me.ElementList
                Try
                    If ((i > 0) AndAlso (e.CodeValue = UpperICode) AndAlso
                        (e.LowerCodeValue = LowerLCode) AndAlso
                        (Not e.UpperIgnore) AndAlso
                        (Not e.LowerIgnore) AndAlso
                        (e.UpperCodeResult2 > 0) AndAlso
                        (e.LowerCodeResult2 > 0) AndAlso
                         (ePrior.NetworkType = CaseType.LowerCase)) Then
                        ConvertElement(e, e.LowerItem)
                    End If

                    ' ePrior is the element just before, even when that element is ignored.
                    ePrior = e
                    i = i + 1
                Catch ex As Exception
                    Dim myMessage As String = ex.Message
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Both end pixels count, so X 10..19 gives a width of 10 and equal ends give 1. Reversed
        ''' ends give the same size.
        ''' </summary>
        Public Sub SetSize()
            If (X0 = X1) Then
                Width = 1
            Else
                Width = Math.Abs(X1 - X0) + 1
            End If

            If (Y0 = Y1) Then
                Height = 1
            Else
                Height = Math.Abs(Y1 - Y0) + 1
            End If

            If (Width < 0) Then
                Width = Width * -1
            End If

            If (Height < 0) Then
                Height = Height * -1
            End If

        End Sub

        ''' <summary>
        ''' Finds the element by reference, not by ID, and returns -1 when it is not in the list.
        ''' </summary>
        Public Function GetIndex(ByVal pCurrent As Page.ElementX) As Integer
            Dim i As Integer = 0
            For i = 0 To ElementList.Count - 1 Step 1

                If (CType(ElementList.Item(i), Page.ElementX) Is pCurrent) Then
                    Return i
                End If

            Next
            Return -1
        End Function

        ''' <summary>
        ''' Orders words left to right first (X0), then by Y0, unlike rows and elements, which go
        ''' top first. Equal corners compare as 0.
        ''' </summary>
        Public Function CompareTo(ByVal pWord As Object) As Integer Implements IComparable.CompareTo
            Dim CompareWord As Page.Word = CType(pWord, Page.Word)

            If ((CompareWord.Y0 = Me.Y0) AndAlso
                (CompareWord.X0 = Me.X0)) Then
                Return 0
            End If
            If (CompareWord.X0 < Me.X0) Then
                Return 1
            ElseIf (CompareWord.X0 > Me.X0) Then
                Return -1
            Else
                If (CompareWord.Y0 < Me.Y0) Then
                    Return 1
                ElseIf (CompareWord.Y0 > Me.Y0) Then
                    Return -1
                End If
            End If

            Return 0
        End Function

    End Class

End Class
