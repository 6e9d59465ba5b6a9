' Holds the data objects and sort orders used while scanning a page image for barcode rows.
' PageRowNumber works out the size, black-fill percentage and width-to-height ratio of a
' rectangular region. RowStatisticBar gathers a row's measured bars in Items, its decoded
' Characters and its decode results and status. The IComparable and IComparer classes give
' ArrayList sorting its orders: row-major, column-major, top edge, ID, row number, black count,
' sequence and width. The ID counter on PageRowNumber is shared by every instance, and BackupItems
' must run before RestoreItems has anything to restore.
Option Explicit On
Option Strict Off

Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Management


''' <summary>
''' Holds the widths of one run of BarCount bars, with a checksum and a processed flag set by
''' calling code.
''' </summary>
Public Class WidthItem

    Public BarWidthList() As Integer
    Public BarCount As Integer
    Public CheckSum As Integer
    Public Processed As Boolean

    Public Sub New(ByVal pBarCount As Integer)
        BarCount = pBarCount
        ' The upper bound is pBarCount - 1, so the array holds exactly pBarCount widths at indices
        ' 0 to BarCount - 1. A count of zero gives ReDim(-1), which is an empty array.
        ReDim BarWidthList(pBarCount - 1)
    End Sub

End Class

Public Class Space
    Implements IComparable

    Public Active As Boolean = True
    Public ID As Integer
    Public X As Integer
    Public Y As Integer
    Public X2 As Integer
    Public Y2 As Integer
    Public Width As Integer
    Public Height As Integer
    Public TopX As Integer
    Public TopX2 As Integer
    Public BottomX As Integer
    Public BottomX2 As Integer
    Public Count As Integer

    Public Sub New(ByVal pID As Integer)
        ID = pID
    End Sub


    ''' <summary>
    ''' Orders row by row: Y decides first and X only breaks ties. So a space at (50,2) sorts before
    ''' one at (1,3). Two spaces are equal only when both X and Y match.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim lSpace As Space = CType(obj, Space)

        If lSpace.X = X AndAlso lSpace.Y = Y Then Return 0
        If lSpace.Y < Y Then Return 1
        If lSpace.Y > Y Then Return -1
        If lSpace.X < X Then Return 1
        If lSpace.X > X Then Return -1

        Return 0
    End Function

End Class

Public Class Coordinate
    Implements IComparable

    Public X As Integer
    Public Y As Integer
    Public Processed As Boolean

    Public Sub New(ByVal pX As Integer, ByVal pY As Integer)
        X = pX
        Y = pY
    End Sub


    ''' <summary>
    ''' Orders column by column, the reverse of Space: X decides first and Y only breaks ties. So
    ''' (2,50) sorts before (3,1).
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim lCoordinate As Coordinate = CType(obj, Coordinate)

        If lCoordinate.X = X AndAlso lCoordinate.Y = Y Then Return 0
        If lCoordinate.X < X Then Return 1
        If lCoordinate.X > X Then Return -1
        If lCoordinate.Y < Y Then Return 1
        If lCoordinate.Y > Y Then Return -1

        Return 0
    End Function

End Class

''' <summary>
''' Summary of one rectangular region with inclusive corners (X1,Y1) and (X2,Y2) and its black
''' count. Derived sizes and ratios are fixed once, in the constructor.
''' </summary>
Public Class PageRowNumber
    Implements IComparable

    ''' <summary>
    ''' Shared by every instance and never reset inside this class, so IDs keep rising across all
    ''' regions created in the process.
    ''' </summary>
    Public Shared Counter As Integer

    ''' <summary>
    ''' Interlocked.Increment returns the new counter value, and subtracting 1 makes IDs zero-based:
    ''' the first instance gets 0, the second 1. This runs before the constructor body, and
    ''' concurrent constructors cannot receive the same ID.
    ''' </summary>
    Public ID As Integer = Interlocked.Increment(Counter) - 1
    Public X1 As Integer = -1
    Public Y1 As Integer = -1
    Public X2 As Integer = -1
    Public Y2 As Integer = -1
    Public Width As Integer
    Public Height As Integer
    Public Stride As Integer
    Public BlackCount As Integer
    Public TotalCount As Integer
    Public PercentCount As Integer
    Public Dot As Integer
    Public ColumnNumber As Integer
    Public VerticalProcessed As Integer
    Public HorizontalFront As Integer
    Public HorizontalBack As Integer
    Public FY1 As Integer = -1
    Public FY2 As Integer = -1
    Public BY1 As Integer = -1
    Public BY2 As Integer = -1
    Public HashIndex As Integer = -1
    Public RowNumber As Integer = -1
    Public CharacterMatrix As Vector

    Public Sub New(ByVal pCharacterMatrix As Vector, ByVal pX1 As Integer, ByVal pY1 As Integer, ByVal pX2 As Integer, ByVal pY2 As Integer, ByVal pBlackCount As Integer)
        CharacterMatrix = pCharacterMatrix
        X1 = pX1
        Y1 = pY1
        X2 = pX2
        Y2 = pY2
        BlackCount = pBlackCount

        ' The corners are inclusive, so X1 = 10 and X2 = 19 give Width 10.
        Width = X2 - X1 + 1
        Height = Y2 - Y1 + 1
        TotalCount = Width * Height
        ' Integer percentage of the area that is black, truncated toward zero. For example, 45
        ' black out of 50 gives 90, and 49 out of 50 gives 98.
        PercentCount = (BlackCount * 100) \ TotalCount

        ' Width-to-height ratio scaled by 100 with integer division: width 30 and height 10 give
        ' 300, width 5 and height 10 give 50.
        Stride = (Width * 100) \ Height

        ' Marks a region as a dot only when it is completely black, less than 10 times wider than
        ' it is tall, and under 200 on each side. An 8 by 8 solid block gives PercentCount 100 and
        ' Stride 100, so Dot is 1. A solid 500 by 20 line gives Stride 2500 and stays 0.
        If PercentCount = 100 AndAlso Stride < 1000 AndAlso Width < 200 AndAlso Height < 200 Then
            Dot = 1
        End If

    End Sub


    ''' <summary>
    ''' Compares only Y1, so regions sharing a top edge count as equal whatever their X, and
    ''' ArrayList.Sort may leave them in any order.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim lPageRowNumber As PageRowNumber = CType(obj, PageRowNumber)

        If lPageRowNumber.Y1 = Y1 Then Return 0
        If lPageRowNumber.Y1 < Y1 Then Return 1
        If lPageRowNumber.Y1 > Y1 Then Return -1

        Return 0
    End Function

End Class

''' <summary>
''' Row placement record, where -1 means the value has not been assigned yet.
''' </summary>
Public Class RowNumber

    Public Row As Integer = -1
    Public Y1 As Integer = -1
    Public Y2 As Integer = -1
    Public Orientation As Integer = -1
    Public Merged As Boolean

End Class


Public Class PageRowNumberSort
    Implements IComparer

    Public Enum SortOrder
        ID_Asc = 0
        Y1_Asc = 1
        RowNumber_Asc = 2
        BlackCount_Desc = 3
    End Enum

    Private _SortOrder As SortOrder

    Public Sub New(ByVal pSortOrder As SortOrder)
        _SortOrder = pSortOrder
    End Sub


    ''' <summary>
    ''' ID_Asc is also the fallback for an unknown order value.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Select Case _SortOrder
            Case SortOrder.ID_Asc
                Compare = (CType(x, PageRowNumber)).ID.CompareTo((CType(y, PageRowNumber)).ID)
            Case SortOrder.Y1_Asc
                Compare = (CType(x, PageRowNumber)).Y1.CompareTo((CType(y, PageRowNumber)).Y1)
            Case SortOrder.RowNumber_Asc
                Compare = (CType(x, PageRowNumber)).RowNumber.CompareTo((CType(y, PageRowNumber)).RowNumber)
            Case SortOrder.BlackCount_Desc
                ' The operands are swapped so that larger black counts sort first.
                Compare = (CType(y, PageRowNumber)).BlackCount.CompareTo((CType(x, PageRowNumber)).BlackCount)
            Case Else
                Compare = (CType(x, PageRowNumber)).ID.CompareTo((CType(y, PageRowNumber)).ID)
        End Select

    End Function

End Class


''' <summary>
''' One candidate barcode row: its bounds and mask bounds, measured bars in Items, decoded
''' Characters, and both the current and the best decode result with status and counts.
''' </summary>
Public Class RowStatisticBar
    Implements IComparable

    Public Characters As New ArrayList
    Public Items As New ArrayList
    ''' <summary>
    ''' Filled only by BackupItems and read back by RestoreItems.
    ''' </summary>
    Public ItemsBackup As New ArrayList
    Public Sequence As Integer
    Public Count As Integer
    Public BarCount As Integer
    Public CharacterLength As Integer
    Public OrderNumber As Integer
    Public BarcodeFunction As Integer
    Public BarcodeRawValue As String = ""
    Public BarcodeValue As String = ""
    Public CheckSumValue As String = ""
    Public BestCheckSumValue As String = ""
    Public BarcodeType As BarcodeTypes = BarcodeTypes.Code128
    Public BestBarcodeValue As String = ""
    Public BestBarcodeType As BarcodeTypes = BarcodeTypes.Code128
    Public BestStatusCode As StatusCodeTypes = StatusCodeTypes.Undefined_Barcode
    Public BestStatusMessage As String = ""
    Public StatusMessage As String = ""
    Public RowNumber As Integer
    Public Orientation As Integer
    Public BorderTop As Integer
    Public BorderBottom As Integer
    Public BorderLeft As Integer
    Public BorderRight As Integer
    ''' <summary>
    ''' Starts at -1 until a narrow module width has been measured.
    ''' </summary>
    Public NarrowWidth As Integer = -1
    Public NarrowWidth_Black As Integer
    Public NarrowWidth_White As Integer
    Public X1 As Integer
    Public Y1 As Integer
    Public X2 As Integer
    Public Y2 As Integer
    Public X1_Mask As Integer
    Public Y1_Mask As Integer
    Public X2_Mask As Integer
    Public Y2_Mask As Integer
    Public BorderMargin As Integer
    Public Processed As Boolean
    Public Valid As Boolean = True
    Public BestLength As Integer
    Public BestValidCount As Integer
    Public BestInvalidCount As Integer
    Public ValidCount As Integer
    Public InvalidCount As Integer
    Public StatusCode As StatusCodeTypes
    Public CheckSum As Integer
    Public CheckSum2 As Integer
    Public Deleted As Boolean
    Public IsolatedImage As Bitmap
    ''' <summary>
    ''' One decoded symbol. CharacterItems holds its bars and spaces, and the result fields hold its
    ''' set, code index, value and status.
    ''' </summary>
    Public Class Character
        Public Sequence As Integer
        Public UniqueID As Integer
        Public CharacterItems As New ArrayList
        Public Bar As Boolean
        Public Width As Integer
        Public CheckSum As Integer
        Public Processed As Boolean
        Public CharacterType As CharacterTypes
        Public StatusCode As StatusCodeTypes
        Public BinaryValues As String = ""
        Public CharacterValue As String = ""
        Public CharacterSet As Integer
        Public CodeIndex As Integer
        Public NumberValue As Integer
        Public Parity As Integer
        Public Even As Boolean
        Public ActionType As Integer
        Public ActionValue As Integer
        Public CharacterUnit As Char = " "c
        Public ExtendedValue As String = ""
        Public CharacterSet2 As Integer
        Public NarrowWidth As Integer
        Public NarrowWidth_Black As Integer
        Public NarrowWidth_White As Integer
        Public StatusMessage As String = ""
        Public WidthSum As Integer
    End Class

    ' *** Character.CharacterSet ***
    ' 1 = Character Set A
    ' 2 = Character Set B
    ' 3 = Character Set C
    ' *** Character.CodeIndex ***
    ' 0 = Start A
    ' 1 = Start B
    ' 2 = Start C

    Public Class CharacterItem
        Public Sequence As Integer
        Public Width As Integer
        ''' <summary>
        ''' Black tells a bar from a space, and Wide marks an element classed as wide, with LowWidth
        ''' and HighWidth as its bounds.
        ''' </summary>
        Public Black As Boolean
        Public Wide As Boolean
        Public LowWidth As Integer
        Public HighWidth As Integer
        Public CalculatedWidth As Integer
        Public StatusCode As StatusCodeTypes
        Public StatusMessage As String = ""
    End Class

    ''' <summary>
    ''' One measured bar or space found in the row image, with its bounds, its mask bounds and width
    ''' statistics.
    ''' </summary>
    Public Class Item
        Public CharacterID As Integer
        Public CharacterIndex As Integer
        Public Sequence As Integer
        Public UniqueID As Integer
        Public HashTableIndex As Integer
        Public Black As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Thick As Boolean
        Public Processed As Boolean
        Public X1 As Integer
        Public Y1 As Integer
        Public X2 As Integer
        Public Y2 As Integer
        Public X1_Mask As Integer
        Public Y1_Mask As Integer
        Public X2_Mask As Integer
        Public Y2_Mask As Integer
        Public TrueLeft As Integer
        Public TrueRight As Integer
        Public TrueWidth As Integer
        Public WidthSum As Integer
        Public WidthCount As Integer
        Public MinimumWidth As Integer
        Public MaximumWidth As Integer
        Public StatusCode As StatusCodeTypes
        Public StatusMessage As String = ""
    End Class

    Public Class CharacterItemSort
        Implements IComparer

        Public Enum SortOrder
            SequenceAsc = 0
            WidthDesc = 1
        End Enum

        Private _SortOrder As SortOrder

        Public Sub New(ByVal pSortOrder As SortOrder)
            _SortOrder = pSortOrder
        End Sub


        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Select Case _SortOrder
                Case SortOrder.SequenceAsc
                    Compare = (CType(x, RowStatisticBar.CharacterItem)).Sequence.CompareTo((CType(y, RowStatisticBar.CharacterItem)).Sequence)
                Case SortOrder.WidthDesc
                    ' The operands are swapped so the widest element comes first, while
                    ' SequenceAsc restores the original left-to-right order.
                    Compare = (CType(y, RowStatisticBar.CharacterItem)).Width.CompareTo((CType(x, RowStatisticBar.CharacterItem)).Width)
                Case Else
                    Compare = (CType(x, RowStatisticBar.CharacterItem)).Sequence.CompareTo((CType(y, RowStatisticBar.CharacterItem)).Sequence)
            End Select

        End Function

    End Class

    ''' <summary>
    ''' Copies references, not Item objects. Because Item is a class, later changes to an Item's
    ''' fields also show through ItemsBackup. Only adding, removing or reordering entries in Items
    ''' is undone by RestoreItems.
    ''' </summary>
    Public Sub BackupItems()
        Dim lIndex As Integer
        Dim lItem As Item

        ItemsBackup.Clear()
        For lIndex = 0 To Items.Count - 1
            lItem = CType(Items.Item(lIndex), Item)
            ItemsBackup.Add(lItem)
        Next lIndex
    End Sub

    ''' <summary>
    ''' Replaces Items with the backed-up entries in their saved order. ItemsBackup is left as it
    ''' is, so the same snapshot can be restored again after each trial.
    ''' </summary>
    Public Sub RestoreItems()
        Dim lIndex As Integer
        Dim lItem As Item

        Items.Clear()
        For lIndex = 0 To ItemsBackup.Count - 1
            lItem = CType(ItemsBackup.Item(lIndex), Item)
            Items.Add(lItem)
        Next lIndex
    End Sub


    ''' <summary>
    ''' If the two rows overlap vertically ([Y1,Y2] ranges meet), they are ordered left to right by
    ''' X1. Otherwise the higher row comes first, with X1 breaking ties. For example, a row spanning
    ''' Y 10 to 20 at X1 50 sorts after one spanning Y 15 to 30 at X1 5.
    ''' </summary>
    Public Function CompareTo(ByVal pObject As Object) As Integer Implements IComparable.CompareTo
        Dim lStatistic As RowStatisticBar = CType(pObject, RowStatisticBar)

        ' Returns equal when the top-left corners match, before any overlap test.
        If lStatistic.X1 = X1 AndAlso lStatistic.Y1 = Y1 Then Return 0

        If lStatistic.Y2 >= Y1 AndAlso lStatistic.Y1 <= Y2 Then
            If lStatistic.X1 < X1 Then Return 1
            If lStatistic.X1 > X1 Then Return -1
        End If

        If lStatistic.Y1 < Y1 Then Return 1
        If lStatistic.Y1 > Y1 Then Return -1
        If lStatistic.X1 < X1 Then Return 1
        If lStatistic.X1 > X1 Then Return -1

        Return 0
    End Function

End Class

''' <summary>
''' Top-level comparer with the same two orders as the nested RowStatisticBar.CharacterItemSort. It
''' also expects RowStatisticBar.CharacterItem objects.
''' </summary>
Public Class CharacterItemSort
    Implements IComparer

    Public Enum SortOrder
        SequenceAsc = 0
        WidthDesc = 1
    End Enum

    Private _SortOrder As SortOrder

    Public Sub New(ByVal pSortOrder As SortOrder)
        _SortOrder = pSortOrder
    End Sub


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Select Case _SortOrder
            Case SortOrder.SequenceAsc
                Compare = (CType(x, RowStatisticBar.CharacterItem)).Sequence.CompareTo((CType(y, RowStatisticBar.CharacterItem)).Sequence)
            Case SortOrder.WidthDesc
                ' Swapped operands give widest-first order, and an unknown order value falls back
                ' to ascending sequence.
                Compare = (CType(y, RowStatisticBar.CharacterItem)).Width.CompareTo((CType(x, RowStatisticBar.CharacterItem)).Width)
            Case Else
                Compare = (CType(x, RowStatisticBar.CharacterItem)).Sequence.CompareTo((CType(y, RowStatisticBar.CharacterItem)).Sequence)
        End Select

    End Function

End Class
