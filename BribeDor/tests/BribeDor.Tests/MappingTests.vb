Imports Xunit

''' <summary>
''' Character set and map editing: the map list view, moving items, and the check-box character
''' set of Manager.
''' </summary>
Public Class MappingTests

    <Fact>
    Public Sub MoveUpAndMoveDownGoTheirWay()
        Dim lMapping As Mapping = MapOf("ABC")
        Dim lList As New ListView
        lList.CreateControl() ' selection needs the control's handle under Mono
        lMapping.SetListView(lList)

        lList.Items(1).Selected = True
        lMapping.MoveUpMapItem(lList)
        Assert.Equal("BAC", String.Concat(lMapping.MapItems.Select(Function(m) m.CodeChar)))
        Assert.Equal("B", lList.Items(0).SubItems(4).Text)

        lList.SelectedItems.Clear()
        lList.Items(1).Selected = True
        lMapping.MoveDownMapItem(lList)
        Assert.Equal("BCA", String.Concat(lMapping.MapItems.Select(Function(m) m.CodeChar)))
    End Sub

    <Fact>
    Public Sub CharacterSetListsEnabledCharactersChecked()
        Dim lMapping As Mapping = MapOf("AB")
        CType(lMapping.MapList(1), MapItem).Disable = True
        Dim lManager As New Manager(New DBG(Z))
        lManager.AllCharacterMapPathFile = WriteMap(lMapping)
        Dim lList As New ListView

        lManager.GetCharacterSet(lList)

        Assert.True(lList.CheckBoxes)
        Assert.Equal(5, lList.Columns.Count)
        Assert.Equal(2, lList.Items.Count)
        Assert.Equal("065", lList.Items(0).Text)
        Assert.True(lList.Items(0).Checked)
        Assert.False(lList.Items(1).Checked)
    End Sub

    <Fact>
    Public Sub MapFileIsReadWhole()
        Dim lMapping As Mapping = MapOf("A1")
        CType(lMapping.MapList(0), MapItem).NetworkType = CaseType.UpperCase
        CType(lMapping.MapList(1), MapItem).NetworkType = CaseType.Numeric
        Dim lFile As String = WriteMap(lMapping)

        Dim lAll As Mapping = New MappingSerialize().ReadFromFile(lFile)

        Assert.Equal(2, lAll.MapList.Count)
        Assert.Equal(AscW("1"c), lAll.GetMapItem(AscW("1"c)).CodeValue)
        Assert.Equal(0, lAll.GetMapItem(AscW("Z"c)).CodeValue)
    End Sub

End Class
