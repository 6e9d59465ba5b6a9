''' <summary>
''' Rule-checks the candidate matches that the upper-case, lower-case, numeric and special-character
''' networks propose for one page element, and sets a category's second score (the CodeResult2
''' fields) to a negative marker when the candidate's stored shape properties disagree with features
''' measured from the element's own pixel matrix. Process_Attributes drives the work: it loads the
''' matrix into the shared Characteristics instance ch, runs a fixed series of checks over several
''' passes, and between passes uses ResetErrors to swap each disqualified candidate for its
''' network's next code. Measurements are cached in private fields behind mProcess_ flags, which
''' Process_Attributes clears for each new element. Process_DiacriticalMarks is a separate entry
''' point that labels the parts of a merged element as base character or mark; the later checks read
''' those flags.
''' </summary>
Public NotInheritable Class Attributes
    ''' <summary>
    ''' ResetErrors reads these network fields and nothing in this class assigns them, so a caller
    ''' must set all five before Process_Attributes or Disqualify can reach ResetErrors.
    ''' </summary>
    Public UpperCaseCharacterNetwork As Engine
    Public LowerCaseCharacterNetwork As Engine
    Public NumericCharacterNetwork As Engine
    Public SpecialCharacterNetwork As Engine
    ''' <summary>
    ''' Maps a code value to its MapItem through GetMapItem. The MapItem holds the expected shape
    ''' properties (holes, stems, flanges, breaks, custom rules) that every check compares against.
    ''' </summary>
    Public CharacterSetNetwork As Engine

    ''' <summary>
    ''' Each mProcess_ flag records that the matching measurement on ch has already been taken for
    ''' the current element, so repeated passes reuse it instead of measuring again.
    ''' </summary>
    Private mProcess_StemTopBottom As Boolean
    Private mProcess_StemVerticalBreaks As Boolean
    Private mProcess_StemHorizontalBreaks As Boolean
    Private mProcess_CheckHorizontalLine As Boolean
    Private mProcess_Identifiers As Boolean
    Private mProcess_FlangeNot As Boolean
    Private mProcess_Corners As Boolean
    Private mProcess_Holes As Boolean
    ''' <summary>
    ''' Set once per element before the check loop and never changed inside it, so Check_No_Holes
    ''' keeps the winner picture from before any check ran.
    ''' </summary>
    Private mMultipleWinners As Boolean
    ''' <summary>
    ''' Cached measurements. Each is valid only while its mProcess_ flag is True; the flag is
    ''' cleared per element in Process_Attributes.
    ''' </summary>
    Private mStemVerticalBreaks As Integer
    Private mStemHorizontalBreaks As Integer
    Private mStemTop As Boolean
    Private mStemBottom As Boolean
    Private mHorizontalLine As Boolean
    ''' <summary>
    ''' Filled by Check_Vertical_Half_Breaks before the loop on every element, with no flag guarding
    ''' them, and read by custom rules 11 and 12 in Check_Corners.
    ''' </summary>
    Private mTopHalfVertical As Boolean
    Private mBottomHalfVertical As Boolean
    ''' <summary>
    ''' Corner measurements taken once per element in Check_Corners and compared against
    ''' CornerLimit, TrimLimit or zero there.
    ''' </summary>
    Private mUpperLeftCorner As Integer
    Private mLowerRightCorner As Integer
    Private mUpperRightCorner As Integer
    Private mLowerLeftCorner As Integer
    ''' <summary>
    ''' Supplies the hashed original matrices, the MinimumSpace noise threshold for holes and the
    ''' EnforceSpaceRules switch.
    ''' </summary>
    Private SG As Segment
    Private mAS As AutoScaleImage

    ''' <summary>
    ''' The loop in Process_Attributes runs i from 0 to Iteration inclusive, so the default of 2
    ''' allows up to three check passes with ResetErrors between them.
    ''' </summary>
    Public Iteration As Integer = 2
    ''' <summary>
    ''' Height ratio that separates a base character from a mark. With 2, parts of height 20 and 8
    ''' give 20 &gt; 16, so the 20-tall part is the base; heights 20 and 12 satisfy neither test.
    ''' </summary>
    Public mBaseCharacterProportion As Integer = 2

    ''' <summary>
    ''' Negative markers written into CodeResult2 by the checks. This class only tests their sign:
    ''' below zero means disqualified and above zero means still eligible. A marker's name does not
    ''' always match the check that writes it, and two markers share one value.
    ''' </summary>
    Private UpperCheckResult As Double = -4.1
    Private LowerCheckResult As Double = -4.11
    Private NumericCheckResult As Double = -4.12
    Private SpecialCheckResult As Double = -4.13
    Private OperationCheckResult As Double = -4.14
    Private DotDiagonalCheckResult As Double = -4.19
    Private DotCheckResult As Double = -4.2
    Private TrimCheckResult As Double = -4.2
    Private HorizontalLineCheckResult As Double = -4.21
    Private HorizontalBreakCheckResult As Double = -4.27
    Private HoleCheckResult As Double = -4.3
    Private StemTopCheckResult As Double = -4.31
    Private StemBottomCheckResult As Double = -4.32
    Private FlangeCheckResult As Double = -4.4
    Private FlangeNotCheckResult As Double = -4.41
    Private TopLeftCornerCheckResult As Double = -4.42
    Private LowerRightCornerCheckResult As Double = -4.43
    Private UpperRightCornerCheckResult As Double = -4.44
    Private LowerLeftCornerCheckResult As Double = -4.45
    Private DualDotCheckResult As Double = -4.46
    Private TrimNotCheckResult As Double = -4.48
    Private SlashCheckResult As Double = -4.49
    Private TopHalfVerticalCheckResult As Double = -4.5
    Private BottomHalfVerticalCheckResult As Double = -4.51
    Private DoubleVerticalNotCheckResult As Double = -4.52

    ''' <summary>
    ''' Holds the matrix of the element being processed and every feature measured from it.
    ''' Process_Attributes reloads it per element, and all checks share it, so the order of
    ''' measurement calls within a pass matters.
    ''' </summary>
    Private ch As New Characteristics
    Private ck As New Globalizer

    ''' <summary>
    ''' Throws unless pZ equals the current day of the month multiplied by the current month number.
    ''' The exception raised inside the Try is caught and replaced by one carrying
    ''' Messages.RegistrationFailed, so a mismatch always surfaces with that message rather than
    ''' RegistrationInvalid.
    ''' </summary>
    Public Sub New(ByRef pAS As AutoScaleImage, ByRef pSG As Segment, ByVal pZ As Integer)
        Try
            mAS = pAS
            ' The local clock is read at construction time, so the value of pZ that passes changes
            ' from day to day.
            If pZ <> (System.DateTime.Now.Day * System.DateTime.Now.Month) Then
                Throw New Errors.OCR_RegistrationException(Messages.RegistrationInvalid)
            End If
            mAS = pAS
            SG = pSG
        Catch ex As Errors.OCR_RegistrationException
            Throw New Errors.OCR_RegistrationException(Messages.RegistrationFailed)
        End Try
    End Sub


    ''' <summary>
    ''' Only merged elements are processed. The element is marked Disjoint, and
    ''' ValidateNumberOfParts then either flags too many parts or assigns base and mark roles
    ''' through SetDiametrialMarkOrientation. Any exception is rethrown as a plain Exception with
    ''' the same message, so its original type is not kept.
    ''' </summary>
    Public Sub Process_DiacriticalMarks(ByVal pElement As Page.ElementX, ByVal pLanguageType As LanguageType)
        Try
            'upper case i, j dot type processing
            If pElement.MergeStatus = Page.Element_Merge_Status.Unmerged Then
                Exit Sub
            End If
            ' validates configuration for diacritical mark
            pElement.Disjoint = True
            ValidateNumberOfParts(pElement, pLanguageType)
            If pElement.InvalidDisjointConfiguration = True Then
                Exit Sub
            End If
        Catch ex As Exception
            Dim mError = ex.Message
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' English and Italian allow at most two merged parts; Spanish, French, German and Swedish
    ''' allow three. Any other language value sets neither the invalid flag nor roles. A count of 0
    ''' or 1 passes validation, but SetDiametrialMarkOrientation does nothing for it.
    ''' </summary>
    Public Sub ValidateNumberOfParts(ByVal pElement As Page.ElementX, ByVal pLanguageType As LanguageType)
        Select Case pLanguageType
            Case LanguageType.English, _
                    LanguageType.Italian
                If pElement.MergeList.Count > 2 Then
                    pElement.InvalidDisjointConfiguration = True
                    Exit Sub
                Else
                    SetDiametrialMarkOrientation(pElement)
                End If
            Case LanguageType.Spanish, _
                LanguageType.French, _
                    LanguageType.German, _
                        LanguageType.Swedish
                If pElement.MergeList.Count > 3 Then
                    pElement.InvalidDisjointConfiguration = True
                    Exit Sub
                Else
                    SetDiametrialMarkOrientation(pElement)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on part count. Only 2 and 3 parts are classified, and any other count leaves
    ''' every role flag unset.
    ''' </summary>
    Public Sub SetDiametrialMarkOrientation(ByVal pElement As Page.ElementX)
        If pElement.MergeList.Count = 2 Then
            SetDiamatricalMarkOrientation2(pElement)
        ElseIf pElement.MergeList.Count = 3 Then
            SetDiamatricalMarkOrientation3(pElement)
        End If
    End Sub

    ''' <summary>
    ''' Two parts must be fully separated in Y. The part with the smaller Y range gets TopHalf and
    ''' the other gets BottomHalf, and then heights decide the roles. Example: upper height 30 and
    ''' lower height 10 gives 30 &gt; 20, so the upper part is the base and
    ''' DiacriticalMarkTypeOnBottom is set. Upper 6 and lower 25 gives 25 &gt; 12, so the lower part
    ''' is the base and the mark is on top.
    ''' </summary>
    Public Sub SetDiamatricalMarkOrientation2(ByVal pElement As Page.ElementX)

        Dim E1 As Page.ElementX = pElement.MergeList(0)
        Dim E2 As Page.ElementX = pElement.MergeList(1)
        Dim BaseCharacter As Page.ElementX
        Dim DiacriticalMarkCharacter As Page.ElementX
        ' The comparison is strict, so parts that share a row (E1.Y1 = 10, E2.Y0 = 10) count as
        ' overlapping and the method returns with no flags set.
        If E1.Y1 < E2.Y0 Then
            BaseCharacter = E1
            DiacriticalMarkCharacter = E2
        ElseIf E2.Y1 < E1.Y0 Then
            BaseCharacter = E2
            DiacriticalMarkCharacter = E1
        Else
            Exit Sub
        End If
        ' Until the height test below, BaseCharacter only means the part with the smaller Y
        ' values. The role flags are assigned by the branches that follow, and heights within the
        ' ratio leave only TopHalf and BottomHalf set.
        BaseCharacter.TopHalf = True
        DiacriticalMarkCharacter.BottomHalf = True
        If BaseCharacter.Height > (mBaseCharacterProportion * DiacriticalMarkCharacter.Height) Then
            pElement.DiacriticalMarkTypeOnBottom = True
            BaseCharacter.BaseCharacter = True
            DiacriticalMarkCharacter.DiacriticalMark = True
        ElseIf DiacriticalMarkCharacter.Height > (mBaseCharacterProportion * BaseCharacter.Height) Then
            pElement.DiacriticalMarkTypeOnTop = True
            DiacriticalMarkCharacter.BaseCharacter = True
            BaseCharacter.DiacriticalMark = True
        End If
    End Sub

    ''' <summary>
    ''' Looks for two parts that overlap vertically (side by side) and a third part lying wholly
    ''' above or below both. If the pair is short relative to the third part, the pair is flagged as
    ''' marks and the third part as the base, with the mark side recorded on pElement.
    ''' </summary>
    Public Sub SetDiamatricalMarkOrientation3(ByVal pElement As Page.ElementX)
        Dim E1 As Page.ElementX = pElement.MergeList(0)
        Dim E2 As Page.ElementX = pElement.MergeList(1)
        Dim E3 As Page.ElementX = pElement.MergeList(2)
        Dim BaseCharacter As New Page.ElementX
        Dim DiacriticalMarkCharacter As New Page.ElementX
        Dim ExtraDiacriticalMarkCharacter As Page.ElementX
        Dim Gap As Integer = 0
        Dim MinY As Integer = 0
        Dim MaxY As Integer = 0

        ' When all three parts overlap each other pairwise there is no separate layer to call a
        ' base, so no flags are set.
        If ((E1.Y0 < E2.Y1) AndAlso (E1.Y1 > E2.Y0)) AndAlso (E1.Y0 < E3.Y1) AndAlso (E1.Y1 > E3.Y0) AndAlso (E2.Y0 < E3.Y1) AndAlso (E2.Y1 > E3.Y0) Then
            Exit Sub
        End If

        ' The first overlapping pair in the order E1/E2, E1/E3, E2/E3 is chosen. In this branch
        ' the variable names BaseCharacter and DiacriticalMarkCharacter both refer to the pair,
        ' and the leftover part becomes ExtraDiacriticalMarkCharacter.
        If ((E1.Y0 < E2.Y1) AndAlso (E1.Y1 > E2.Y0)) Then
            BaseCharacter = E1
            DiacriticalMarkCharacter = E2
            ExtraDiacriticalMarkCharacter = E3
        ElseIf ((E1.Y0 < E3.Y1) AndAlso (E1.Y1 > E3.Y0)) Then
            BaseCharacter = E1
            DiacriticalMarkCharacter = E3
            ExtraDiacriticalMarkCharacter = E2
        ElseIf ((E2.Y0 < E3.Y1) AndAlso (E2.Y1 > E3.Y0)) Then
            BaseCharacter = E2
            DiacriticalMarkCharacter = E3
            ExtraDiacriticalMarkCharacter = E1
        Else
            Exit Sub
        End If
        ' The third part must lie entirely beyond both members of the pair on the same side. If it
        ' overlaps or sits between them, the method returns before any half flags are set.
        If ((BaseCharacter.Y1 < ExtraDiacriticalMarkCharacter.Y0) AndAlso (DiacriticalMarkCharacter.Y1 < ExtraDiacriticalMarkCharacter.Y0)) Then
            BaseCharacter.TopHalf = True
            DiacriticalMarkCharacter.TopHalf = True
            ExtraDiacriticalMarkCharacter.BottomHalf = True
        ElseIf ((BaseCharacter.Y0 > ExtraDiacriticalMarkCharacter.Y1) AndAlso (DiacriticalMarkCharacter.Y0 > ExtraDiacriticalMarkCharacter.Y1)) Then
            BaseCharacter.BottomHalf = True
            DiacriticalMarkCharacter.BottomHalf = True
            ExtraDiacriticalMarkCharacter.TopHalf = True
        Else
            Exit Sub
        End If
        ' MinY and MaxY span the pair, and Gap counts rows inclusively; for example, a pair
        ' covering rows 3 to 8 gives Gap = 6.
        If BaseCharacter.Y0 < DiacriticalMarkCharacter.Y0 Then
            MinY = BaseCharacter.Y0
        Else
            MinY = DiacriticalMarkCharacter.Y0
        End If
        If BaseCharacter.Y1 > DiacriticalMarkCharacter.Y1 Then
            MaxY = BaseCharacter.Y1
        Else
            MaxY = DiacriticalMarkCharacter.Y1
        End If
        Gap = MaxY - MinY + 1
        ' Example: Gap 6 and a third part 20 high gives 6 < 40, so the pair becomes marks and the
        ' third part the base. If the third part has smaller Y (TopHalf), the marks are on the
        ' bottom. When the test fails, only the half flags set above remain.
        If Gap < (mBaseCharacterProportion * ExtraDiacriticalMarkCharacter.Height) Then
            If ExtraDiacriticalMarkCharacter.TopHalf Then
                pElement.DiacriticalMarkTypeOnTop = False
                pElement.DiacriticalMarkTypeOnBottom = True
            Else
                pElement.DiacriticalMarkTypeOnTop = True
                pElement.DiacriticalMarkTypeOnBottom = False
            End If
            BaseCharacter.DiacriticalMark = True
            DiacriticalMarkCharacter.DiacriticalMark = True
            ExtraDiacriticalMarkCharacter.BaseCharacter = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' For three-part elements whose marks are on top, finds two distinct parts flagged
    ''' DiacriticalMark (taken in list order). If both pass IsDot, the mark type is recorded as
    ''' Diaeresis. It relies on SetDiamatricalMarkOrientation3 having set the mark flags, and it
    ''' does nothing when the marks are on the bottom or when only one mark is flagged.
    ''' </summary>
    Public Sub SetDiacriticalMark_Diaeresis(ByVal pElement As Page.ElementX)
        Dim E1 As Page.ElementX
        Dim E2 As Page.ElementX
        Dim E3 As Page.ElementX
        Dim DiacriticalMarkCharacter As Page.ElementX
        Dim ExtraDiacriticalMarkCharacter As Page.ElementX
        Try
            If pElement.MergeList.Count = 3 Then
                E1 = pElement.MergeList(0)
                E2 = pElement.MergeList(1)
                E3 = pElement.MergeList(2)
                If pElement.DiacriticalMarkTypeOnTop = True Then
                    If E1.DiacriticalMark = True Then
                        DiacriticalMarkCharacter = E1
                    ElseIf E2.DiacriticalMark = True Then
                        DiacriticalMarkCharacter = E2
                    ElseIf E3.DiacriticalMark = True Then
                        DiacriticalMarkCharacter = E3
                    Else
                        Exit Sub
                    End If
                    ' The IsNot reference test skips the part already chosen, so a single flagged
                    ' part cannot fill both slots and the method exits instead.
                    If E1.DiacriticalMark = True AndAlso E1 IsNot DiacriticalMarkCharacter Then
                        ExtraDiacriticalMarkCharacter = E1
                    ElseIf E2.DiacriticalMark = True AndAlso E2 IsNot DiacriticalMarkCharacter Then
                        ExtraDiacriticalMarkCharacter = E2
                    ElseIf E3.DiacriticalMark = True AndAlso E3 IsNot DiacriticalMarkCharacter Then
                        ExtraDiacriticalMarkCharacter = E3
                    Else
                        Exit Sub
                    End If
                    ' Both marks must be hole-free by IsDot's threshold; if either has a sizeable
                    ' enclosed area, no type is recorded.
                    If Not (IsDot(DiacriticalMarkCharacter) AndAlso IsDot(ExtraDiacriticalMarkCharacter)) Then
                        Exit Sub
                    End If
                    If pElement.DiacriticalMarkTypeOnTop = True Then
                        pElement.DiacriticalMarkTypeOnTopType = DotType.Diaeresis
                    End If
                End If
            ElseIf pElement.MergeList.Count = 2 Then
            End If
        Catch ex As Exception
            Dim mError = ex.Message
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A part counts as dot-like when both of its measured holes are below SG.MinimumSpace. For
    ''' example, with MinimumSpace 4, holes of 0 and 2 return True and a hole of 5 returns False.
    ''' </summary>
    Private Function IsDot(ByVal pElement As Page.ElementX) As Boolean
        ' The part is measured on its own matrix; a hole below SG.MinimumSpace is noise, as in
        ' Calculate_Holes.
        Dim lPart As New Characteristics
        ' A separate Characteristics instance is used so the shared ch, which holds the whole
        ' element's matrix and its cached hole counts, is left untouched.
        lPart.Matrix = SG.HashedOriginalMatrix(pElement.HashTableIndex)
        lPart.CalculateHoles(False)
        If lPart.Hole1.Count < SG.MinimumSpace AndAlso lPart.Hole2.Count < SG.MinimumSpace Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Check_Spanish_Configuration(ByVal pElement As Page.ElementX, ByVal pDiacriticalMark As Page.ElementX)
    End Sub

    Private Sub Check_Italian_Configuration(ByVal pElement As Page.ElementX, ByVal pDiacriticalMark As Page.ElementX)
    End Sub

    Private Sub Check_French_Configuration(ByVal pElement As Page.ElementX, ByVal pDiacriticalMark As Page.ElementX)
    End Sub

    Private Sub Check_Diaeresis_Configuration(ByVal pElement As Page.ElementX, ByVal pDiacriticalMark As Page.ElementX)
    End Sub

    Private Sub Check_Swedish_Configuration(ByVal pElement As Page.ElementX, ByVal pDiacriticalMark As Page.ElementX)
    End Sub

    ''' <summary>
    ''' Clears the per-element caches, loads the matrix and takes the measurements that are needed
    ''' only once. It then runs the checks in a loop: each pass can set negative scores, and between
    ''' passes ResetErrors replaces every disqualified candidate with its network's next code so the
    ''' replacements are checked on the following pass.
    ''' </summary>
    Public Sub Process_Attributes(ByVal pElement As Page.ElementX, _
        ByVal pWord As Page.Word, ByVal pLanguageType As LanguageType)
        Dim SegCount As Boolean = False
        Dim i As Integer
        ' Clearing these flags ties each cached measurement to the current element. Without it,
        ' the stems, breaks, corners, holes and diacritical identification of the first element
        ' would be reused for every later one.
        mProcess_StemTopBottom = False
        mProcess_StemHorizontalBreaks = False
        mProcess_StemVerticalBreaks = False
        mProcess_CheckHorizontalLine = False
        mProcess_Identifiers = False
        mProcess_FlangeNot = False
        mProcess_Corners = False
        mProcess_Holes = False
        mProcess_StemVerticalBreaks = False
        Try
            ' The matrix must be loaded before any ch measurement, because every check reads ch.
            ' HashTableIndex selects the element's matrix from SG.
            ch.Matrix = SG.HashedOriginalMatrix(pElement.HashTableIndex)
            ' Evaluated before any check changes the scores, so Check_No_Holes uses the original
            ' confidence picture even after candidates have been swapped.
            mMultipleWinners = Check_Multiple_Winners(pElement)
            ' These three run once, outside the loop. Their results are stored on pElement or in
            ' the half-vertical fields and reused on every pass.
            Check_FlangeNot(pElement)
            Check_Vertical_Half_Breaks(pElement)
            CalculateSlopes(pElement)
            For i = 0 To Iteration
                ' Disqualify runs first in each pass so candidates whose disjointness does not fit
                ' are replaced before the shape checks run.
                Disqualify(pElement)
                Check_Disjoint(pElement)
                Check_Diametrical_Mark_Configuration(pElement, pLanguageType)
                Check_Dot_Diagonal(pElement)
                Check_Horizontal(pElement)
                Check_Vertical(pElement)
                Check_Horizontal_Line(pElement)
                Check_Corners(pElement)
                ' Holes are measured only on the first pass; on later passes Calculate_Holes
                ' returns immediately because mProcess_Holes is set. It must run before the hole
                ' checks and Check_Dot that read ch.HoleCount.
                SegCount = Calculate_Holes(pElement)
                Check_Two_Holes(pElement)
                Check_One_Hole(pElement)
                Check_Hole_Orientation(pElement)
                Check_No_Holes(pElement)
                ' Check_Holes requires an exact hole-count match and runs only when
                ' SG.EnforceSpaceRules is set. The looser checks above always run.
                If SG.EnforceSpaceRules Then
                    Check_Holes(pElement)
                End If
                Check_Flanges(pElement)
                Check_StemTopNot(pElement)
                Check_StemBottomNot(pElement)
                Check_Dot(pElement)
                pElement.Process()
                ' The last pass exits before ResetErrors, so the negative scores it set remain on
                ' pElement for the caller.
                If i = Iteration Then
                    Exit For
                End If
                ' Loads the next candidate for each category that went negative in this pass;
                ' those candidates face the full set of checks on the next pass.
                SegCount = ResetErrors(pElement)
                pElement.Process()
                If SegCount = True Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim msg = ex.Message
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the top-left slope measured by ch on the element. Check_Corners rule 2 reads it and
    ''' disqualifies a special candidate when the slope is in (0, 0.27].
    ''' </summary>
    Private Sub CalculateSlopes(ByVal pElement As Page.ElementX)
        Dim TopLeftSlope As Double = 0
        ch.Calculate_Slopes(TopLeftSlope)
        pElement.TopLeftSlope = TopLeftSlope
    End Sub

    ''' <summary>
    ''' True when the category is not ignored and its score is strictly positive, meaning the
    ''' candidate is still eligible. A score of exactly zero and any CaseType not listed both give
    ''' False.
    ''' </summary>
    Private Function CheckResult(ByVal pC As CaseType, ByVal pElement As Page.ElementX) As Boolean
        If pC = CaseType.UpperCase Then
            If Not pElement.UpperIgnore AndAlso pElement.UpperCodeResult2 > 0 Then
                Return True
            End If
        Else
            If pC = CaseType.LowerCase Then
                If Not pElement.LowerIgnore AndAlso pElement.LowerCodeResult2 > 0 Then
                    Return True
                End If
            Else
                If pC = CaseType.Numeric Then
                    If Not pElement.NumericIgnore AndAlso pElement.NumericCodeResult2 > 0 Then
                        Return True
                    End If
                Else
                    If pC = CaseType.SpecialCharacters AndAlso pElement.SpecialCodeResult2 > 0 Then
                        If Not pElement.SpecialIgnore Then
                            Return True
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Only applies to non-disjoint elements. An upper or lower candidate whose map item is
    ''' disjoint is marked negative and replaced through ResetErrors, and this repeats until a round
    ''' finds none. Example: if the first lower candidate is disjoint and the next is not, round one
    ''' counts 1 and replaces it, and round two counts 0 and stops.
    ''' </summary>
    Public Sub Disqualify(ByVal pElement As Page.ElementX)
        Dim Count As Integer
        Dim QCount As Integer
        If pElement.Disjoint Then
            Exit Sub
        End If
        Count = 1
        QCount = 0
        ' The cap of 20 rounds stops the loop when the networks keep returning disjoint
        ' candidates.
        While ((Count > 0) AndAlso (QCount < 20))
            Count = 0
            'Disqualify 1st element
            If pElement.UpperItem IsNot Nothing AndAlso pElement.UpperItem.Disjoint Then
                pElement.UpperCodeResult2 = UpperRightCornerCheckResult
                Count += 1
            End If
            If pElement.LowerItem IsNot Nothing AndAlso pElement.LowerItem.Disjoint Then
                pElement.LowerCodeResult2 = UpperRightCornerCheckResult
                Count += 1
            End If
            If pElement.SpecialItem IsNot Nothing AndAlso pElement.SpecialItem.Disjoint Then
            End If
            If Count > 0 Then
                ' ResetErrors replaces every category that is negative at this point, not only the
                ' two marked here.
                ResetErrors(pElement)
                pElement.Process()
            End If
            QCount += 1
        End While
    End Sub

    ''' <summary>
    ''' A special-character candidate that is a single-part dot with DotBottom is disqualified when
    ''' the element has at least one hole. It relies on ch.HoleCount from the Calculate_Holes call
    ''' earlier in the same pass.
    ''' </summary>
    Public Sub Check_Dot(ByVal pElement As Page.ElementX)
        If pElement.SpecialIgnore Then
            Exit Sub
        End If
        If pElement.SpecialCodeResult2 > 0 Then
            If pElement.SpecialItem.Parts = 1 Then
                If pElement.SpecialItem.DotConfigurationType = DotType.Dot Then
                    If (pElement.SpecialItem.DotBottom = True) Then
                        If ch.HoleCount > 0 Then
                            pElement.SpecialCodeResult2 = LowerRightCornerCheckResult
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True regardless of the element passed in.
    ''' </summary>
    Public Function Process_Attributes_Required(ByVal pElement As Page.ElementX) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' For each non-ignored category with a negative score, passes the rejected code to the
    ''' network's SetException, and then reads GetTargetValue and ToCode to get the replacement code
    ''' and its MapItem. It then copies CodeResult into CodeResult2 so the replacement is judged
    ''' afresh, and adds one to DisqualifyCount. The return value is always False.
    ''' </summary>
    Public Function ResetErrors(ByVal pElement As Page.ElementX) As Boolean

        Dim ErrorCount As Integer = 0
        If pElement.UpperIgnore = False Then
            If pElement.UpperCodeResult2 < 0 Then
                ErrorCount += 1
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerCodeResult2 < 0 Then
                ErrorCount += 1
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialCodeResult2 < 0 Then
                ErrorCount += 1
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericCodeResult2 < 0 Then
                ErrorCount += 1
            End If
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperCodeResult2 < 0 Then
                ErrorCount += 1
            End If
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperCodeResult2 < 0 Then
                ' The rejected code is passed to SetException before ToCode is read, so the
                ' replacement comes from the network's state after the rejection was recorded.
                UpperCaseCharacterNetwork.SetException(pElement.UpperCodeValue)
                pElement.UpperCodeTarget = UpperCaseCharacterNetwork.GetTargetValue(pElement.UpperCodeResult)
                pElement.UpperCodeValue = UpperCaseCharacterNetwork.ToCode
                pElement.UpperItem = CharacterSetNetwork.GetMapItem(pElement.UpperCodeValue)
                ' Copying CodeResult over the negative marker makes the category eligible again
                ' only when CodeResult is positive, since CheckResult and the other checks test
                ' for a score above zero.
                pElement.UpperCodeResult2 = pElement.UpperCodeResult
                pElement.DisqualifyCount += 1
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerCodeResult2 < 0 Then
                LowerCaseCharacterNetwork.SetException(pElement.LowerCodeValue)
                pElement.LowerCodeTarget = LowerCaseCharacterNetwork.GetTargetValue(pElement.LowerCodeResult)
                pElement.LowerCodeValue = LowerCaseCharacterNetwork.ToCode
                pElement.LowerItem = CharacterSetNetwork.GetMapItem(pElement.LowerCodeValue)
                pElement.LowerCodeResult2 = pElement.LowerCodeResult
                pElement.DisqualifyCount += 1
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialCodeResult2 < 0 Then
                SpecialCharacterNetwork.SetException(pElement.SpecialCodeValue)
                pElement.SpecialCodeTarget = SpecialCharacterNetwork.GetTargetValue(pElement.SpecialCodeResult)
                pElement.SpecialCodeValue = SpecialCharacterNetwork.ToCode
                pElement.SpecialItem = CharacterSetNetwork.GetMapItem(pElement.SpecialCodeValue)
                pElement.SpecialCodeResult2 = pElement.SpecialCodeResult
                pElement.DisqualifyCount += 1
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericCodeResult2 < 0 Then
                NumericCharacterNetwork.SetException(pElement.NumericCodeValue)
                pElement.NumericCodeTarget = NumericCharacterNetwork.GetTargetValue(pElement.NumericCodeResult)
                pElement.NumericCodeValue = NumericCharacterNetwork.ToCode
                pElement.NumericItem = CharacterSetNetwork.GetMapItem(pElement.NumericCodeValue)
                pElement.NumericCodeResult2 = pElement.NumericCodeResult
                pElement.DisqualifyCount += 1
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Needs more than one winner. An eligible candidate whose item requires a stem top is
    ''' disqualified when none is measured, and one whose item has StemTopNot is disqualified when a
    ''' stem top is found. The measurement condition covers exactly the items the tests below can
    ''' reject, so any rejection uses a fresh per-element measurement.
    ''' </summary>
    Private Sub Check_StemTopNot(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If (pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 AndAlso _
                    (pElement.UpperItem.StemTop = True OrElse pElement.UpperItem.StemTopNot = True)) OrElse _
                            (pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 AndAlso _
                                (pElement.LowerItem.StemTop = True OrElse pElement.LowerItem.StemTopNot = True)) OrElse _
                                    (pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 AndAlso _
                                        (pElement.SpecialItem.StemTop = True OrElse pElement.SpecialItem.StemTopNot = True)) OrElse _
                                            (pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 AndAlso _
                                                (pElement.NumericItem.StemTop = True OrElse pElement.NumericItem.StemTopNot = True)) Then
            If mProcess_StemTopBottom = False Then
                ' One GetStemTopBottom call fills both mStemTop and mStemBottom, so
                ' Check_StemBottomNot reuses this result through the shared mProcess_StemTopBottom
                ' flag.
                ch.GetStemTopBottom(mStemTop, mStemBottom)
                mProcess_StemTopBottom = True
            End If
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.StemTop = True AndAlso mStemTop = False Then
                    pElement.UpperCodeResult2 = FlangeCheckResult
                ElseIf pElement.UpperItem.StemTopNot = True AndAlso mStemTop = True Then
                    pElement.UpperCodeResult2 = StemTopCheckResult
                End If
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.StemTop = True AndAlso mStemTop = False Then
                    pElement.LowerCodeResult2 = FlangeCheckResult
                Else
                    If pElement.LowerItem.StemTopNot = True AndAlso mStemTop = True Then
                        pElement.LowerCodeResult2 = StemTopCheckResult
                    End If
                End If
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.StemTop = True AndAlso mStemTop = False Then
                    pElement.SpecialCodeResult2 = FlangeCheckResult
                Else
                    If pElement.SpecialItem.StemTopNot = True AndAlso mStemTop = True Then
                        pElement.SpecialCodeResult2 = StemTopCheckResult
                    End If
                End If
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.StemTop = True AndAlso mStemTop = False Then
                    pElement.NumericCodeResult2 = FlangeCheckResult
                Else
                    If pElement.NumericItem.StemTopNot = True AndAlso mStemTop = True Then
                        pElement.NumericCodeResult2 = StemTopCheckResult
                    End If
                End If
            End If
        End If
        pElement.Process()
    End Sub


    ''' <summary>
    ''' Mirrors Check_StemTopNot for the bottom of the stem. An item that requires StemBottom fails
    ''' when no stem bottom is measured, and one with StemBottomNot fails when a stem bottom is
    ''' found.
    ''' </summary>
    Private Sub Check_StemBottomNot(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If (pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 AndAlso _
                (pElement.UpperItem.StemBottom = True OrElse pElement.UpperItem.StemBottomNot = True)) OrElse _
                        (pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 AndAlso _
                            (pElement.LowerItem.StemBottom = True OrElse pElement.LowerItem.StemBottomNot = True)) OrElse _
                                (pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 AndAlso _
                                    (pElement.SpecialItem.StemBottom = True OrElse pElement.SpecialItem.StemBottomNot = True)) OrElse _
                                        (pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 AndAlso _
                                            (pElement.NumericItem.StemBottom = True OrElse pElement.NumericItem.StemBottomNot = True)) Then
            If mProcess_StemTopBottom = False Then
                ch.GetStemTopBottom(mStemTop, mStemBottom)
                mProcess_StemTopBottom = True
            End If
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.StemBottom = True AndAlso mStemBottom = False Then
                    pElement.UpperCodeResult2 = FlangeNotCheckResult
                ElseIf pElement.UpperItem.StemBottomNot = True AndAlso mStemBottom = True Then
                    pElement.UpperCodeResult2 = StemBottomCheckResult
                End If
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.StemBottom = True AndAlso mStemBottom = False Then
                    pElement.LowerCodeResult2 = FlangeNotCheckResult
                Else
                    If pElement.LowerItem.StemBottomNot = True AndAlso mStemBottom = True Then
                        pElement.LowerCodeResult2 = StemBottomCheckResult
                    End If
                End If
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.StemBottom = True AndAlso mStemBottom = False Then
                    pElement.SpecialCodeResult2 = FlangeNotCheckResult
                Else
                    If pElement.SpecialItem.StemBottomNot = True AndAlso mStemBottom = True Then
                        pElement.SpecialCodeResult2 = StemBottomCheckResult
                    End If
                End If
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.StemBottom = True AndAlso mStemBottom = False Then
                    pElement.NumericCodeResult2 = FlangeNotCheckResult
                Else
                    If pElement.NumericItem.StemBottomNot = True AndAlso mStemBottom = True Then
                        pElement.NumericCodeResult2 = StemBottomCheckResult
                    End If
                End If
            End If
        End If
        pElement.Process()
    End Sub


    ''' <summary>
    ''' Runs once per element and only with more than one winner. It copies the four flange corners
    ''' measured by ch onto the element. It only ever sets the flags to True, so any flag already
    ''' True on pElement stays True.
    ''' </summary>
    Private Sub Check_FlangeNot(ByVal pElement As Page.ElementX)
        Dim Ignore As Boolean
        If pElement.WinnerCount <= 1 OrElse mProcess_FlangeNot Then
            Exit Sub
        End If
        mProcess_FlangeNot = True
        Ignore = ch.GetFlangeTopLeft
        If Ignore = True Then
            pElement.FlangeTopLeft = True
        End If
        Ignore = ch.GetFlangeTopRight
        If Ignore = True Then
            pElement.FlangeTopRight = True
        End If
        Ignore = ch.GetFlangeBottomLeft
        If Ignore = True Then
            pElement.FlangeBottomLeft = True
        End If
        Ignore = ch.GetFlangeBottomRight
        If Ignore = True Then
            pElement.FlangeBottomRight = True
        End If
    End Sub

    ''' <summary>
    ''' Disqualifies each eligible candidate whose map item requires a flange corner that the
    ''' element lacks. The flags come from Check_FlangeNot, which ran before the loop.
    ''' </summary>
    Private Sub Check_Flanges(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 Then
            If Check_Flange(pElement.UpperItem, pElement) = False Then
                pElement.UpperCodeResult2 = TopLeftCornerCheckResult
            End If
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 Then
            If Check_Flange(pElement.LowerItem, pElement) = False Then
                pElement.LowerCodeResult2 = TopLeftCornerCheckResult
            End If
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 Then
            If Check_Flange(pElement.NumericItem, pElement) = False Then
                pElement.NumericCodeResult2 = TopLeftCornerCheckResult
            End If
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 Then
            If Check_Flange(pElement.SpecialItem, pElement) = False Then
                pElement.SpecialCodeResult2 = TopLeftCornerCheckResult
            End If
        End If
        pElement.Process()
    End Sub

    ''' <summary>
    ''' Returns False at the first corner the item requires but the element lacks; extra flanges on
    ''' the element are allowed. Example: an item requiring TopLeft and BottomRight, on an element
    ''' with only TopLeft, returns False. An item with no flange requirements always passes.
    ''' </summary>
    Private Function Check_Flange(ByVal pMapItem As MapItem, ByVal pElement As Page.ElementX) As Boolean
        Dim TopleftCorner As Boolean = pElement.FlangeTopLeft
        Dim ToprightCorner As Boolean = pElement.FlangeTopRight
        Dim BottomleftCorner As Boolean = pElement.FlangeBottomLeft
        Dim BottomrightCorner As Boolean = pElement.FlangeBottomRight
        If pMapItem.FlangeTopLeft Then
            If TopleftCorner = False Then
                Return False
            End If
        End If
        If pMapItem.FlangeTopRight Then
            If ToprightCorner = False Then
                Return False
            End If
        End If
        If pMapItem.FlangeBottomLeft Then
            If BottomleftCorner = False Then
                Return False
            End If
        End If
        If pMapItem.FlangeBottomRight Then
            If BottomrightCorner = False Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Measures holes once per element; later calls return True at once without measuring. Hole
    ''' areas below SG.MinimumSpace are zeroed as noise before counting. Example: with MinimumSpace
    ''' 5, Hole1 12 and Hole2 3, Hole2 is zeroed and HoleCount becomes 1.
    ''' </summary>
    Private Function Calculate_Holes(ByVal pElement As Page.ElementX) As Boolean
        Dim SegCount As Boolean = False
        Dim MultipleWinners As Boolean = True
        If mProcess_Holes Then
            Return True
        End If
        If Not Check_Multiple_Winners(pElement) Then
            MultipleWinners = False
        Else
            MultipleWinners = True
        End If
        ' The multiple-winner flag is recomputed here from the current scores rather than taken
        ' from mMultipleWinners, so it reflects any candidates swapped in before the first call.
        ch.CalculateHoles(MultipleWinners)
        If ch.Hole2.Count > 0 AndAlso ch.Hole2.Count < SG.MinimumSpace Then
            ch.Hole2.Count = 0
        End If
        If ch.Hole1.Count > 0 AndAlso ch.Hole1.Count < SG.MinimumSpace Then
            ch.Hole1.Count = 0
        End If
        If ch.Hole1.Count > 0 Then
            ch.HoleCount = 1
        End If
        ' Tested after Hole1, so a surviving Hole2 sets the count to 2 even when Hole1 was zeroed
        ' as noise.
        If ch.Hole2.Count > 0 Then
            ch.HoleCount = 2
        End If
        mProcess_Holes = True
        Return SegCount
    End Function

    ''' <summary>
    ''' Returns False when there is a single winner, or when the element's chosen code belongs to a
    ''' category that is near-certain while every other category is below 0.2. Upper case needs a
    ''' score above 0.999; the other categories need above 0.99999. Example: a lower-case winner at
    ''' 0.999995 with the others at 0.1 returns False. A code that matches no item returns True.
    ''' </summary>
    Private Function Check_Multiple_Winners(ByVal pElement As Page.ElementX) As Boolean
        Dim Winners As Integer = pElement.WinnerCount
        If Winners = 1 Then
            Return False
        End If
        If pElement.CodeValue = pElement.UpperItem.CodeValue Then
            If pElement.UpperCodeResult2 > 0.999 AndAlso pElement.LowerCodeResult2 < 0.2 AndAlso pElement.NumericCodeResult2 < 0.2 AndAlso pElement.SpecialCodeResult2 < 0.2 Then
                Return False
            End If
        ElseIf pElement.CodeValue = pElement.LowerItem.CodeValue Then
            If pElement.LowerCodeResult2 > 0.99999 AndAlso pElement.UpperCodeResult2 < 0.2 AndAlso pElement.NumericCodeResult2 < 0.2 AndAlso pElement.SpecialCodeResult2 < 0.2 Then
                Return False
            End If
        ElseIf pElement.CodeValue = pElement.NumericItem.CodeValue Then
            If pElement.NumericCodeResult2 > 0.99999 AndAlso pElement.LowerCodeResult2 < 0.2 AndAlso pElement.UpperCodeResult2 < 0.2 AndAlso pElement.SpecialCodeResult2 < 0.2 Then
                Return False
            End If
        ElseIf pElement.CodeValue = pElement.SpecialItem.CodeValue Then
            If pElement.SpecialCodeResult2 > 0.99999 AndAlso pElement.LowerCodeResult2 < 0.2 AndAlso pElement.NumericCodeResult2 < 0.2 AndAlso pElement.UpperCodeResult2 < 0.2 Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' An eligible candidate expecting two holes is disqualified when fewer than two are measured.
    ''' </summary>
    Private Sub Check_Two_Holes(ByVal pElement As Page.ElementX)
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.Holes = 2 AndAlso ch.HoleCount < 2 Then
            pElement.UpperCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.Holes = 2 AndAlso ch.HoleCount < 2 Then
            pElement.LowerCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.Holes = 2 AndAlso ch.HoleCount < 2 Then
            pElement.NumericCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.Holes = 2 AndAlso ch.HoleCount < 2 Then
            pElement.SpecialCodeResult2 = HoleCheckResult
        End If
    End Sub

    ''' <summary>
    ''' An eligible candidate expecting one hole is disqualified only when none are measured, so a
    ''' measured count of two still passes here.
    ''' </summary>
    Private Sub Check_One_Hole(ByVal pElement As Page.ElementX)
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.Holes = 1 AndAlso ch.HoleCount = 0 Then
            pElement.UpperCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.Holes = 1 AndAlso ch.HoleCount = 0 Then
            pElement.LowerCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.Holes = 1 AndAlso ch.HoleCount = 0 Then
            pElement.NumericCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.Holes = 1 AndAlso ch.HoleCount = 0 Then
            pElement.SpecialCodeResult2 = HoleCheckResult
        End If
    End Sub

    ''' <summary>
    ''' Applies only to items that opt in through EnforceHoleOrientation in either custom-rule slot,
    ''' and it tests the position flags of the first hole only. CheckResult is evaluated again
    ''' before each block, so a candidate rejected by one position test is skipped by the later
    ''' ones.
    ''' </summary>
    Private Sub Check_Hole_Orientation(ByVal pElement As Page.ElementX)
        'Middle holes
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.HoleMiddle Then
            If pElement.UpperItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.UpperItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Middle Then
                    pElement.UpperCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.HoleMiddle Then
            If pElement.LowerItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.LowerItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Middle Then
                    pElement.LowerCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.HoleMiddle Then
            If pElement.NumericItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.NumericItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Middle Then
                    pElement.NumericCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.HoleMiddle Then
            If pElement.SpecialItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.SpecialItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Middle Then
                    pElement.SpecialCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        'Top holes
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.HoleTop Then
            If pElement.UpperItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.UpperItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Top Then
                    pElement.UpperCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.HoleTop Then
            If pElement.LowerItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.LowerItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Top Then
                    pElement.LowerCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.HoleTop Then
            If pElement.NumericItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.NumericItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Top Then
                    pElement.NumericCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.HoleTop Then
            If pElement.SpecialItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.SpecialItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Top Then
                    pElement.SpecialCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        'Bottom holes
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.HoleBottom Then
            If pElement.UpperItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.UpperItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Bottom Then
                    pElement.UpperCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.HoleBottom Then
            If pElement.LowerItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.LowerItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Bottom Then
                    pElement.LowerCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.HoleBottom Then
            If pElement.NumericItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.NumericItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Bottom Then
                    pElement.NumericCodeResult2 = HoleCheckResult
                End If
            End If
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.HoleBottom Then
            If pElement.SpecialItem.CustomRuleType = RuleType.EnforceHoleOrientation OrElse pElement.SpecialItem.CustomRuleType2 = RuleType.EnforceHoleOrientation Then
                If Not ch.Hole1.Bottom Then
                    pElement.SpecialCodeResult2 = HoleCheckResult
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the element had multiple winners at the start. A candidate with no expected
    ''' holes and no hole position is disqualified when any hole was measured.
    ''' </summary>
    Private Sub Check_No_Holes(ByVal pElement As Page.ElementX)
        If Not mMultipleWinners Then
            Exit Sub
        End If
        If CheckResult(CaseType.UpperCase, pElement) AndAlso Not pElement.UpperItem.HoleTop AndAlso Not pElement.UpperItem.HoleMiddle AndAlso Not pElement.UpperItem.HoleBottom AndAlso pElement.UpperItem.Holes = 0 AndAlso ch.HoleCount > 0 Then
            pElement.UpperCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso Not pElement.LowerItem.HoleTop AndAlso Not pElement.LowerItem.HoleMiddle AndAlso Not pElement.LowerItem.HoleBottom AndAlso pElement.LowerItem.Holes = 0 AndAlso ch.HoleCount > 0 Then
            pElement.LowerCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso Not pElement.NumericItem.HoleTop AndAlso Not pElement.NumericItem.HoleMiddle AndAlso Not pElement.NumericItem.HoleBottom AndAlso pElement.NumericItem.Holes = 0 AndAlso ch.HoleCount > 0 Then
            pElement.NumericCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso Not pElement.SpecialItem.HoleTop AndAlso Not pElement.SpecialItem.HoleMiddle AndAlso Not pElement.SpecialItem.HoleBottom AndAlso pElement.SpecialItem.Holes = 0 AndAlso ch.HoleCount > 0 Then
            pElement.SpecialCodeResult2 = HoleCheckResult
        End If
    End Sub

    ''' <summary>
    ''' Requires an exact count, so an item expecting one hole fails when two are measured, even
    ''' though Check_One_Hole passed it.
    ''' </summary>
    Private Sub Check_Holes(ByVal pElement As Page.ElementX)
        If CheckResult(CaseType.UpperCase, pElement) AndAlso pElement.UpperItem.Holes <> ch.HoleCount Then
            pElement.UpperCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.LowerCase, pElement) AndAlso pElement.LowerItem.Holes <> ch.HoleCount Then
            pElement.LowerCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.Numeric, pElement) AndAlso pElement.NumericItem.Holes <> ch.HoleCount Then
            pElement.NumericCodeResult2 = HoleCheckResult
        End If
        If CheckResult(CaseType.SpecialCharacters, pElement) AndAlso pElement.SpecialItem.Holes <> ch.HoleCount Then
            pElement.SpecialCodeResult2 = HoleCheckResult
        End If
    End Sub

    ''' <summary>
    ''' Applies per-category custom-rule numbers to corner, half-vertical and slope measurements.
    ''' Every rule after the first is guarded by a score above zero, so the first rule that fails
    ''' sets the marker and the later rules are skipped.
    ''' </summary>
    Private Sub Check_Corners(ByVal pElement As Page.ElementX)
        Dim DoubleVertical As Boolean = False
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        ' Integer division: a matrix 23 pixels wide gives a CornerLimit of 4.
        Dim CornerLimit As Integer = ch.Matrix.Width \ 5
        Dim TrimLimit As Integer = 3
        ' Small glyphs use a tighter trim limit; a height of 10 gives TrimLimit 1, while a height
        ' of 13 keeps 3.
        If ch.Height <= 12 Then
            TrimLimit = 1
        End If
        ' Corner values are fetched once per element and reused by every category and pass.
        If Not mProcess_Corners Then
            mUpperLeftCorner = ch.GetUpperLeftCorner
            mLowerRightCorner = ch.GetLowerRightCorner
            mUpperRightCorner = ch.GetUpperRightCorner
            mLowerLeftCorner = ch.GetLowerLeftCorner
            mProcess_Corners = True
        End If
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 Then
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 5 OrElse pElement.UpperItem.CustomRule2 = 5 Then
                    If mUpperRightCorner > CornerLimit Then
                        pElement.UpperCodeResult2 = LowerLeftCornerCheckResult
                    End If
                End If
            End If
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 6 OrElse pElement.UpperItem.CustomRule2 = 6 Then
                    If mLowerLeftCorner > CornerLimit Then
                        pElement.UpperCodeResult2 = DualDotCheckResult
                    End If
                End If
            End If
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 7 OrElse pElement.UpperItem.CustomRule2 = 7 Then
                    If mUpperRightCorner = 0 Then
                        pElement.UpperCodeResult2 = TrimNotCheckResult
                    End If
                End If
            End If
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 8 OrElse pElement.UpperItem.CustomRule2 = 8 Then
                    If mUpperLeftCorner = 0 Then
                        pElement.UpperCodeResult2 = SlashCheckResult
                    End If
                End If
            End If
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 11 OrElse pElement.UpperItem.CustomRule2 = 11 Then
                    If mTopHalfVertical Then
                        pElement.UpperCodeResult2 = BottomHalfVerticalCheckResult
                    End If
                End If
            End If
            If pElement.UpperCodeResult2 > 0 Then
                If pElement.UpperItem.CustomRule = 12 OrElse pElement.UpperItem.CustomRule2 = 12 Then
                    If mBottomHalfVertical Then
                        pElement.UpperCodeResult2 = DoubleVerticalNotCheckResult
                    End If
                End If
            End If
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 Then
            ' Rule 4 exists only for lower case. It disqualifies the candidate unless
            ' Check_DoubleVertical finds the required combination of breaks and hole.
            If pElement.LowerItem.CustomRule = 4 OrElse pElement.LowerItem.CustomRule2 = 4 Then
                DoubleVertical = Check_DoubleVertical(pElement)
                If Not DoubleVertical Then
                    pElement.LowerCodeResult2 = HorizontalBreakCheckResult
                End If
            End If
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.CustomRule = 7 OrElse pElement.LowerItem.CustomRule2 = 7 Then
                    If mUpperRightCorner = 0 Then
                        pElement.LowerCodeResult2 = TrimNotCheckResult
                    End If
                End If
            End If
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.CustomRule = 8 OrElse pElement.LowerItem.CustomRule2 = 8 Then
                    If mUpperLeftCorner = 0 Then
                        pElement.LowerCodeResult2 = SlashCheckResult
                    End If
                End If
            End If
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.CustomRule = 11 OrElse pElement.LowerItem.CustomRule2 = 11 Then
                    If mTopHalfVertical Then
                        pElement.LowerCodeResult2 = BottomHalfVerticalCheckResult
                    End If
                End If
            End If
            If pElement.LowerCodeResult2 > 0 Then
                If pElement.LowerItem.CustomRule = 12 OrElse pElement.LowerItem.CustomRule2 = 12 Then
                    If mBottomHalfVertical Then
                        pElement.LowerCodeResult2 = DoubleVerticalNotCheckResult
                    End If
                End If
            End If
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 Then
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.CustomRule = 7 OrElse pElement.NumericItem.CustomRule2 = 7 Then
                    If mUpperRightCorner = 0 Then
                        pElement.NumericCodeResult2 = TrimNotCheckResult
                    End If
                End If
            End If
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.CustomRule = 8 OrElse pElement.NumericItem.CustomRule2 = 8 Then
                    If mUpperLeftCorner = 0 Then
                        pElement.NumericCodeResult2 = SlashCheckResult
                    End If
                End If
            End If
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.CustomRule = 11 OrElse pElement.NumericItem.CustomRule2 = 11 Then
                    If mTopHalfVertical Then
                        pElement.NumericCodeResult2 = BottomHalfVerticalCheckResult
                    End If
                End If
            End If
            If pElement.NumericCodeResult2 > 0 Then
                If pElement.NumericItem.CustomRule = 12 OrElse pElement.NumericItem.CustomRule2 = 12 Then
                    If mBottomHalfVertical Then
                        pElement.NumericCodeResult2 = DoubleVerticalNotCheckResult
                    End If
                End If
            End If
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 Then
            If pElement.SpecialItem.CustomRule = 1 OrElse pElement.SpecialItem.CustomRule2 = 1 Then
                ' Rule 1 fails when either of these corners is at or below TrimLimit. Example:
                ' with height 10, TrimLimit is 1, and an upper-right corner of 1 disqualifies the
                ' candidate.
                If mUpperRightCorner <= TrimLimit OrElse mLowerLeftCorner <= TrimLimit Then
                    pElement.SpecialCodeResult2 = TrimCheckResult
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 2 OrElse pElement.SpecialItem.CustomRule2 = 2 Then
                    ' A slope of exactly 0 does not trigger this rule, because the range tested is
                    ' greater than 0 and at most 0.27.
                    If mUpperLeftCorner <= TrimLimit OrElse mLowerRightCorner <= TrimLimit OrElse (pElement.TopLeftSlope > 0 AndAlso pElement.TopLeftSlope <= 0.27F) Then
                        pElement.SpecialCodeResult2 = HorizontalLineCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 5 OrElse pElement.SpecialItem.CustomRule2 = 5 Then
                    If mUpperRightCorner > CornerLimit Then
                        pElement.SpecialCodeResult2 = LowerLeftCornerCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 6 OrElse pElement.SpecialItem.CustomRule2 = 6 Then
                    If mLowerLeftCorner > CornerLimit Then
                        pElement.SpecialCodeResult2 = DualDotCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 7 OrElse pElement.SpecialItem.CustomRule2 = 7 Then
                    If mUpperRightCorner = 0 Then
                        pElement.SpecialCodeResult2 = TrimNotCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 8 OrElse pElement.SpecialItem.CustomRule2 = 8 Then
                    If mUpperLeftCorner = 0 Then
                        pElement.SpecialCodeResult2 = SlashCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 11 OrElse pElement.SpecialItem.CustomRule2 = 11 Then
                    If mTopHalfVertical Then
                        pElement.SpecialCodeResult2 = BottomHalfVerticalCheckResult
                    End If
                End If
            End If
            If pElement.SpecialCodeResult2 > 0 Then
                If pElement.SpecialItem.CustomRule = 12 OrElse pElement.SpecialItem.CustomRule2 = 12 Then
                    If mBottomHalfVertical Then
                        pElement.SpecialCodeResult2 = DoubleVerticalNotCheckResult
                    End If
                End If
            End If
        End If
        pElement.Process()
    End Sub

    ''' <summary>
    ''' Runs on every element before the loop. The results go both to the fields read by rules 11
    ''' and 12 and to pElement.
    ''' </summary>
    Private Sub Check_Vertical_Half_Breaks(ByVal pElement As Page.ElementX)
        ch.GetHalfVerticals(mTopHalfVertical, mBottomHalfVertical)
        pElement.TopVertical = mTopHalfVertical
        pElement.BottomVertical = mBottomHalfVertical
    End Sub

    ''' <summary>
    ''' Makes sure holes and vertical breaks are measured, since this method may be the first to
    ''' need either. Returns True for exactly 2 breaks with a middle hole, or more than 2 breaks
    ''' with a bottom hole. Example: 3 breaks and HoleBottom return True, while 2 breaks with only
    ''' HoleBottom return False.
    ''' </summary>
    Private Function Check_DoubleVertical(ByVal pElement As Page.ElementX) As Boolean
        Calculate_Holes(pElement)
        If Not mProcess_StemVerticalBreaks Then
            mStemVerticalBreaks = ch.GetVerticalBreaks()
            mProcess_StemVerticalBreaks = True
        End If
        If ch.HoleCount = 0 Then
            Return False
        End If
        If mStemVerticalBreaks = 2 AndAlso ch.HoleMiddle = True Then
            Return True
        End If
        If mStemVerticalBreaks > 2 AndAlso ch.HoleBottom = True Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs at most once per element, but the flag is set only at the end, so an early exit leaves
    ''' it clear and the tests run again on the next pass. It requires multiple winners, a valid
    ''' disjoint element with at least two parts, and a mark among the first two parts, then records
    ''' whether that mark is dot-like.
    ''' </summary>
    Private Sub Check_Diametrical_Mark_Configuration(ByVal pElement As Page.ElementX, ByVal pLanguageType As LanguageType)
        If mProcess_Identifiers Then
            Exit Sub
        End If
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        ' Exits when upper, lower and special are all ignored and numeric is not, so a
        ' numeric-only element gets no diacritical handling.
        If pElement.UpperIgnore AndAlso pElement.LowerIgnore AndAlso pElement.SpecialIgnore AndAlso Not pElement.NumericIgnore Then
            Exit Sub
        End If
        If Not pElement.Disjoint OrElse pElement.InvalidDisjointConfiguration Then
            Exit Sub
        End If
        'Examine the components that comprise the merge list
        If pElement.MergeList.Count < 2 Then
            Exit Sub
        End If

        Dim E1 As Page.ElementX = pElement.MergeList(0)
        Dim E2 As Page.ElementX = pElement.MergeList(1)
        Dim M As Page.ElementX
        ' Only the first two merge-list entries are examined; a mark stored third is not found
        ' here.
        If E1.DiacriticalMark = True Then
            M = E1
        ElseIf E2.DiacriticalMark = True Then
            M = E2
        Else
            Exit Sub
        End If

        pElement.Dot = IsDot(M)
        ' Each language runs its own set of configuration checks. Every non-English branch except
        ' Italian also calls SetDiacriticalMark_Diaeresis, and English does nothing further.
        Select Case pLanguageType
            Case LanguageType.Spanish
                Check_Spanish_Configuration(pElement, M)
                Check_Diaeresis_Configuration(pElement, M)
                SetDiacriticalMark_Diaeresis(pElement)
            Case LanguageType.Italian
                Check_Spanish_Configuration(pElement, M)
                Check_Italian_Configuration(pElement, M)
            Case LanguageType.French
                Check_Spanish_Configuration(pElement, M)
                Check_Italian_Configuration(pElement, M)
                Check_French_Configuration(pElement, M)
                SetDiacriticalMark_Diaeresis(pElement)
            Case LanguageType.German
                Check_Spanish_Configuration(pElement, M)
                Check_Italian_Configuration(pElement, M)
                Check_French_Configuration(pElement, M)
                SetDiacriticalMark_Diaeresis(pElement)
            Case LanguageType.Swedish
                Check_Spanish_Configuration(pElement, M)
                Check_Italian_Configuration(pElement, M)
                Check_Swedish_Configuration(pElement, M)
                SetDiacriticalMark_Diaeresis(pElement)
            Case LanguageType.English
        End Select
        mProcess_Identifiers = True

    End Sub

    ''' <summary>
    ''' Acts only on merged elements. A disjoint candidate whose item has a dot only on top is
    ''' disqualified when the element's mark was found on the bottom, and a candidate with a dot
    ''' only on the bottom is disqualified when the mark is on top.
    ''' </summary>
    Private Sub Check_Dot_Diagonal_Rules(ByVal pElement As Page.ElementX)
        If pElement.MergeStatus <> Page.Element_Merge_Status.Merged Then
            Exit Sub
        End If
        'Counter rule to prevent diacriticals from being disjoint in the middle
        'This rule is specifically related to a specific feature being too many merged parts
        'which would indicate that a diacritical centrally located in the middle of a character
        'was not joined into the merge list hence the hybrid merge list
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 _
         AndAlso pElement.UpperItem.Disjoint = True _
        AndAlso pElement.UpperItem.DotTop = True AndAlso pElement.UpperItem.DotBottom = False _
        AndAlso pElement.DiacriticalMarkTypeOnBottom = True Then
            pElement.UpperCodeResult2 = DotCheckResult
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 _
         AndAlso pElement.LowerItem.Disjoint = True _
        AndAlso pElement.LowerItem.DotTop = True AndAlso pElement.LowerItem.DotBottom = False _
        AndAlso pElement.DiacriticalMarkTypeOnBottom = True Then
            pElement.LowerCodeResult2 = DotCheckResult
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 _
         AndAlso pElement.NumericItem.Disjoint = True _
        AndAlso pElement.NumericItem.DotTop = True AndAlso pElement.NumericItem.DotBottom = False _
        AndAlso pElement.DiacriticalMarkTypeOnBottom = True Then
            pElement.NumericCodeResult2 = DotCheckResult
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 _
         AndAlso pElement.SpecialItem.Disjoint = True _
        AndAlso pElement.SpecialItem.DotTop = True AndAlso pElement.SpecialItem.DotBottom = False _
        AndAlso pElement.DiacriticalMarkTypeOnBottom = True Then
            pElement.SpecialCodeResult2 = DotCheckResult
        End If
        If pElement.UpperIgnore = False AndAlso pElement.UpperCodeResult2 > 0 _
        AndAlso pElement.UpperItem.Disjoint = True _
        AndAlso pElement.UpperItem.DotTop = False AndAlso pElement.UpperItem.DotBottom = True _
        AndAlso pElement.DiacriticalMarkTypeOnTop = True Then
            pElement.UpperCodeResult2 = DotCheckResult
        End If
        If pElement.LowerIgnore = False AndAlso pElement.LowerCodeResult2 > 0 _
        AndAlso pElement.LowerItem.Disjoint = True _
        AndAlso pElement.LowerItem.DotTop = False AndAlso pElement.LowerItem.DotBottom = True _
        AndAlso pElement.DiacriticalMarkTypeOnTop = True Then
            pElement.LowerCodeResult2 = DotCheckResult
        End If
        If pElement.NumericIgnore = False AndAlso pElement.NumericCodeResult2 > 0 _
        AndAlso pElement.NumericItem.Disjoint = True _
        AndAlso pElement.NumericItem.DotTop = False AndAlso pElement.NumericItem.DotBottom = True _
        AndAlso pElement.DiacriticalMarkTypeOnTop = True Then
            pElement.NumericCodeResult2 = DotCheckResult
        End If
        If pElement.SpecialIgnore = False AndAlso pElement.SpecialCodeResult2 > 0 _
        AndAlso pElement.SpecialItem.Disjoint = True _
        AndAlso pElement.SpecialItem.DotTop = False AndAlso pElement.SpecialItem.DotBottom = True _
        AndAlso pElement.DiacriticalMarkTypeOnTop = True Then
            pElement.SpecialCodeResult2 = DotCheckResult
        End If

    End Sub

    ''' <summary>
    ''' Process runs after the rules so the element is processed with the updated scores before the
    ''' next check.
    ''' </summary>
    Private Sub Check_Dot_Diagonal(ByVal pElement As Page.ElementX)
        Check_Dot_Diagonal_Rules(pElement)
        pElement.Process()
    End Sub

    ''' <summary>
    ''' Unmerged elements reject candidates whose item is disjoint; merged elements reject
    ''' candidates whose item is not. These tests do not require a positive score, so an already
    ''' negative score is overwritten. Process is called only in the merged branch.
    ''' </summary>
    Private Sub Check_Disjoint(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If pElement.MergeStatus = Page.Element_Merge_Status.Unmerged Then
            If Not pElement.UpperIgnore AndAlso pElement.UpperItem.Disjoint Then
                pElement.UpperCodeResult2 = UpperCheckResult
            End If
            If Not pElement.LowerIgnore AndAlso pElement.LowerItem.Disjoint Then
                pElement.LowerCodeResult2 = UpperCheckResult
            End If
            If Not pElement.NumericIgnore AndAlso pElement.NumericItem.Disjoint Then
                pElement.NumericCodeResult2 = UpperCheckResult
            End If
            If Not pElement.SpecialIgnore AndAlso pElement.SpecialItem.Disjoint Then
                pElement.SpecialCodeResult2 = UpperCheckResult
            End If
        End If
        If pElement.MergeStatus = Page.Element_Merge_Status.Merged Then
            If Not pElement.UpperIgnore AndAlso Not pElement.UpperItem.Disjoint Then
                pElement.UpperCodeResult2 = LowerCheckResult
            End If
            If Not pElement.LowerIgnore AndAlso Not pElement.LowerItem.Disjoint Then
                pElement.LowerCodeResult2 = LowerCheckResult
            End If
            If Not pElement.NumericIgnore AndAlso Not pElement.NumericItem.Disjoint Then
                pElement.NumericCodeResult2 = LowerCheckResult
            End If
            If Not pElement.SpecialIgnore AndAlso Not pElement.SpecialItem.Disjoint Then
                pElement.SpecialCodeResult2 = LowerCheckResult
            End If
            pElement.Process()
        End If
    End Sub

    ''' <summary>
    ''' Horizontal breaks are measured once per element. An item whose MinHorizontalBreaks exceeds
    ''' the measured count is disqualified, and 0 means no requirement. Example: an item needing 3
    ''' breaks fails when 2 are measured. This check does not require a positive score.
    ''' </summary>
    Private Sub Check_Horizontal(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If Not mProcess_StemHorizontalBreaks Then
            mStemHorizontalBreaks = ch.GetHorizontalBreaks()
            mProcess_StemHorizontalBreaks = True
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperItem.MinHorizontalBreaks > 0 AndAlso pElement.UpperItem.MinHorizontalBreaks > mStemHorizontalBreaks Then
                pElement.UpperCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerItem.MinHorizontalBreaks > 0 AndAlso pElement.LowerItem.MinHorizontalBreaks > mStemHorizontalBreaks Then
                pElement.LowerCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericItem.MinHorizontalBreaks > 0 AndAlso pElement.NumericItem.MinHorizontalBreaks > mStemHorizontalBreaks Then
                pElement.NumericCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialItem.MinHorizontalBreaks > 0 AndAlso pElement.SpecialItem.MinHorizontalBreaks > mStemHorizontalBreaks Then
                pElement.SpecialCodeResult2 = NumericCheckResult
            End If
        End If
        pElement.Process()
    End Sub

    ''' <summary>
    ''' Same rule as Check_Horizontal applied to vertical breaks. The measurement is shared with
    ''' Check_DoubleVertical through mProcess_StemVerticalBreaks.
    ''' </summary>
    Private Sub Check_Vertical(ByVal pElement As Page.ElementX)
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If Not mProcess_StemVerticalBreaks Then
            mStemVerticalBreaks = ch.GetVerticalBreaks()
            mProcess_StemVerticalBreaks = True
        End If
        If pElement.UpperIgnore = False Then
            If pElement.UpperItem.MinVerticalBreaks > 0 AndAlso pElement.UpperItem.MinVerticalBreaks > mStemVerticalBreaks Then
                pElement.UpperCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.LowerIgnore = False Then
            If pElement.LowerItem.MinVerticalBreaks > 0 AndAlso pElement.LowerItem.MinVerticalBreaks > mStemVerticalBreaks Then
                pElement.LowerCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.NumericIgnore = False Then
            If pElement.NumericItem.MinVerticalBreaks > 0 AndAlso pElement.NumericItem.MinVerticalBreaks > mStemVerticalBreaks Then
                pElement.NumericCodeResult2 = NumericCheckResult
            End If
        End If
        If pElement.SpecialIgnore = False Then
            If pElement.SpecialItem.MinVerticalBreaks > 0 AndAlso pElement.SpecialItem.MinVerticalBreaks > mStemVerticalBreaks Then
                pElement.SpecialCodeResult2 = NumericCheckResult
            End If
        End If
        pElement.Process()

    End Sub

    ''' <summary>
    ''' The horizontal line is detected once per element. A candidate whose item has no horizontal
    ''' line is disqualified when one is found; an item that expects a line is not rejected when
    ''' none is found. The literal values written here are negative like the marker fields, which is
    ''' all the other checks test.
    ''' </summary>
    Private Sub Check_Horizontal_Line(ByVal pElement As Page.ElementX)

        Dim Ignore As Boolean
        If pElement.WinnerCount <= 1 Then
            Exit Sub
        End If
        If mProcess_CheckHorizontalLine = False Then
            mHorizontalLine = ch.CheckHorizontalLine
            mProcess_CheckHorizontalLine = True
        End If
        If (pElement.UpperIgnore = True) Then
            Ignore = True
        Else
            If pElement.UpperItem.HorizontalLine = False AndAlso mHorizontalLine = True Then
                pElement.UpperCodeResult2 = -4.2
            End If
        End If
        If (pElement.LowerIgnore = True) Then
            Ignore = True
        Else
            If pElement.LowerItem.HorizontalLine = False AndAlso mHorizontalLine = True Then
                pElement.LowerCodeResult2 = -4.1
            End If
        End If

        If pElement.NumericIgnore = True Then
            Ignore = True
        Else
            If pElement.NumericItem.HorizontalLine = False AndAlso mHorizontalLine = True Then
                pElement.NumericCodeResult2 = -4.1
            End If
        End If
        If pElement.SpecialIgnore = True Then
            Ignore = True
        Else
            If pElement.SpecialItem.HorizontalLine = False AndAlso mHorizontalLine = True Then
                pElement.SpecialCodeResult2 = -4.1
            End If
        End If
        pElement.Process()
    End Sub

End Class
