Imports Xunit

''' <summary>
''' Barcodes behind the licence check: of the bar lists the brightness passes kept, the one
''' CollectBestThread puts in place.
''' </summary>
Public Class BarcodeTests

    Private Shared Function Bars(ByVal ParamArray pInvalidCounts() As Integer) As ArrayList
        Dim lBars As New ArrayList
        For Each lCount As Integer In pInvalidCounts
            Dim lBar As New RowStatisticBar
            lBar.StatusCode = StatusCodeTypes.Invalid_Data_Character
            lBar.InvalidCount = lCount
            lBars.Add(lBar)
        Next
        Return lBars
    End Function

    <Fact>
    Public Sub PassWithFewestInvalidBarsIsKept()
        Dim lOCR As New OCR()
        Dim lBest As ArrayList = Bars(1, 1)

        RunPrivate(lOCR, "CollectBestThread", New ArrayList From {Bars(5, 0), lBest})

        Dim lSegment As Segment = GetType(OCR).GetField("m_segment", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lOCR)
        Assert.Same(lBest, lSegment.BarList)
    End Sub

    <Fact>
    Public Sub SegmentMadeFromABitmapScansItsBars()
        Dim lImage As New Bitmap(200, 100)
        Using lGraphics As Graphics = Graphics.FromImage(lImage)
            lGraphics.Clear(Color.White)
            For x As Integer = 20 To 160 Step 10
                lGraphics.FillRectangle(Brushes.Black, x, 20, 4, 60)
            Next
        End Using
        Dim lSegment As New Segment(Z, lImage)

        lSegment.GetAllBars_Dynamic_ScanHorizontal()

        ' The first bar is cut out whole, 4 x 60 pixels.
        Dim lBar As Vector = lSegment.HashedOriginalMatrix(0)
        Assert.Equal(New Size(4, 60), New Size(lBar.Width, lBar.Height))
    End Sub

    <Fact>
    Public Sub InterleavedRowWithABadStartIsNotDecoded()
        ' Start 6,3,3,3 fails the start test (one item twice another); one pair block, then the stop.
        Dim lRow As New RowStatisticBar
        Dim lBlack As Boolean = True
        For Each lWidth As Integer In {6, 3, 3, 3, 3, 3, 3, 3, 9, 9, 9, 9, 3, 3, 9, 3, 3}
            Dim lItem As New RowStatisticBar.Item
            lItem.Width = lWidth
            lItem.Black = lBlack
            lRow.Items.Add(lItem)
            lBlack = Not lBlack
        Next

        Assert.False(New Barcode(Nothing, Nothing, Z).Process_2of5Int(lRow, BarcodeTypes.Interleaved2of5))
        Assert.Equal(StatusCodeTypes.Invalid_Start_Character, lRow.StatusCode)
    End Sub

    <Fact>
    Public Sub ExtendedPairsGiveTheirControlCodes()
        Dim lBarcode As New Barcode(Nothing, Nothing, Z)
        Dim lMethod As Reflection.MethodInfo = GetType(Barcode).GetMethod("Get_Extended_Character", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Assert.Equal(ChrW(22), lMethod.Invoke(lBarcode, {"$V"}))
        Assert.Equal(ChrW(23), lMethod.Invoke(lBarcode, {"$W"}))
    End Sub

End Class
