' Pairs an element with the elements it should join, and holds the status enums that elements and
' merge entries share. Page.CalculateColumnsMerge fills MergeElement.
Partial Public Class Page

    Public Class MergeElement

        Public Sub New(ByVal pElement As Page.ElementX)
            ID = pElement.ID
            Element = pElement
        End Sub

        Public ID As Integer
        Public Element As Page.ElementX
        Public MergedElement As Page.ElementX
        Public Status As Page.Element_Status

        Public ElementList As New ArrayList
    End Class

    Public Enum Element_Status
        Parsed
        Filtered
        Deleted
        [Error]
    End Enum

    Public Enum Element_Processing
        Item
        Heading
        Remove
    End Enum

    Public Enum Element_Merge_Status
        Normal
        ''' <summary>
        ''' Unmerged and Normal share the value 0, so both names match a default status.
        ''' </summary>
        Unmerged = Normal
        Merged
    End Enum

End Class
