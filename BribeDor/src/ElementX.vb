Imports System.String

Partial Public Class Page
    ''' <summary>
    ''' An Element plus the results of four recognition networks: upper, lower, numeric and special.
    ''' Each network has a raw score (...CodeResult), an adjusted score (...CodeResult2), a
    ''' candidate code and map item, and an Ignore flag. The Code... fields hold the winner chosen
    ''' by ProcessWinners.
    ''' </summary>
    Public Class ElementX
        Inherits Page.Element

        Public NumberOfParts As Integer = 1

        Public UpperCodeResult As Double
        ''' <summary>
        ''' The adjusted score is what WinnerCount, ProcessWinners and the Word rules read. Any
        ''' value of 0 or less loses. PreProcess writes 1 or -3, ElementReset writes -1, and the
        ''' Word rules write -5.1 or -5.2, so the stored negative shows which step ruled the network
        ''' out.
        ''' </summary>
        Public UpperCodeResult2 As Double
        Public UpperCodeChar As String = ""
        Public UpperCodeTarget As Integer
        ''' <summary>
        ''' PreProcess compares this against its list, and ProcessWinners copies it into CodeValue
        ''' when the upper network wins.
        ''' </summary>
        Public UpperCodeValue As Integer
        ''' <summary>
        ''' An ignored network is never counted by WinnerCount and never chosen as winner. Only
        ''' PreProcess clears this flag again.
        ''' </summary>
        Public UpperIgnore As Boolean
        ''' <summary>
        ''' Copied into CodeItem on a win. Word.ConvertElement overwrites it when it switches the
        ''' element to another upper-case item.
        ''' </summary>
        Public UpperItem As MapItem

        Public LowerCodeResult As Double
        Public LowerCodeResult2 As Double
        Public LowerCodeChar As String = ""
        Public LowerCodeTarget As Integer
        Public LowerCodeValue As Integer
        Public LowerIgnore As Boolean
        Public LowerItem As MapItem

        Public NumericCodeResult As Double
        Public NumericCodeResult2 As Double
        Public NumericCodeChar As String = ""
        Public NumericCodeTarget As Integer
        Public NumericCodeValue As Integer
        Public NumericIgnore As Boolean
        Public NumericItem As MapItem

        Public SpecialCodeResult As Double
        Public SpecialCodeResult2 As Double
        Public SpecialCodeChar As String = ""
        Public SpecialCodeTarget As Integer
        Public SpecialCodeValue As Integer
        Public SpecialIgnore As Boolean
        Public SpecialItem As MapItem

        ''' <summary>
        ''' CodeTarget, CodeValue, CodeItem and NetworkType hold the current decision. The text
        ''' output turns CodeValue into a character and skips values of 0 or less, so an element
        ''' that never had a winner prints nothing.
        ''' </summary>
        Public CodeTarget As Integer
        Public CodeValue As Integer
        Public CodeChar As String = ""
        Public CodeItem As MapItem
        ''' <summary>
        ''' AllCharacters matches none of ElementReset's four branches, so calling ElementReset
        ''' before any winner was chosen only reruns Process.
        ''' </summary>
        Public NetworkType As CaseType = CaseType.AllCharacters

        Public DisqualifyCount As Integer
        Public HoleCount As Integer = -1
        Public Disjoint As Boolean
        Public InvalidDisjointConfiguration As Boolean
        Public DiacriticalMark As Boolean
        Public DiacriticalMark_HorizontalBreaks As Integer = -1
        Public DiacriticalMark_VerticalBreaks As Integer = -1
        Public DiacriticalMarkTypeOnTopType As DotType
        Public DiacriticalMarkTypeOnBottomType As DotType
        Public DiacriticalMarkTypeOnTop As Boolean
        Public DiacriticalMarkTypeOnBottom As Boolean
        Public BaseCharacter As Boolean

        Public DiacriticalMarkType_None As Boolean

        Public DiacriticalMarkType_Dot As Boolean
        Public DiacriticalMarkType_Circumflex As Boolean
        Public DiacriticalMarkType_Grave As Boolean
        Public DiacriticalMarkType_Acute As Boolean
        Public DiacriticalMarkType_Diaeresis As Boolean
        Public DiacriticalMarkType_Tilde As Boolean
        Public DiacriticalMarkType_Ring As Boolean
        Public DiacriticalMarkType_Comma As Boolean

        Public FlangeTopLeft As Boolean
        Public FlangeTopRight As Boolean
        Public FlangeBottomLeft As Boolean
        Public FlangeBottomRight As Boolean

        Public StemTopNot As Boolean
        Public StemBottomNot As Boolean
        Public TopVertical As Boolean
        Public BottomVertical As Boolean
        ''' <summary>
        ''' Set by Word.SetZones_HalfHeight. Process_HalfHeight and the Special variants compare
        ''' them with the halves of the recognised item.
        ''' </summary>
        Public TopHalf As Boolean
        Public BottomHalf As Boolean
        Public TopLeftSlope As Double
        Public BottomRightSlope As Double

        ''' <summary>
        ''' ZoneA and ZoneC are set by the column stage when the element reaches the word's top or
        ''' bottom margin band. Word.SetZones_Zones reads them to decide which zones the word has.
        ''' </summary>
        Public ZoneA As Boolean
        Public ZoneB As Boolean
        Public ZoneC As Boolean

        ''' <summary>
        ''' True whenever the latest Process found a winner, even if that winner is the same network
        ''' as before.
        ''' </summary>
        Public ResultFound As Boolean

        ''' <summary>
        ''' When a network that is not ignored offers a code from pIsAList, the element is limited
        ''' to the networks offering listed codes. Those get score 1 and are un-ignored; the others
        ''' get -3 and are ignored. Example: upper offers a listed code and numeric offers one too
        ''' but was ignored, so both end enabled with score 1. With no match nothing changes.
        ''' </summary>
        Public Sub PreProcess(ByVal pIsAList As Integer())
            Dim myUpper As Boolean = False
            Dim myLower As Boolean = False
            Dim myNumeric As Boolean = False
            Dim mySpecial As Boolean = False
            ' An empty list leaves every flag False, so nothing below runs.
            Dim myL As Integer = pIsAList.Length

            ' Each network's code is tested against every list entry, so a value listed twice
            ' changes nothing. A network whose code is 0 matches a listed 0.
            For i As Integer = 0 To myL - 1
                If (Me.UpperCodeValue = pIsAList(i)) Then
                    myUpper = True
                End If
                If (Me.LowerCodeValue = pIsAList(i)) Then
                    myLower = True
                End If
                If (Me.NumericCodeValue = pIsAList(i)) Then
                    myNumeric = True
                End If
                If (Me.SpecialCodeValue = pIsAList(i)) Then
                    mySpecial = True
                End If
            Next

            ' At least one listed network must still be live. Example: only numeric offers a
            ' listed code but NumericIgnore is set, so the element is left untouched.
            If ((myUpper) AndAlso (Not Me.UpperIgnore)) OrElse _
                ((myLower) AndAlso (Not Me.LowerIgnore)) OrElse _
                ((myNumeric) AndAlso (Not Me.NumericIgnore)) OrElse _
                ((mySpecial) AndAlso (Not Me.SpecialIgnore)) Then

                ' Everything is first ruled out and then the listed networks are restored, so a
                ' listed network that had been ignored comes back. Only scores change here:
                ' Process has to run afterwards for CodeValue and NetworkType to follow.
                Me.UpperIgnore = True
                Me.LowerIgnore = True
                Me.NumericIgnore = True
                Me.SpecialIgnore = True
                Me.UpperCodeResult2 = -3
                Me.LowerCodeResult2 = -3
                Me.NumericCodeResult2 = -3
                Me.SpecialCodeResult2 = -3

                If (myUpper) Then
                    Me.UpperIgnore = False
                    Me.UpperCodeResult2 = 1
                End If
                If (myLower) Then
                    Me.LowerIgnore = False
                    Me.LowerCodeResult2 = 1
                End If
                If (myNumeric) Then
                    Me.NumericIgnore = False
                    Me.NumericCodeResult2 = 1
                End If
                If (mySpecial) Then
                    Me.SpecialIgnore = False
                    Me.SpecialCodeResult2 = 1
                End If
            End If
        End Sub

        ''' <summary>
        ''' The Word rules call this after overwriting scores, so the winner fields follow the new
        ''' scores.
        ''' </summary>
        Public Sub Process()
            ProcessWinners()
        End Sub

        Public Sub AttributeReset()

        End Sub

        ''' <summary>
        ''' Number of networks not ignored with an adjusted score above 0. More than 1 means the
        ''' choice is still contested.
        ''' </summary>
        Public Function WinnerCount() As Integer
            ' The order of the tests does not affect the count. Ignored networks never count,
            ' whatever their score.
            Dim myCount As Integer = 0

            If (Not Me.UpperIgnore) AndAlso (Me.UpperCodeResult2 > 0) Then
                myCount = myCount + 1
            End If
            If (Not Me.LowerIgnore) AndAlso (Me.LowerCodeResult2 > 0) Then
                myCount = myCount + 1
            End If
            If (Not Me.SpecialIgnore) AndAlso (Me.SpecialCodeResult2 > 0) Then
                myCount = myCount + 1
            End If
            If (Not Me.NumericIgnore) AndAlso (Me.NumericCodeResult2 > 0) Then
                myCount = myCount + 1
            End If
            Return myCount
        End Function

        ''' <summary>
        ''' Drops the current winner by setting its score to -1, but only when another network has a
        ''' positive adjusted score, then decides again. The other scores are checked regardless of
        ''' their Ignore flags.
        ''' </summary>
        Public Sub ElementReset()

            ' Only the network named by NetworkType can be dropped. Example: NetworkType is
            ' LowerCase, lower 0.7 and special 0.2, so lower becomes -1 and special can win.
            If (Me.NetworkType = CaseType.UpperCase) Then
                ' If no other network is positive, the winner keeps its score and Process picks it
                ' again.
                If ((Me.LowerCodeResult2 > 0) OrElse (Me.NumericCodeResult2 > 0) OrElse (Me.SpecialCodeResult2 > 0)) Then
                    Me.UpperCodeResult2 = -1
                End If
            ElseIf (Me.NetworkType = CaseType.LowerCase) Then
                If ((Me.UpperCodeResult2 > 0) OrElse (Me.NumericCodeResult2 > 0) OrElse (Me.SpecialCodeResult2 > 0)) Then
                    Me.LowerCodeResult2 = -1
                End If
            ElseIf (Me.NetworkType = CaseType.Numeric) Then
                If ((Me.UpperCodeResult2 > 0) OrElse (Me.LowerCodeResult2 > 0) OrElse (Me.SpecialCodeResult2 > 0)) Then
                    Me.NumericCodeResult2 = -1
                End If
            ElseIf (Me.NetworkType = CaseType.SpecialCharacters) Then
                If ((Me.UpperCodeResult2 > 0) OrElse (Me.LowerCodeResult2 > 0) OrElse (Me.NumericCodeResult2 > 0)) Then
                    Me.SpecialCodeResult2 = -1
                End If
            End If
            ' Runs even when no score changed, which repeats the earlier decision.
            Process()
        End Sub

        ''' <summary>
        ''' When all four adjusted scores lie strictly between 0 and 1e-11, the raw scores decide
        ''' instead. A network wins when its adjusted score is positive, not below any of the other
        ''' three (ignored ones included), and it is not ignored. Ties go upper, lower, numeric,
        ''' special. When none wins, ResultFound is False and the previous CodeValue, CodeItem and
        ''' NetworkType stay.
        ''' </summary>
        Private Sub ProcessWinners()
            ' Set first; only the final Else of the chain clears it.
            ResultFound = True

            ' All four must be tiny and positive. Example: upper 3e-12, lower 8e-12, numeric
            ' 1e-12, special 2e-12 hand the choice to the raw scores. If any one is 0 or at least
            ' 1e-11, the adjusted scores decide.
            If ((Me.UpperCodeResult2 < 1.0E-11) AndAlso (Me.UpperCodeResult2 > 0)) AndAlso _
                ((Me.LowerCodeResult2 < 1.0E-11) AndAlso (Me.LowerCodeResult2 > 0)) AndAlso _
                ((Me.NumericCodeResult2 < 1.0E-11) AndAlso (Me.NumericCodeResult2 > 0)) AndAlso _
                ((Me.SpecialCodeResult2 < 1.0E-11) AndAlso (Me.SpecialCodeResult2 > 0)) Then
                ProcessWinnersTop()
                Exit Sub
            End If

            ' The branches are tested in order with >=, so equal scores go to the earliest. Upper
            ' 0.8 and lower 0.8 give upper.
            If (Me.UpperCodeResult2 > 0) AndAlso _
                (Me.UpperCodeResult2 >= Me.LowerCodeResult2) AndAlso _
                (Me.UpperCodeResult2 >= Me.NumericCodeResult2) AndAlso _
                (Me.UpperCodeResult2 >= Me.SpecialCodeResult2) AndAlso _
                (Not Me.UpperIgnore) Then

                ' CodeChar is not updated here, only the target, value, item and network.
                CodeTarget = Me.UpperCodeTarget
                CodeValue = Me.UpperCodeValue
                CodeItem = Me.UpperItem
                NetworkType = CaseType.UpperCase
            ElseIf (Me.LowerCodeResult2 > 0) AndAlso _
                (Me.LowerCodeResult2 >= Me.UpperCodeResult2) AndAlso _
                (Me.LowerCodeResult2 >= Me.NumericCodeResult2) AndAlso _
                (Me.LowerCodeResult2 >= Me.SpecialCodeResult2) AndAlso _
                (Not Me.LowerIgnore) Then

                CodeTarget = Me.LowerCodeTarget
                CodeValue = Me.LowerCodeValue
                CodeItem = Me.LowerItem
                NetworkType = CaseType.LowerCase
            ElseIf (Me.NumericCodeResult2 > 0) AndAlso _
                (Me.NumericCodeResult2 >= Me.UpperCodeResult2) AndAlso _
                (Me.NumericCodeResult2 >= Me.LowerCodeResult2) AndAlso _
                (Me.NumericCodeResult2 >= Me.SpecialCodeResult2) AndAlso _
                (Not Me.NumericIgnore) Then

                CodeTarget = Me.NumericCodeTarget
                CodeValue = Me.NumericCodeValue
                CodeItem = Me.NumericItem
                NetworkType = CaseType.Numeric
            ElseIf (Me.SpecialCodeResult2 > 0) AndAlso _
                (Me.SpecialCodeResult2 >= Me.UpperCodeResult2) AndAlso _
                (Me.SpecialCodeResult2 >= Me.LowerCodeResult2) AndAlso _
                (Me.SpecialCodeResult2 >= Me.NumericCodeResult2) AndAlso _
                (Not Me.SpecialIgnore) Then

                CodeTarget = Me.SpecialCodeTarget
                CodeValue = Me.SpecialCodeValue
                CodeItem = Me.SpecialItem
                NetworkType = CaseType.SpecialCharacters
            Else
                ' CodeTarget, CodeValue, CodeItem and NetworkType keep whatever the last
                ' successful decision left.
                ResultFound = False
            End If

        End Sub

        ''' <summary>
        ''' Same choice as ProcessWinners, made on the raw scores.
        ''' </summary>
        Private Sub ProcessWinnersTop()
            ' Reached only when all four adjusted scores are tiny and positive. The Ignore flags
            ' still apply, and there is no further fallback if this also finds no winner.
            ResultFound = True

            ' The comparisons use the raw ...CodeResult fields. The adjusted scores play no part
            ' in this choice.
            If (Me.UpperCodeResult > 0) AndAlso _
                (Me.UpperCodeResult >= Me.LowerCodeResult) AndAlso _
                (Me.UpperCodeResult >= Me.NumericCodeResult) AndAlso _
                (Me.UpperCodeResult >= Me.SpecialCodeResult) AndAlso _
                (Not Me.UpperIgnore) Then

                CodeTarget = Me.UpperCodeTarget
                CodeValue = Me.UpperCodeValue
                CodeItem = Me.UpperItem
                NetworkType = CaseType.UpperCase
            ElseIf (Me.LowerCodeResult > 0) AndAlso _
                (Me.LowerCodeResult >= Me.UpperCodeResult) AndAlso _
                (Me.LowerCodeResult >= Me.NumericCodeResult) AndAlso _
                (Me.LowerCodeResult >= Me.SpecialCodeResult) AndAlso _
                (Not Me.LowerIgnore) Then

                CodeTarget = Me.LowerCodeTarget
                CodeValue = Me.LowerCodeValue
                CodeItem = Me.LowerItem
                NetworkType = CaseType.LowerCase
            ElseIf (Me.NumericCodeResult > 0) AndAlso _
                (Me.NumericCodeResult >= Me.UpperCodeResult) AndAlso _
                (Me.NumericCodeResult >= Me.LowerCodeResult) AndAlso _
                (Me.NumericCodeResult >= Me.SpecialCodeResult) AndAlso _
                (Not Me.NumericIgnore) Then

                CodeTarget = Me.NumericCodeTarget
                CodeValue = Me.NumericCodeValue
                CodeItem = Me.NumericItem
                NetworkType = CaseType.Numeric
            ElseIf (Me.SpecialCodeResult > 0) AndAlso _
                (Me.SpecialCodeResult >= Me.UpperCodeResult) AndAlso _
                (Me.SpecialCodeResult >= Me.LowerCodeResult) AndAlso _
                (Me.SpecialCodeResult >= Me.NumericCodeResult) AndAlso _
                (Not Me.SpecialIgnore) Then

                CodeTarget = Me.SpecialCodeTarget
                CodeValue = Me.SpecialCodeValue
                CodeItem = Me.SpecialItem
                NetworkType = CaseType.SpecialCharacters
            Else
                ' As in ProcessWinners, the winner fields from the previous decision stay in
                ' place.
                ResultFound = False
            End If

        End Sub

    End Class
End Class
