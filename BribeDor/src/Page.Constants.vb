Partial Public Class Page

    ' Messages of the registration check and of the layout stages; each failing stage puts its
    ' message in front of the inner exception's message.
    Private Const ER_REG_0001 As String = "Registration check failed."
    Private Const ER_REG_BASE As String = "Page: sections could not be calculated. "
    Private Const ER_CaR_BASE As String = "Page: rows could not be calculated. "
    Private Const ER_CaR_ROW_0001 As String = "Page: rows could not be merged. "
    Private Const ER_CaR_ROW_0002 As String = "Page: rows could not be merged (second pass). "
    Private Const ER_CaR_ROW_SECTION As String = "Page: row dimensions could not be calculated. "
    Private Const ER_Words_BASE As String = "Page: words could not be calculated. "
    Private Const ER_Words_CDim As String = "Page: word dimensions could not be calculated. "
    Private Const ER_Columns_Merge As String = "Page: columns could not be merged. "
    Private Const ER_Columns_MergeList As String = "Page: the column list could not be merged. "
    Private Const ER_Columns_Filter As String = "Page: columns could not be filtered by word margin. "
    Private Const ER_Columns_Remove As String = "Page: deleted columns could not be removed. "
    Private Const ER_Columns_Top As String = "Page: column tops could not be calculated. "
    Private Const ER_Columns_Bottom As String = "Page: column bottoms could not be calculated. "
    Private Const ER_Columns_BoxMargin As String = "Page: column margins could not be set. "

    ' Debug output of the layout stages (PrintDebugMessage adds the time).
    Private Const DebugMessage_0001 As String = "CalculateSections start"
    Private Const DebugMessage_0002 As String = "CalculateSections end"
    Private Const DebugMessage_0006 As String = "CalculateRows start"
    Private Const DebugMessage_0007 As String = "CalculateRows end"
    Private Const DebugMessage_0008 As String = "CalculateWords start"
    Private Const DebugMessage_0009 As String = "CalculateWords end"
    Private Const DebugMessage_0010 As String = "CalculateColumns start"
    Private Const DebugMessage_0011 As String = "CalculateColumns end"
    Private Const DebugMessage_0010a As String = "CalculateColumns_Obsolete start"
    Private Const DebugMessage_0010b As String = "CalculateColumns_Obsolete end"

    ' Commands of CalculateWordsHistogram besides "GET".
    Private Const HistogramInitialize As String = "INIT"
    Private Const HistogramDump As String = "DUMP"

    Private Const DateTimeFormat As String = "HH:mm:ss.fff"

    ' Ends every section in the text output (ToStringColumn, ToStringRow).
    Private Const ColumnMarker As String = vbLf
    Private Const SectionMarker As String = vbLf

    ''' <summary>
    ''' Row orders that DBG passes to SectionRowSort; rows of a column by their left edge.
    ''' </summary>
    Public Enum SECTION_ROW_SORT
        BY_COL_X0_Y0_X1_Y1 = SectionRowSort.SortOrder.X0
    End Enum

    ' Label prefix of Section.ToString.
    Private Const SectionToString As String = "Section "

End Class
