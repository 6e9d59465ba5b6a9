Imports Xunit

''' <summary>
''' Text job behind the licence check: a rendered line goes through BMP, Segment and Page as
''' ProcessText joins them.
''' </summary>
Public Class SegmentTests

    <Fact>
    Public Sub RenderedTextSegmentsIntoCharactersRowAndWords()
        Dim lSegment As Segment = SegmentPage(RenderText("HELLO 123"))

        Assert.Equal(8, lSegment.HashList.Count)
        Assert.Equal(1, lSegment.PG.SectionList.Count)
        Dim lSection As Page.Section = lSegment.PG.SectionList(0)
        Assert.Equal(1, lSection.RowList.Count)
        Dim lRow As Page.SectionRow = lSection.RowList(0)
        Assert.Equal(2, lRow.WordList.Count)
        Assert.Equal(5, CType(lRow.WordList(0), Page.Word).ElementList.Count)
        Assert.Equal(3, CType(lRow.WordList(1), Page.Word).ElementList.Count)
        Dim lSample As String = lSegment.HashedSampleMatrix(0).ToString
        Assert.Equal(144, lSample.Length)
        Assert.Matches("^[01]*1[01]*$", lSample)
        Assert.Equal(lSegment.SegmentBitmap.Size, lSegment.ToBitmap.Size)
    End Sub

End Class
