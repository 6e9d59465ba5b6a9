Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

' Mono's libgdiplus is not safe to draw text on several threads at once (empty images, crashes): one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared setup of the tests: the daily check code, images of rendered text, a segment on
''' OCR's default settings and small files in a scratch folder.
''' </summary>
Friend Module TestImages

    Friend ReadOnly Property Z As Integer
        Get
            Return Now.Day * Now.Month
        End Get
    End Property

    Friend Function RenderText(ByVal pText As String) As Bitmap
        Return New BMP(Z).TextToImage(pText, "DejaVu Sans", 24)
    End Function

    ''' <summary>
    ''' Segment on the settings SetDefaults gives OCR (brightness 7 is passed on as 0.7).
    ''' </summary>
    Friend Function NewSegment(ByVal pBitmap As Bitmap) As Segment
        Dim lSegment As New Segment(Z)
        lSegment.SegmentBitmap = pBitmap
        lSegment.MaximumCharacters = 5000
        lSegment.MaximumSize = 10000
        lSegment.MinimumSize = 2
        lSegment.MaximumWidth = 150
        lSegment.MinimumWidth = 1
        lSegment.MaximumHeight = 150
        lSegment.MinimumHeight = 1
        lSegment.MinimumSpace = 4
        lSegment.Brightness = 0.7
        Return lSegment
    End Function

    ''' <summary>
    ''' The stages ProcessText runs from ToVector to the page layout.
    ''' </summary>
    Friend Function SegmentPage(ByVal pBitmap As Bitmap) As Segment
        Dim lSegment As Segment = NewSegment(pBitmap)
        lSegment.ToVector()
        lSegment.FilterX(lSegment.RemoveHorizontal)
        lSegment.FilterY(lSegment.RemoveVertical)
        lSegment.GetAllCharacters_Dynamic_ScanHorizontal()
        lSegment.PG.CalculateSections()
        lSegment.PG.CalculateRows()
        lSegment.PG.CalculateWords()
        lSegment.PG.CalculateColumns()
        lSegment.PG.CalculateCounts()
        Return lSegment
    End Function

    Friend Iterator Function Elements(ByVal pSegment As Segment) As IEnumerable(Of Page.ElementX)
        For Each lSection As Page.Section In pSegment.PG.SectionList
            For Each lRow As Page.SectionRow In lSection.RowList
                For Each lWord As Page.Word In lRow.WordList
                    For Each lElement As Page.ElementX In lWord.ElementList
                        Yield lElement
                    Next
                Next
            Next
        Next
    End Function

    ''' <summary>
    ''' Runs a private step of OCR, as the tests reach what OCR joins behind the licence check.
    ''' </summary>
    Friend Function RunPrivate(ByVal pOCR As OCR, ByVal pName As String, ByVal ParamArray pArguments() As Object) As Object
        Return GetType(OCR).GetMethod(pName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pOCR, pArguments)
    End Function

    Friend Function ScratchFile(ByVal pName As String) As String
        Dim lFolder As String = Path.Combine(Path.GetTempPath, "BribeDor.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(lFolder)
        Return Path.Combine(lFolder, pName)
    End Function

    ''' <summary>
    ''' Writes a map file in the format MappingSerialize reads (SaveToFile needs the extension
    ''' string of c, which has no value here).
    ''' </summary>
    Friend Function WriteMap(ByVal pMapping As Mapping) As String
        Dim lFile As String = ScratchFile("map.chr")
        Using lStream As New FileStream(lFile, FileMode.Create)
            Call New BinaryFormatter().Serialize(lStream, pMapping)
        End Using
        Return lFile
    End Function

    Friend Function MapOf(ByVal pCharacters As String) As Mapping
        Dim lMapping As New Mapping
        For Each lChar As Char In pCharacters
            Dim lItem As New MapItem
            lItem.CodeValue = AscW(lChar)
            lItem.CodeChar = lChar
            lItem.ID = lMapping.MapList.Count
            lMapping.MapList.Add(lItem)
        Next
        Return lMapping
    End Function

End Module
