' Holds one connected blob of dark pixels from the page: its box (X0,Y0)-(X1,Y1), its pixel
' counts, the section, row and column it is later given, and flags that the word and column stages
' set. SetSize derives Width and Height from the box. CompareTo orders elements top to bottom,
' then left to right, and ArrayList.Sort uses that order whenever no comparer is passed.
Partial Public Class Page

    Public Class Element
        Implements IComparable

        Public Sub New()
        End Sub
        Public Sub New _
                    (ByVal pID As Integer, _
                     ByVal pStarting_X As Integer, _
                     ByVal pStarting_Y As Integer, _
                     ByVal pX0 As Integer, _
                     ByVal pY0 As Integer, _
                     ByVal pX1 As Integer, _
                     ByVal pY1 As Integer, _
                     ByVal pRowNumber As Integer, _
                     ByVal pColumnNumber As Integer, _
                     ByVal pBlackCount As Integer, _
                     ByVal pBlackCountSample As Integer)
            ' HashTableIndex starts equal to ID. Page.CopyElement later points it at the combined
            ' pixel matrix it adds to the page's HashList.
            ID = pID
            HashTableIndex = pID
            Starting_X = pStarting_X
            Starting_Y = pStarting_Y
            X0 = pX0
            Y0 = pY0
            X1 = pX1
            Y1 = pY1
            ' SetSize runs right after the four corners are set, so Width and Height match the box
            ' the caller passed.
            SetSize()
            RowNumber = pRowNumber
            ColumnNumber = pColumnNumber
            BlackCount = pBlackCount
            BlackCountSample = pBlackCountSample
        End Sub

        Public ID As Integer
        Public HashTableIndex As Integer
        Public Starting_X As Integer
        Public Starting_Y As Integer

        Public X0 As Integer
        Public Y0 As Integer
        Public X1 As Integer
        Public Y1 As Integer

        Public Height As Integer
        Public Width As Integer

        ''' <summary>
        ''' -1 marks a number not assigned yet. CalculateSections, CalculateRows and
        ''' CalculateColumnsResequence set the section, row and column, and the CalculateRowsMargin
        ''' methods set AlternateRow and AlternateMargin.
        ''' </summary>
        Public SectionNumber As Integer = -1
        Public RowNumber As Integer = -1
        Public ColumnNumber As Integer = -1
        Public AlternateSection As Integer = -1
        Public AlternateRow As Integer = -1
        Public AlternateMargin As Integer = -1

        Public Dot As Boolean
        Public Block As Boolean
        Public Line As Boolean

        Public InnerSpaceHorizontalCount As Integer
        Public InnerSpaceVerticalCount As Integer
        Public BlackCount As Integer

        ''' <summary>
        ''' PrefixSpace is the gap to the previous element in the row. Position, with PositionX0 and
        ''' PositionX1, marks an element stacked above (1) or below (2) another;
        ''' SectionRow.SetPosition and SetPrefix fill these in.
        ''' </summary>
        Public PrefixSpace As Integer
        Public Position As Integer
        Public PositionX0 As Integer
        Public PositionX1 As Integer

        Public Ignore As Boolean
        Public MergeList As New ArrayList
        Public MergeStatus As Page.Element_Merge_Status
        Public Status As Page.Element_Status
        Public Processing As Page.Element_Processing

        Public BlackCountSample As Integer
        Public SampleWidth As Integer
        Public SampleHeight As Integer

        ''' <summary>
        ''' Both end pixels count, so X 10..19 gives a width of 10 and equal ends give 1. Reversed
        ''' ends give the same size.
        ''' </summary>
        Public Sub SetSize()
            If (X0 = X1) Then
                Width = 1
            Else
                Width = Math.Abs(X1 - X0) + 1
            End If

            If (Y0 = Y1) Then
                Height = 1
            Else
                Height = Math.Abs(Y1 - Y0) + 1
            End If

            If (Width < 0) Then
                Width = Width * -1
            End If

            If (Height < 0) Then
                Height = Height * -1
            End If

        End Sub

        Public Function CompareTo(ByVal pElement As Object) As Integer Implements IComparable.CompareTo
            Dim CompareElement As Page.Element = CType(pElement, Page.Element)

            ' Equal top and left edges compare as 0 even when the boxes differ in size. Example:
            ' an element at Y0 40 sorts before one at Y0 41, whatever their X0.
            If ((CompareElement.Y0 = Me.Y0) AndAlso
                (CompareElement.X0 = Me.X0)) Then
                Return 0
            End If

            If (CompareElement.Y0 < Me.Y0) Then
                Return 1
            ElseIf (CompareElement.Y0 > Me.Y0) Then
                Return -1
            Else
                If (CompareElement.X0 < Me.X0) Then
                    Return 1
                ElseIf (CompareElement.X0 > Me.X0) Then
                    Return -1
                End If
            End If

            Return 0
        End Function
    End Class

End Class
