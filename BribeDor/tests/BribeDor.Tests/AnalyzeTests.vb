Imports Xunit

''' <summary>
''' Analyze behind the licence check: the runs of a sweep are ranked and one is picked by the
''' steps Analyze_Process joins after the sweep (CollectList, CollectTotals, CollectResults).
''' </summary>
Public Class AnalyzeTests

    Private Shared Function Run(ByVal pResults As String, ByVal pWinners As Double) As OCR.AnalyzeItem
        Dim lRun As New OCR.AnalyzeItem
        lRun.Results = pResults
        lRun.CharacterCount = pResults.Replace(" ", "").Length
        lRun.Winners = pWinners
        Return lRun
    End Function

    <Fact>
    Public Sub TheRunWithMostWinnersIsPicked()
        Dim lOCR As New OCR()
        Dim lRuns As New ArrayList From {Run("WORLD 456", 7.5), Run("W0RLD 456", 6), Run("WORLD 456", 7.5)}

        RunPrivate(lOCR, "CollectList", lRuns)
        RunPrivate(lOCR, "CollectTotals", lRuns)
        Dim lPick As OCR.AnalyzeItem = RunPrivate(lOCR, "CollectResults", lRuns)

        Assert.Equal("WORLD 456", lPick.Results)
    End Sub

    <Fact>
    Public Sub NoiseRunsAreDroppedWithoutError()
        Dim lRuns As New ArrayList
        For i As Integer = 1 To 2
            Dim lNoise As OCR.AnalyzeItem = Run("#.,;:'WORLD", 5)
            lNoise.SpecialCharacterCount = 6
            lRuns.Add(lNoise)
        Next

        RunPrivate(New OCR(), "CollectList", lRuns)

        Assert.Empty(lRuns)
    End Sub

    ''' <summary>
    ''' A run ahead on both the duplicate order and the duplicate count sorts first, seen from
    ''' either side.
    ''' </summary>
    <Fact>
    Public Sub RunsCompareAlikeFromEitherSide()
        Dim lAhead As New OCR.AnalyzeItem
        lAhead.DuplicateResultOrder = 1
        lAhead.DuplicateCount = 3
        Dim lBehind As New OCR.AnalyzeItem
        lBehind.DuplicateResultOrder = 0
        lBehind.DuplicateCount = 2

        Assert.Equal(-1, lAhead.CompareTo(lBehind))
        Assert.Equal(1, lBehind.CompareTo(lAhead))
    End Sub

End Class
