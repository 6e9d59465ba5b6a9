Option Explicit On 

Imports System
Imports System.Windows.Forms

''' <summary>
''' Holds one character map as MapItem entries in mMapList, with language, case, description and
''' code page settings. The ArrayList is the single store: MapItems exposes it as a typed array for
''' XML, and MapList exposes the same list to code. The editing methods change a ListView and the
''' list at the same index, so row index and list index must stay equal.
''' </summary>
<System.Serializable()> Public NotInheritable Class Mapping
	Public LanguageType As LanguageType
	Public CaseType As CaseType
	Public Description As String = ""
	Public CodePage As String = ""

    'Private Variables
    Private mOutputNodes As Integer
    Private mFileName As String = ""
	''' <summary>
	''' Public and the same object that MapList returns. Assigning through MapList or MapItems
	''' replaces the store rather than copying into it.
	''' </summary>
	Public mMapList As New ArrayList

	Public Sub New()
		MyBase.New()
		'Initialize
        mMapList.Clear()
	End Sub
    ''' <summary>
    ''' Builds pOutputNodes blank items whose TargetOutput runs from zero, for example 3 gives items
    ''' with TargetOutput 0, 1 and 2.
    ''' </summary>
    Public Sub New(pOutputNodes As Integer)
        MyBase.New()
        mOutputNodes = pOutputNodes
        SetMapList(mOutputNodes)
    End Sub

	Public ReadOnly Property FileName() As String
		Get
            Return mFileName
		End Get
	End Property
    ' Serializable array of MapItems
    <Xml.Serialization.XmlElement()> Public Property MapItems() As MapItem()
        'When Serializing
        Get
            ' ToArray with a type gives a real MapItem array, so the DirectCast succeeds. The
            ' array is new each call, but its elements are the same MapItem objects held in the
            ' list.
            Dim Items As Array = mMapList.ToArray(GetType(MapItem))
            Return DirectCast(Items, MapItem())
        End Get
        Set(value As MapItem())
            'When Deserializing
            mMapList = New ArrayList(value)
        End Set
    End Property
    'Serializable arraylist
    <Xml.Serialization.XmlIgnore()> Public Property MapList() As ArrayList
        'When Serializing
        Get
            Return mMapList
        End Get
        Set(value As ArrayList)
            'When Deserializing
            mMapList = value
        End Set
    End Property

	''' <summary>
	''' Linear search that returns the first item with a matching CodeValue. When nothing matches it
	''' returns a new blank MapItem rather than Nothing. The count is re-read each call because the
	''' list can be replaced through MapList or MapItems.
	''' </summary>
	Public Function GetMapItem(pCodeValue As Integer) As MapItem
		Dim CodeChart As MapItem
        mOutputNodes = mMapList.Count
		For i As Integer = 0 To mOutputNodes - 1
			CodeChart = CType(mMapList(i), MapItem)
			If CodeChart.CodeValue = pCodeValue Then
                Return CodeChart
			End If
		Next
		Return New MapItem
	End Function
	''' <summary>
	''' Each entry reads as TargetOutput, a space, then the description, for example "5 " followed
	''' by the description text.
	''' </summary>
	Public Sub SetComboBox(pList As ComboBox)
		Dim CodeChart As MapItem
        mOutputNodes = mMapList.Count
		pList.Items.Clear()
		For i As Integer = 0 To mOutputNodes - 1
			CodeChart = CType(mMapList(i), MapItem)
			pList.Items.Add(CodeChart.TargetOutput.ToString & " " & CodeChart.CodeDescription)
		Next
	End Sub

	'RuleList Subroutine
	Public Sub SetListView(pList As ListView)
        ' Rebuilds the view so that row i is list item i. The columns are position, ID, decimal
        ' code, hex code, character and description, for example CodeValue 65 gives "065" and
        ' "41".
        mOutputNodes = mMapList.Count
		Dim CodeChart As MapItem
		Dim Item As ListViewItem
        pList.Items.Clear()
        pList.Refresh()
        For i As Integer = 0 To mOutputNodes - 1
            CodeChart = CType(mMapList(i), MapItem)
            Item = New ListViewItem(i.ToString("000"))
            Item.SubItems.Add(CodeChart.ID.ToString("000"))
            Item.SubItems.Add(CodeChart.CodeValue.ToString("000"))
            Item.SubItems.Add(CodeChart.CodeValue.ToString("X"))
            Item.SubItems.Add(CodeChart.CodeChar)
            Item.SubItems.Add(CodeChart.CodeDescription)
            pList.Items.Add(Item)
        Next
	End Sub

	''' <summary>
	''' Text is the three-digit code, the character and the description. Insert at i on a cleared
	''' list is the same as appending in list order.
	''' </summary>
	Public Sub SetListBox(pList As CheckedListBox)
        mOutputNodes = mMapList.Count
		Dim CodeChart As MapItem
		Dim Item As String = ""
        pList.Items.Clear()
        For i As Integer = 0 To mOutputNodes - 1
            CodeChart = CType(mMapList(i), MapItem)
            Item = CodeChart.CodeValue.ToString("000") + " " + CodeChart.CodeChar + " " + CodeChart.CodeDescription
            pList.Items.Insert(i, Item)
        Next
	End Sub

	''' <summary>
	''' Same text and order as the CheckedListBox overload.
	''' </summary>
	Public Sub SetListBox(pList As ListBox)
        mOutputNodes = mMapList.Count
		Dim CodeChart As MapItem
		Dim Item As String = ""
        pList.Items.Clear()
        For i As Integer = 0 To mOutputNodes - 1
            CodeChart = CType(mMapList(i), MapItem)
            Item = CodeChart.CodeValue.ToString("000") + " " + CodeChart.CodeChar + " " + CodeChart.CodeDescription
            pList.Items.Insert(i, Item)
        Next
	End Sub

    ''' <summary>
    ''' Discards all existing items. ID reads TargetOutput, so the new items get IDs 0 to
    ''' pOutputNodes-1.
    ''' </summary>
    Public Sub SetMapList(pOutputNodes As Integer)
        Dim Items As Integer = pOutputNodes
        Dim MapItem As MapItem
        mMapList.Clear()

        For i As Integer = 0 To Items - 1
            MapItem = New MapItem
            MapItem.TargetOutput = i
            mMapList.Add(MapItem)
        Next
    End Sub

	''' <summary>
	''' Needs a selected row, because SelectedIndices(0) throws when nothing is selected. The new
	''' item goes just after the selected row in both the view and the list.
	''' </summary>
	Public Sub InsertMapItem(pList As ListView)
		''Get new ID
		Dim NextID As Integer = pList.SelectedIndices(0) + 1
		Dim NewID As Integer = -1

        mOutputNodes = mMapList.Count
        Dim CodeChart As MapItem
        ' Finds the largest ID plus one. For IDs 0, 3 and 1, NewID becomes 1, then 4, and stays 4.
        ' With an empty list NewID stays -1.
        For i As Integer = 0 To mOutputNodes - 1
            CodeChart = CType(mMapList(i), MapItem)
            If CodeChart.ID >= NewID Then
                NewID = CodeChart.ID + 1
            End If
        Next
        CodeChart = New MapItem
        CodeChart.ID = NewID
        Dim Item As New ListViewItem(CodeChart.ID.ToString("000"))
        Item.SubItems.Add(CodeChart.ID.ToString("000"))
        Item.SubItems.Add(CodeChart.CodeValue.ToString("000"))
        Item.SubItems.Add(CodeChart.CodeValue.ToString("X"))
        Item.SubItems.Add(CodeChart.UnicodeCharacter)
        Item.SubItems.Add(CodeChart.CodeDescription)
        pList.Items.Insert(NextID, Item)
        mMapList.Insert(NextID, CodeChart)
        Item.Selected = True

    End Sub

    ''' <summary>
    ''' Removes the same index from the list and the view, then selects the row that moved into that
    ''' slot. If the last row was removed, it selects the row before it. For example, removing index
    ''' 4 of 5 leaves 4 rows, so index 3 is selected.
    ''' </summary>
    Public Sub RemoveMapItem(pList As ListView)
        Dim CurrRuleID As Integer = pList.SelectedIndices(0)
        mMapList.RemoveAt(CurrRuleID)
        pList.Items.RemoveAt(CurrRuleID)
        If pList.Items.Count = 0 Then Exit Sub
        If pList.Items.Count <= CurrRuleID Then
            pList.Items(CurrRuleID - 1).Selected = True
        Else
            pList.Items(CurrRuleID).Selected = True
        End If

    End Sub

    Public Sub MoveDownMapItem(pList As ListView) ' moves the item to index + 1
        Dim SelectedIndex As Integer = pList.SelectedIndices(0)
        ' The last row cannot move down, so nothing changes.
        If SelectedIndex >= pList.Items.Count - 1 Then Exit Sub

        ' Moves the item in the list first, then the same ListViewItem in the view, so both stay
        ' in the same order.
        Dim TempCode As MapItem = DirectCast(mMapList(SelectedIndex), MapItem)
        mMapList.RemoveAt(SelectedIndex)
        mMapList.Insert(SelectedIndex + 1, TempCode)

        Dim Item As ListViewItem = pList.Items(SelectedIndex)
        pList.Items.RemoveAt(SelectedIndex)
        pList.Items.Insert(SelectedIndex + 1, Item)
    End Sub

    Public Sub MoveUpMapItem(pList As ListView) ' moves the item to index - 1
        Dim SelectedIndex As Integer = pList.SelectedIndices(0)
        ' The first row cannot move up.
        If SelectedIndex = 0 Then Exit Sub

        Dim TempCode As MapItem = DirectCast(mMapList(SelectedIndex), MapItem)
        mMapList.RemoveAt(SelectedIndex)
        mMapList.Insert(SelectedIndex - 1, TempCode)

        Dim Item As ListViewItem = pList.Items(SelectedIndex)
        pList.Items.RemoveAt(SelectedIndex)
        pList.Items.Insert(SelectedIndex - 1, Item)
    End Sub

End Class

''' <summary>
''' Saves a Mapping to a file and reads it back with the binary formatter. The file name is checked
''' against c.pc or c.po, and failures are rethrown as new exceptions that carry c-prefixed
''' messages.
''' </summary>
Public NotInheritable Class MappingSerialize

    ''' <summary>
    ''' Replaced by a new Mapping at the start of every read, so nothing carries over from an
    ''' earlier call.
    ''' </summary>
    Private mMapping As New Mapping()

    ' Only these types can be loaded from a map file.
    Private Shared ReadOnly mMapTypes As Type() = {GetType(Mapping), GetType(MapItem), GetType(ArrayList), _
        GetType(LanguageType), GetType(CaseType), GetType(Object())}

    ' Saves the Mapping to a file
    Public Sub SaveToFile(pMapping As Mapping, pFileName As String)
        ' The outer Catch replaces every failure, including the c.pe exception thrown for a wrong
        ' name, with a c.pg exception. The original message is lost.
        Try
            ' Sort uses MapItem.CompareTo, so items are ordered by CodeValue. Items with equal
            ' codes may end up in any order.
            pMapping.MapList.Sort()
            ' Fix the targets
            For i As Integer = 0 To pMapping.MapItems.Length - 1
                Dim CodeChart As MapItem = pMapping.MapItems(i)
                CodeChart.TargetOutput = i
            Next

            ' The name is upper-cased before it is compared with c.pc.
            If pFileName.ToUpper.EndsWith(c.pc) = True Then
                ' FileMode.Create overwrites an existing file.
                Dim stream As System.IO.Stream = New System.IO.FileStream(pFileName, IO.FileMode.Create)
                Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                Try
                    formatter.Serialize(stream, pMapping)
                Finally
                    stream.Close()
                End Try
            Else
                Throw New Exception(c.pe)
            End If
        Catch
            Throw New Exception(c.pg)
        End Try
    End Sub

    ' Reads a Mapping from file
    Public Function ReadFromFile(pFileName As String) As Mapping
        mMapping = New Mapping()
        Try
            Dim stream As System.IO.Stream = New System.IO.FileStream(pFileName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            ' Deserialisation is limited by the binder given mMapTypes.
            formatter.Binder = New AllowedTypesBinder("map", mMapTypes)
            Try
                mMapping = DirectCast(formatter.Deserialize(stream), Mapping)
            Finally
                stream.Close()
            End Try
            If mMapping Is Nothing Then Throw New Exception(c.pi)
            If mMapping.MapList Is Nothing Then Throw New Exception(c.pk)
            Return mMapping
        Catch ex As Exception
            ' The rethrown message is c.pm followed by the inner message.
            Throw New Exception(c.pm + ex.Message)
        End Try
    End Function

    ' Reads a Mapping from file for specific CaseType
    Public Function ReadFromFile(pFileName As String, pCaseType As Integer) As Mapping
        ' Reads the file, then keeps only the items whose NetworkType equals pCaseType. When
        ' pCaseType equals CaseType.AllCharacters it keeps every item. Kept items are renumbered
        ' from 0 in file order, for example matches at positions 1 and 4 get IDs 0 and 1.
        mMapping = New Mapping()
        Try
            ' This name check does not upper-case. A name that fails it returns an empty Mapping
            ' instead of throwing.
            If pFileName.EndsWith(c.po) = True Then
                Dim stream As System.IO.Stream = New System.IO.FileStream(pFileName, IO.FileMode.Open, IO.FileAccess.Read)
                Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Binder = New AllowedTypesBinder("map", mMapTypes)
                Dim lTempMappings As Mapping
                Try
                    lTempMappings = DirectCast(formatter.Deserialize(stream), Mapping)
                Finally
                    stream.Close()
                End Try
                Dim CodeChart As MapItem
                Dim Items As Integer = lTempMappings.MapList.Count
                Dim id As Integer = 0
                For i As Integer = 0 To Items - 1
                    CodeChart = DirectCast(lTempMappings.MapList(i), MapItem)
                    If Convert.ToInt32(CodeChart.NetworkType) = pCaseType OrElse pCaseType = CaseType.AllCharacters Then
                        CodeChart.ID = id
                        mMapping.MapList.Add(CodeChart)
                        id += 1
                    End If
                Next
            End If
            Return mMapping
        Catch
            ' Any failure here becomes a c.pq exception without the inner message.
            Throw New Exception(c.pq)
        End Try
    End Function

End Class

''' <summary>
''' One map entry: a code value, its output position, a description, and integer and boolean rule
''' fields. Entries are ordered by CodeValue.
''' </summary>
<System.Serializable()> Public NotInheritable Class MapItem
    Implements IComparable
    ' Public Properties
    Public CodeValue As Integer
    ''' <summary>
    ''' Also read and written through the ID property, so ID and TargetOutput are one value.
    ''' </summary>
    Public TargetOutput As Integer
    Public CodeChar As String = ""
    Public CodeDescription As String = BribeDor.c.ps
    Public Parts As Integer = 1
    ''' <summary>
    ''' Defaults to CaseType.AllCharacters, the same value that makes the filtered ReadFromFile keep
    ''' every item.
    ''' </summary>
    Public NetworkType As CaseType = CaseType.AllCharacters

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Rules
    ' Rule "Less Than"
    Public Holes As Integer
	Public CustomRule2 As Integer
	Public NotUsed2 As Integer
	Public MinVerticalBreaks As Integer
	Public MinHorizontalBreaks As Integer
	Public NumberOfDots As Integer

	' Rule "Boolean"
    Public Disable As Boolean
    Public Disjoint As Boolean

    Public TopHalf As Boolean
    Public BottomHalf As Boolean

    Public FlangeTopLeft As Boolean
    Public StemTop As Boolean
    Public StemBottom As Boolean
    Public FlangeTopRight As Boolean
    Public FlangeBottomLeft As Boolean

    Public HoleTop As Boolean
    Public HoleBottom As Boolean
    Public HoleMiddle As Boolean

    Public HorizontalLine As Boolean
    Public VerticalLine As Boolean

    Public IsForeign As Boolean
    Public FlangeBottomRight As Boolean

    Public DotTop As Boolean
    Public DotBottom As Boolean

    Public ZoneAPrefix As Boolean
    Public ZoneA As Boolean
    Public ZoneB As Boolean
    Public ZoneC As Boolean

    ' Rule "Has Twin" 
    ' Enabled
    Public HasTwin As Boolean
    ' Character Code Point
    Public Twin1 As Integer
    Public Twin2 As Integer
	Public Twin3 As Integer

    ' New Bottom RuleSet
    Public StemBottomNot As Boolean
    Public StemTopNot As Boolean

	''' <summary>
	''' For example, CodeValue 65 gives "065 : " followed by the description.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.CodeValue.ToString("000") & " : " & Me.CodeDescription
	End Function

    ''' <summary>
    ''' An argument that is not a MapItem causes an exception from DirectCast. Nothing causes an
    ''' exception when CodeValue is read.
    ''' </summary>
    Private Function IComparable_CompareTo(a As Object) As Integer Implements IComparable.CompareTo
        Dim obj As MapItem = DirectCast(a, MapItem)

        If Me.CodeValue > obj.CodeValue Then
            Return 1
        End If

        If Me.CodeValue < obj.CodeValue Then
            Return -1
        End If

        Return 0
    End Function

    ' Public Properties
    Public Property ID() As Integer
        Get
            ' No separate storage, so renumbering in SaveToFile and ID assignment in ReadFromFile
            ' both overwrite TargetOutput.
            Return Me.TargetOutput
        End Get
        Set(value As Integer)
            Me.TargetOutput = value
        End Set
    End Property

    ''' <summary>
    ''' A shallow copy. Every field is a value type or an immutable string, so the copy does not
    ''' share mutable state.
    ''' </summary>
    Public Function Clone() As MapItem
        Return DirectCast(Me.MemberwiseClone, MapItem)
    End Function

    Public ReadOnly Property UnicodeCharacter() As String
        Get
            ' Convert.ToChar throws OverflowException for values outside 0 to 65535, so a negative
            ' CodeValue throws here.
            Return Convert.ToChar(Me.CodeValue).ToString
        End Get
    End Property
    Public ReadOnly Property UnicodeHexadecimal() As String
        Get
            ' The hex is not zero-padded, for example 65 gives "U+41".
            Return "U+" & Me.CodeValue.ToString("X")
        End Get
    End Property
    Public ReadOnly Property Hexidecimal() As String
        Get
            Return Me.CodeValue.ToString("X")
        End Get
    End Property

    Public Property DotConfigurationType() As DotType
        Get
            ' The enum is stored as the integer NumberOfDots, and CType does not check that the
            ' integer is a defined DotType value.
            Return CType(NumberOfDots, DotType)
        End Get
        Set(value As DotType)
            NumberOfDots = Convert.ToInt32(value)
        End Set
    End Property

    Public Property CustomRuleType() As RuleType
        Get
            ' Reads CustomRule, the backing field declared at the end of the class.
            Return CType(CustomRule, RuleType)
        End Get
        Set(value As RuleType)
            CustomRule = Convert.ToInt32(value)
        End Set
    End Property

    Public Property CustomRuleType2() As RuleType
        Get
            Return CType(CustomRule2, RuleType)
        End Get
        Set(value As RuleType)
            CustomRule2 = Convert.ToInt32(value)
        End Set
    End Property

    Public CustomRule As Integer
End Class
