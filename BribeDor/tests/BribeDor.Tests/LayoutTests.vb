Imports Xunit

''' <summary>
''' Zones and character inspection behind the licence check (DrawZones and the sample accessors
''' of OCR read these Segment members once ProcessText has run).
''' </summary>
Public Class LayoutTests

    <Fact>
    Public Sub WordZonesAreDrawnRoundEachWord()
        Dim lSegment As Segment = SegmentPage(RenderText("HELLO 123"))
        Dim lWords As Bitmap = lSegment.DebugSegmentWordBitmap
        Dim lRow As Page.SectionRow = lSegment.PG.SectionList(0).RowList(0)

        For Each lWord As Page.Word In lRow.WordList
            Dim lEdge As Color = lWords.GetPixel(lWord.X0, (lWord.Y0 + lWord.Y1) \ 2)
            Assert.False(lEdge.R = lEdge.G AndAlso lEdge.G = lEdge.B, "word box edge is coloured")
        Next
    End Sub

    <Fact>
    Public Sub GlyphsOutsideTheSizeLimitsAreDropped()
        Dim lSegment As Segment = NewSegment(RenderText("HELLO 123"))
        lSegment.MinimumHeight = 40
        lSegment.ToVector()
        lSegment.GetAllCharacters_Dynamic_ScanHorizontal()
        lSegment.PG.CalculateSections()
        lSegment.PG.CalculateRows()
        lSegment.PG.CalculateWords()
        lSegment.PG.CalculateColumns()

        Assert.Empty(Elements(lSegment).Where(Function(e) Not e.Ignore))
    End Sub

    <Fact>
    Public Sub TwoLinesGiveTwoRows()
        Dim lBitmap As New Bitmap(200, 90)
        Using lGraphics As Graphics = Graphics.FromImage(lBitmap)
            lGraphics.Clear(Color.White)
            lGraphics.DrawImage(RenderText("HE"), 0, 0)
            lGraphics.DrawImage(RenderText("LO"), 0, 45)
        End Using
        Dim lSegment As Segment = SegmentPage(lBitmap)
        Dim lCount As Integer = 0
        For Each lSection As Page.Section In lSegment.PG.SectionList
            lCount += lSection.RowList.Count
        Next
        Assert.Equal(2, lCount)
    End Sub

End Class
