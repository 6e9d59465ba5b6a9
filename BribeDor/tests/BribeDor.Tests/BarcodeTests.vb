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

End Class
