''' <summary>
''' Character set editor: lists the all-set character map in the caller's ListView with a check
''' box per character (checked = enabled) and writes the check states back into the map file.
''' Disabled characters are disqualified by the networks.
''' </summary>
Public Class Manager

    Private mDBG As DBG
    Private mAllCharacterMapPathFile As String = ""

    Public Sub New(ByVal pDBG As DBG)
        mDBG = pDBG
    End Sub

    Public Property AllCharacterMapPathFile() As String
        Get
            Return mAllCharacterMapPathFile
        End Get
        Set(ByVal value As String)
            mAllCharacterMapPathFile = value
        End Set
    End Property

    Public Sub GetCharacterSet(ByVal pListView As ListView)
        Dim lMapping As Mapping = New MappingSerialize().ReadFromFile(mAllCharacterMapPathFile)
        Dim lItem As ListViewItem
        mDBG.InitializeListViewMapping(pListView)
        mDBG.SetListViewHeadersMapping(pListView)
        For Each lMapItem As MapItem In lMapping.MapList
            lItem = New ListViewItem(lMapItem.CodeValue.ToString("000"))
            lItem.SubItems.Add(lMapItem.UnicodeHexadecimal)
            lItem.SubItems.Add(lMapItem.Hexidecimal)
            lItem.SubItems.Add(Convert.ToString(lMapItem.CodeValue, 2))
            lItem.SubItems.Add(lMapItem.CodeChar & " " & lMapItem.CodeDescription)
            lItem.Tag = lMapItem.CodeValue
            lItem.Checked = Not lMapItem.Disable
            pListView.Items.Add(lItem)
        Next
    End Sub

    Public Sub SetCharacterSet(ByVal pListView As ListView)
        Dim lSerialize As New MappingSerialize
        Dim lMapping As Mapping = lSerialize.ReadFromFile(mAllCharacterMapPathFile)
        For Each lItem As ListViewItem In pListView.Items
            For Each lMapItem As MapItem In lMapping.MapList
                If lMapItem.CodeValue = CInt(lItem.Tag) Then lMapItem.Disable = Not lItem.Checked
            Next
        Next
        lSerialize.SaveToFile(lMapping, mAllCharacterMapPathFile)
    End Sub

End Class
