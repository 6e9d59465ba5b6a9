Imports Xunit

''' <summary>
''' Text job behind the licence check: a rendered line goes through BMP, Segment and Page as
''' ProcessText joins them.
''' </summary>
Public Class SegmentTests

    <Fact>
    Public Sub RenderedTextSegmentsIntoCharactersRowAndWords()
        Dim lBitmap As Bitmap = New BMP(Z).TextToImage("HELLO 123", "DejaVu Sans", 24)
        Dim lSegment As Segment = NewSegment(lBitmap)

        lSegment.ToVector()
        lSegment.FilterX(lSegment.RemoveHorizontal)
        lSegment.FilterY(lSegment.RemoveVertical)
        Assert.True(lSegment.GetAllCharacters_Dynamic_ScanHorizontal())
        Assert.True(lSegment.PG.CalculateSections())
        Assert.True(lSegment.PG.CalculateRows())
        Assert.True(lSegment.PG.CalculateWords())

        Assert.Equal(8, lSegment.HashList.Count)
        Assert.Equal(1, lSegment.PG.SectionList.Count)
        Dim lSection As Page.Section = lSegment.PG.SectionList(0)
        Assert.Equal(1, lSection.RowList.Count)
        Dim lRow As Page.SectionRow = lSection.RowList(0)
        Assert.Equal(2, lRow.WordList.Count)
        Assert.Equal(5, CType(lRow.WordList(0), Page.Word).ElementList.Count)
        Assert.Equal(3, CType(lRow.WordList(1), Page.Word).ElementList.Count)
        Assert.Equal(144, lSegment.HashedSampleMatrix(0).ToString.Length)
    End Sub

End Class
