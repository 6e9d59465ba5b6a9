' Defines a row of elements within a section, with its box, its words and its print state, plus
' the comparers for rows, words and elements. CalculateRowDimensions and CalculateWords call
' SetPosition and then SetPrefix on a row sorted by X0. The first marks vertically stacked
' elements and gives each pair a shared horizontal span; the second turns that span into the gap
' before each element, which the histogram and word split in CalculateWords read. CompareTo orders
' rows top to bottom, then left to right.
Partial Public Class Page

    Public Class SectionRow
        Implements IComparable

        Public Sub New(ByVal pRowNumber As Integer)
            RowNumber = pRowNumber
            ElementList.Clear()
        End Sub

        Public Enum Row_Status
            Normal
            Merged
            Deleted
            Printed
        End Enum

        ''' <summary>
        ''' ElementList holds the Element objects placed by CalculateRows; WordList holds the Words
        ''' that CalculateWords builds from them.
        ''' </summary>
        Public ElementList As New ArrayList
        Public WordList As New ArrayList

        Public RowNumber As Integer = -1
        Public RowValue As String = ""
        Public PrintOrder As Integer = -1

        Public X0 As Integer = -1
        Public Y0 As Integer = -1
        Public X1 As Integer = -1
        Public Y1 As Integer = -1
        Public Width As Integer
        Public Height As Integer
        ''' <summary>
        ''' HalfSpace is the word-break threshold stored by CalculateWords. Position is the sum that
        ''' SetPosition adds up over stacked pairs.
        ''' </summary>
        Public HalfSpace As Integer
        Public Position As Integer
        Public AverageSpace As Integer

        Public Status As Page.SectionRow.Row_Status

        ''' <summary>
        ''' Compares every ordered pair of elements, including each element with itself. A pair
        ''' counts when A's left or right edge lies within B's X span; if one box is strictly higher
        ''' at both its top and its bottom, it becomes Position 1 and the other Position 2.
        ''' Positions are never cleared here, so values from an earlier call remain.
        ''' </summary>
        Public Sub SetPosition()
            Position = 0

            For Each myElementA As Page.Element In Me.ElementList
                For Each myElementB As Page.Element In Me.ElementList
                    If (((myElementA.X1 >= myElementB.X0) AndAlso (myElementA.X1 <= myElementB.X1)) OrElse _
                        ((myElementA.X0 >= myElementB.X0) AndAlso (myElementA.X0 <= myElementB.X1))) Then
                        ' Example: a mark at Y 5..8 over a stem at Y 10..30 sharing columns: 5 <
                        ' 10 and 8 < 30, so the mark gets Position 1 and the stem Position 2. A
                        ' box that fully encloses another vertically sets neither.
                        If ((myElementA.Y0 < myElementB.Y0) AndAlso _
                           (myElementA.Y1 < myElementB.Y1)) Then
                            SetPositionX(myElementA, myElementB, 1)
                        ElseIf ((myElementB.Y0 < myElementA.Y0) AndAlso _
                           (myElementB.Y1 < myElementA.Y1)) Then
                            SetPositionX(myElementA, myElementB, 2)
                        End If

                        ' The row's Position adds up A's Position for every counted pair, the pair
                        ' of an element with itself included.
                        Position = Position + myElementA.Position
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Sets the two Positions and widens both elements' PositionX0 and PositionX1 to the union
        ''' of their spans, treating 0 as not yet set. Example: X 12..15 over X 10..18 gives both
        ''' elements 10 and 18.
        ''' </summary>
        Public Sub SetPositionX(ByVal pElement As Page.Element, ByVal pElement2 As Page.Element, ByVal pPosition As Integer)
            If (pPosition = 1) Then
                pElement.Position = 1
                pElement2.Position = 2
            End If
            If (pPosition = 2) Then
                pElement.Position = 2
                pElement2.Position = 1
            End If

            If (pElement.PositionX0 = 0) Then pElement.PositionX0 = pElement.X0
            If (pElement.PositionX1 = 0) Then pElement.PositionX1 = pElement.X1

            If (pElement2.PositionX0 = 0) Then pElement2.PositionX0 = pElement2.X0
            If (pElement2.PositionX1 = 0) Then pElement2.PositionX1 = pElement2.X1
            If (pElement.PositionX0 < pElement2.PositionX0) Then pElement2.PositionX0 = pElement.PositionX0
            If (pElement2.PositionX0 < pElement.PositionX0) Then pElement.PositionX0 = pElement2.PositionX0

            If (pElement.PositionX1 > pElement2.PositionX1) Then pElement2.PositionX1 = pElement.PositionX1
            If (pElement2.PositionX1 > pElement.PositionX1) Then pElement.PositionX1 = pElement2.PositionX1

        End Sub

        ''' <summary>
        ''' Sets PrefixSpace for every element except the first: the element's left edge minus the
        ''' previous element's right end, plus 1, capped at 99. Stacked elements use the shared
        ''' PositionX0 and PositionX1 span, and all others use X0 and X1. Example: a previous
        ''' element ending at X 40 and one starting at X 46 give 7.
        ''' </summary>
        Public Sub SetPrefix()
            Dim myZero As Boolean = True
            Dim myEndX0 As Integer = 0
            Dim myDelta As Integer = 0

            For Each myElement As Page.Element In Me.ElementList
                If (Not myZero) Then
                    myDelta = 0
                    If (myElement.Position = 0) Then
                        ' For the second part of a stacked pair the shared span makes the value
                        ' negative; for example, an end of 18 and a start of 10 give -7.
                        ' CalculateWords neither counts such a gap nor splits on it.
                        myDelta = myElement.X0 - myEndX0 + 1
                    Else
                        myDelta = myElement.PositionX0 - myEndX0 + 1
                    End If
                    If (myDelta < 100) Then
                        myElement.PrefixSpace = myDelta
                    Else
                        myElement.PrefixSpace = 99
                    End If
                End If
                If (myElement.Position = 0) Then
                    myEndX0 = myElement.X1
                Else
                    myEndX0 = myElement.PositionX1
                End If
                myZero = False
            Next
        End Sub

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

        ''' <summary>
        ''' Smaller Y0 first, then smaller X0, the same rule Element and Section use.
        ''' </summary>
        Public Function CompareTo(ByVal pSectionRow As Object) As Integer Implements IComparable.CompareTo
            Dim CompareSectionRow As Page.SectionRow = CType(pSectionRow, Page.SectionRow)

            If ((CompareSectionRow.Y0 = Me.Y0) AndAlso
                (CompareSectionRow.X0 = Me.X0)) Then
                Return 0
            ElseIf (CompareSectionRow.Y0 < Me.Y0) Then
                Return 1
            ElseIf (CompareSectionRow.Y0 > Me.Y0) Then
                Return -1
            Else
                If (CompareSectionRow.X0 < Me.X0) Then
                    Return 1
                ElseIf (CompareSectionRow.X0 > Me.X0) Then
                    Return -1
                End If
            End If

            Return 0
        End Function

    End Class

    ''' <summary>
    ''' Takes an Integer order: RowNumber, X0, Y0 or PrintOrder, falling back to RowNumber for any
    ''' other value.
    ''' </summary>
    Public Class SectionRowSort
        Implements System.Collections.IComparer

        Public Enum SortOrder
            RowNumber
            X0
            Y0
            PrintOrder
        End Enum

        Public Sub New(ByVal pSortOrder As Integer)
            pm_SortOrder = pSortOrder
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Select Case pm_SortOrder
                Case SortOrder.RowNumber
                    Return (CType(x, Page.SectionRow).RowNumber.CompareTo(CType(y, Page.SectionRow).RowNumber))
                Case SortOrder.X0
                    Return (CType(x, Page.SectionRow).X0.CompareTo(CType(y, Page.SectionRow).X0))
                Case SortOrder.Y0
                    Return (CType(x, Page.SectionRow).Y0.CompareTo(CType(y, Page.SectionRow).Y0))
                Case SortOrder.PrintOrder
                    Return (CType(x, Page.SectionRow).PrintOrder.CompareTo(CType(y, Page.SectionRow).PrintOrder))
            End Select
            Return (CType(x, Page.SectionRow).RowNumber.CompareTo(CType(y, Page.SectionRow).RowNumber))
        End Function

        Private pm_SortOrder As Integer
    End Class

    ''' <summary>
    ''' WordSort knows only WordNumber.
    ''' </summary>
    Public Class WordSort
        Implements System.Collections.IComparer

        Public Enum SortOrder
            WordNumber
        End Enum

        Public Sub New(ByVal pSortOrder As Integer)
            pm_SortOrder = pSortOrder
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Select Case pm_SortOrder
                Case SortOrder.WordNumber
                    Return (CType(x, Page.Word).WordNumber.CompareTo(CType(y, Page.Word).WordNumber))
            End Select
            Return (CType(x, Page.Word).WordNumber.CompareTo(CType(y, Page.Word).WordNumber))
        End Function

        Private pm_SortOrder As Integer
    End Class

    ''' <summary>
    ''' ElementSort falls back to RowNumber for an unknown order value.
    ''' </summary>
    Public Class ElementSort
        Implements System.Collections.IComparer

        Public Enum SortOrder
            SectionNumber
            RowNumber
            ColumnNumber
            X0
        End Enum

        Public Sub New(ByVal pSortOrder As Integer)
            pm_SortOrder = pSortOrder
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Select Case pm_SortOrder
                Case SortOrder.SectionNumber
                    Return (CType(x, Page.Element).SectionNumber.CompareTo(CType(y, Page.Element).SectionNumber))
                Case SortOrder.RowNumber
                    Return (CType(x, Page.Element).RowNumber.CompareTo(CType(y, Page.Element).RowNumber))
                Case SortOrder.ColumnNumber
                    Return (CType(x, Page.Element).ColumnNumber.CompareTo(CType(y, Page.Element).ColumnNumber))
                Case SortOrder.X0
                    Return (CType(x, Page.Element).X0.CompareTo(CType(y, Page.Element).X0))
            End Select
            Return (CType(x, Page.Element).RowNumber.CompareTo(CType(y, Page.Element).RowNumber))
        End Function

        Private pm_SortOrder As Integer
    End Class

End Class
