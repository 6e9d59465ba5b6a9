' Defines a section (a cluster of elements and rows with a bounding box and a print state), a
' holder for the flattened row list, and a comparer for sections. Section.CompareTo orders by Y0,
' then X0, and a plain ArrayList.Sort uses that order in CalculateSectionDimensions and in
' resequencing. SectionSort orders by SectionNumber or PrintOrder once those are assigned.
Partial Public Class Page

    Public Class Section
        Implements IComparable

        ''' <summary>
        ''' A section built this way keeps the -1 box until CalculateSectionDimensions sets it.
        ''' </summary>
        Public Sub New(ByVal pSectionNumber As Integer)
            RowList.Clear()
            ElementList.Clear()
            SectionNumber = pSectionNumber
        End Sub

        Public Sub New(ByVal pSectionNumber As Integer, _
                       ByVal pX0 As Integer, _
                       ByVal pY0 As Integer, _
                       ByVal pX1 As Integer, _
                       ByVal pY1 As Integer)
            RowList.Clear()
            ElementList.Clear()
            SectionNumber = pSectionNumber
            Me.X0 = pX0
            Me.Y0 = pY0
            Me.X1 = pX1
            Me.Y1 = pY1
        End Sub

        ''' <summary>
        ''' Shows the number and, in brackets, the element count after the SectionToString prefix.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return SectionToString & SectionNumber.ToString & "  [" & ElementList.Count.ToString & "]"
        End Function

        Public Enum Section_Status
            Normal
            Merged
            Deleted
            Printed
        End Enum

        Public RowList As New ArrayList

        Public ElementList As New ArrayList

        Public SectionNumber As Integer = -1
        Public PrintOrder As Integer = -1

        Public X0 As Integer = -1
        Public Y0 As Integer = -1
        Public X1 As Integer = -1
        Public Y1 As Integer = -1
        Public Width As Integer
        Public Height As Integer

        ''' <summary>
        ''' Deleted marks a section merged into another; Printed marks one already ordered by
        ''' SetPrint.
        ''' </summary>
        Public Status As Page.Section.Section_Status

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
        ''' Same order as Element.CompareTo: smaller Y0 first, then smaller X0. Equal corners
        ''' compare as 0.
        ''' </summary>
        Public Function CompareTo(ByVal pSection As Object) As Integer Implements IComparable.CompareTo
            Dim CompareSection As Page.Section = CType(pSection, Page.Section)

            If ((CompareSection.Y0 = Me.Y0) AndAlso
                (CompareSection.X0 = Me.X0)) Then
                Return 0
            ElseIf (CompareSection.Y0 < Me.Y0) Then
                Return 1
            ElseIf (CompareSection.Y0 > Me.Y0) Then
                Return -1
            Else
                If (CompareSection.X0 < Me.X0) Then
                    Return 1
                ElseIf (CompareSection.X0 > Me.X0) Then
                    Return -1
                End If
            End If

            Return 0
        End Function

    End Class

    ''' <summary>
    ''' Wraps one RowList, which CalculatePrintRow fills and shares with the single page section.
    ''' </summary>
    Public Class PageRow
        Public Sub New()
            RowList.Clear()
        End Sub

        Public RowList As New ArrayList
    End Class

    Public Class SectionSort
        Implements System.Collections.IComparer

        Public Enum SortOrder
            SectionNumber
            PrintOrder
        End Enum

        ''' <summary>
        ''' The order arrives as an Integer. Callers pass SectionSort.SortOrder values, and any
        ''' other value falls back to SectionNumber.
        ''' </summary>
        Public Sub New(ByVal pSortOrder As Integer)
            pm_SortOrder = pSortOrder
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Select Case pm_SortOrder
                Case SortOrder.SectionNumber
                    Return (CType(x, Page.Section).SectionNumber.CompareTo(CType(y, Page.Section).SectionNumber))
                Case SortOrder.PrintOrder
                    Return (CType(x, Page.Section).PrintOrder.CompareTo(CType(y, Page.Section).PrintOrder))
            End Select
            Return (CType(x, Page.Section).SectionNumber.CompareTo(CType(y, Page.Section).SectionNumber))
        End Function

        Private pm_SortOrder As Integer
    End Class

End Class
