Imports Xunit

''' <summary>
''' Recognition behind the licence check: a network trained on the segmented samples, saved and
''' loaded through Engine as VerifyNetworks loads one, names the characters of an image file.
''' </summary>
Public Class EngineTests

    Private Const Characters As String = "HELO123"

    ''' <summary>
    ''' Trains an all-set network (type 4) on the samples of the rendered line and saves it.
    ''' </summary>
    Friend Shared Function TrainedNetworkFile(ByVal pSegment As Segment, ByVal pText As String) As String
        Dim lNet As New BPN(Z, 144, 1, 24, Characters.Length, 1, 4)
        lNet.LearningRate = 0.5
        Dim lSamples As New List(Of String)
        Dim lTargets As New List(Of Integer)
        Dim i As Integer = 0
        For Each lElement As Page.ElementX In Elements(pSegment)
            lSamples.Add(pSegment.HashedSampleMatrix(lElement.HashTableIndex).ToString)
            lTargets.Add(Characters.IndexOf(pText.Replace(" ", "")(i)))
            i += 1
        Next
        For lEpoch As Integer = 1 To 300
            For s As Integer = 0 To lSamples.Count - 1
                lNet.InputOneBitPatternToNetwork(lSamples(s))
                lNet.ForwardPropagateInputPattern()
                lNet.SetNetworkOutputTargetValue(lTargets(s), 1)
                lNet.BackPropagate()
            Next
        Next
        Dim lFile As String = ScratchFile("all.ocrb")
        lNet.SaveNetworkToBinaryFile(lFile)
        Return lFile
    End Function

    Private Shared Function Recognise(ByVal pEngine As Engine, ByVal pSegment As Segment, ByVal pElement As Page.ElementX) As Integer
        Dim lResult As Double
        pEngine.NN.InputOneBitPatternToNetwork(pSegment.HashedSampleMatrix(pElement.HashTableIndex).ToString)
        pEngine.NN.ForwardPropagateInputPattern()
        pEngine.GetTargetValue(lResult)
        Return pEngine.ToCode
    End Function

    <Fact>
    Public Sub ImageFileIsReadAsText()
        Dim lImageFile As String = ScratchFile("line.png")
        RenderText("HELLO 123").Save(lImageFile, Imaging.ImageFormat.Png)
        Dim lBitmap As Bitmap = New BMP(Z).SetBitmapFile(lImageFile, 1, 0, 1, False)
        Dim lSegment As Segment = SegmentPage(lBitmap)
        Dim lEngine As New Engine(Z, TrainedNetworkFile(lSegment, "HELLO 123"), WriteMap(MapOf(Characters)))

        For Each lElement As Page.ElementX In Elements(lSegment)
            lElement.CodeValue = Recognise(lEngine, lSegment, lElement)
        Next
        lSegment.PG.SetPrint(FormatType.RowFormat)

        Assert.Equal("HELLO 123", lSegment.PG.ToString(FormatType.RowFormat))
        ' Ordered a second time, the rows of the single section are kept.
        lSegment.PG.SetPrint(FormatType.RowFormat)
        Assert.Equal("HELLO 123", lSegment.PG.ToString(FormatType.RowFormat))
    End Sub

    <Fact>
    Public Sub EachOutputsErrorIsAddedOnceToTheTotal()
        Dim lNet As New BPN(Z, 4, 1, 3, 3, 1, 4)
        lNet.InputOneBitPatternToNetwork("1010")
        lNet.ForwardPropagateInputPattern()
        lNet.SetNetworkOutputTargetValue(1, 1)
        lNet.TotalNetworkError = 0

        lNet.BackPropagate()

        Assert.Equal(lNet.NetworkError, lNet.TotalNetworkError, 12)
    End Sub

    <Fact>
    Public Sub SavedNetworkReloadsWithItsWeights()
        Dim lSegment As Segment = SegmentPage(RenderText("HELLO 123"))
        Dim lFile As String = TrainedNetworkFile(lSegment, "HELLO 123")
        Dim lSample As String = lSegment.HashedSampleMatrix(0).ToString
        Dim lFirst As New BPN(Z, lFile)
        Dim lSecond As New BPN(Z, lFile)

        lFirst.InputOneBitPatternToNetwork(lSample)
        lFirst.ForwardPropagateInputPattern()
        lSecond.InputOneBitPatternToNetwork(lSample)
        lSecond.ForwardPropagateInputPattern()

        Assert.Equal(144, lFirst.TotalInputNodes)
        Assert.Equal(Characters.Length, lFirst.TotalOutputNodes)
        For i As Integer = 0 To Characters.Length - 1
            Assert.Equal(lFirst.GetNetworkOutputValue(i), lSecond.GetNetworkOutputValue(i))
        Next
    End Sub

    <Fact>
    Public Sub DisabledCharacterNeverWins()
        Dim lSegment As Segment = SegmentPage(RenderText("HELLO 123"))
        Dim lMapping As Mapping = MapOf(Characters)
        CType(lMapping.MapList(0), MapItem).Disable = True
        Dim lEngine As New Engine(Z, TrainedNetworkFile(lSegment, "HELLO 123"), WriteMap(lMapping))

        Dim lFirst As Page.ElementX = Elements(lSegment).First
        Assert.NotEqual(AscW("H"c), Recognise(lEngine, lSegment, lFirst))
    End Sub

    ''' <summary>
    ''' A case engine built from the all-set engine's map, as VerifyNetworks builds it, numbers its
    ''' own outputs and leaves the all-set map's numbers alone.
    ''' </summary>
    <Fact>
    Public Sub ExceptionMarksTheCharactersOwnOutputInEachEngine()
        Dim lMapping As Mapping = MapOf("AB12")
        CType(lMapping.MapList(2), MapItem).NetworkType = CaseType.Numeric
        CType(lMapping.MapList(3), MapItem).NetworkType = CaseType.Numeric
        Dim lAllFile As String = ScratchFile("all.ocrb")
        Call New BPN(Z, 144, 1, 4, 4, 1, 4).SaveNetworkToBinaryFile(lAllFile)
        Dim lNumericFile As String = ScratchFile("numeric.ocrb")
        Call New BPN(Z, 144, 1, 4, 2, 1, CaseType.Numeric).SaveNetworkToBinaryFile(lNumericFile)
        Dim lAll As New Engine(Z, lAllFile, WriteMap(lMapping))
        Dim lNumeric As New Engine(Z, lNumericFile, lAll.MP)

        lAll.SetException(AscW("2"c))
        lNumeric.SetException(AscW("2"c))

        Assert.Equal("E", lAll.NN.OutputNodeList(3).TargetDescription)
        Assert.NotEqual("E", lAll.NN.OutputNodeList(1).TargetDescription)
        Assert.Equal("E", lNumeric.NN.OutputNodeList(1).TargetDescription)
    End Sub

    <Fact>
    Public Sub OcrNamesItsNetworksWithTheExtensionBPNLoads()
        Dim lOCR As New OCR()
        lOCR.SetFiles()
        For Each lName As String In {lOCR.CharacterSetNetworkFile, lOCR.UpperCaseNetworkFile, lOCR.LowerCaseNetworkFile, lOCR.NumericNetworkFile, lOCR.SpecialNetworkFile}
            Assert.EndsWith(".ocrb", lName)
        Next
    End Sub

    <Fact>
    Public Sub NetworkFilesOtherThanOcrbAndMissingFilesAreRefused()
        Dim lError As Exception = Assert.ThrowsAny(Of Exception)(Function() New BPN(Z, "network.eng"))
        Assert.Contains("Error-14", lError.Message)
        lError = Assert.ThrowsAny(Of Exception)(Function() New Engine(Z, ScratchFile("none.ocrb"), ScratchFile("none.chr")))
        Assert.Contains("Error-08", lError.Message)
    End Sub

End Class
