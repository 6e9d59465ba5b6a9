''' <summary>
''' Keeps a layered network's sizes, bias, learning rate and error threshold, together with three
''' lists of ND nodes: input nodes, layers (LY objects whose NodeList holds ND) and output nodes.
''' Callers push a pattern into the input node values, one character or one bit per node, and read
''' the output node values back to pick a winning index. Per-output descriptions can steer that
''' choice: blank or "I" keeps an output eligible and "X" excludes it. Targets are set one-hot
''' across the outputs, and the layer nodes' link weights can be written to XML through a DataSet
''' once INVALID is cleared.
''' </summary>
Public Class Network

	''' <summary>
	''' Starts True, and SaveNetworkToXMLFilex writes nothing while it stays True; being Protected,
	''' only this class or a derived one can clear it.
	''' </summary>
	Protected INVALID As Boolean = True
	' Node Constants
	Public Const INPUT_NODE_TYPE As Integer = 1
	Public Const LAYER_NODE_TYPE As Integer = 2
	Public Const OUTPUT_NODE_TYPE As Integer = 3
	Public Const TARGET_NODE_TYPE As Integer = 4
	Public Const BIAS_NODE_TYPE As Integer = 5

	' Network Definition variables
	Protected mNetworkType As Integer
	Protected mNetworkTableName As String = c.NT.Table_Name
	Protected mSampleTableName As String = c.ST.Table_Name
	Protected mTotalInputNodes As Integer
	Protected mTotalOutputNodes As Integer
	Protected mTotalHiddenLayers As Integer
	Protected mTotalHiddenNodesPerLayer As Integer
	Protected mBiasValue As Double
	Protected mLearningRate As Double
	Protected mErrorThreshHold As Double

	' Network Data struictures
	Protected mInputNodeList As New ArrayList
	Protected mLayerList As New ArrayList
	Protected mOutputNodeList As New ArrayList
	Protected mSampleList As New ArrayList
	Protected UT As New Utilities

	''' <summary>
	''' Both start at 999; NetworkError is read-only from outside, so only this class or a derived
	''' one changes mNetworkError, while callers may set TotalNetworkError.
	''' </summary>
	Protected mNetworkError As Double = 999
	Protected mTotalNetworkError As Double = 999

	' Masks to enable setting of individual bits in a byte
	Dim cBitmask() As Byte = New Byte() {&H80, &H40, &H20, &H10, &H8, &H4, &H2, &H1}

	Public Sub New()

	End Sub

	''' <summary>
	''' Records the sizes and bias only; no nodes or layers are created, so the node lists stay
	''' empty until they are filled.
	''' </summary>
	Public Sub New(ByVal pTotalInputNodes As Integer, ByVal pTotalHiddenLayers As Integer, _
	   ByVal pTotalHiddenNodesPerLayer As Integer, ByVal pTotalOutputNodes As Integer, ByVal pBiasValue As Double)

		mTotalInputNodes = pTotalInputNodes
		mTotalOutputNodes = pTotalOutputNodes
		mTotalHiddenLayers = pTotalHiddenLayers
		mTotalHiddenNodesPerLayer = pTotalHiddenNodesPerLayer
		mBiasValue = pBiasValue
	End Sub

	Protected Function SetDataColumnNames(ByVal pTableName As String) As DataColumn()

		' VB's Dim with upper bound 7 gives eight columns; index 4 is Double, index 7 is String
		' and the rest are Int32.
		Dim lColumnNames(7) As DataColumn

		lColumnNames(0) = New DataColumn(c.NT.Network_Layer_Count, GetType(System.Int32))
		lColumnNames(1) = New DataColumn(c.NT.Node_Input_Count_or_Workspace_Count, GetType(System.Int32))
		lColumnNames(2) = New DataColumn(c.NT.Node_Hidden_Layer_Count_or_Param_Height, GetType(System.Int32))
		lColumnNames(3) = New DataColumn(c.NT.Node_Layer_Nodes_or_Param_Width, GetType(System.Int32))
		lColumnNames(4) = New DataColumn(c.NT.Node_Output_Count_or_Param_Threshold, GetType(System.Double))
		lColumnNames(5) = New DataColumn(c.NT.Network_Bias, GetType(System.Int32))
		lColumnNames(6) = New DataColumn(c.NT.Network_Type, GetType(System.Int32))
		lColumnNames(7) = New DataColumn(c.NT.NWHDR_or_Label, GetType(System.String))


		Return lColumnNames

	End Function

	''' <summary>
	''' Writes one header row and then one row per node, in layer order and then node order within
	''' each layer.
	''' </summary>
	Public Sub SaveNetworkToXMLFilex(ByVal pFileName As String)

		If INVALID Then Exit Sub
		Dim lComma As String = ""

		Dim lCurrentLayer As LY
		Dim lNodeList As New ArrayList
		Dim lCurrentNode As ND
		Dim lFirstRow As DataRow

		Dim lNetTable As New DataTable(mNetworkTableName)
		Dim lColumnNames() As DataColumn = SetDataColumnNames(mNetworkTableName)
		lNetTable.Columns.AddRange(lColumnNames)

		'// Create Network Definition row
		lFirstRow = lNetTable.NewRow
		' The -1 markers let a reader tell the header row apart from node rows, which carry node
		' keys counting up from 0 and the type constants above.
		lFirstRow(c.NT.Node_Layer) = -1
		lFirstRow(c.NT.Node_Type) = -1

		' With 64 inputs, 2 hidden layers, 10 nodes per layer, 4 outputs, bias 1 and type 0, this
		' gives "64/2/10/4/1/0/", the same slash-terminated style ND uses for weights.
		lComma = CStr(mTotalInputNodes) + "/" + CStr(mTotalHiddenLayers) + "/" + CStr(mTotalHiddenNodesPerLayer) + _
						  "/" + CStr(mTotalOutputNodes) + "/" + mBiasValue.ToString + "/" + CStr(mNetworkType) + "/"
		lFirstRow(c.NT.Network_Data) = lComma
		lNetTable.Rows.Add(lFirstRow)

		' Then create each node row
		Dim lLayerIndex, lNodeIndex As Integer
		' Only nodes held in mLayerList are written; entries in the input and output lists appear
		' only if they also sit in a layer's NodeList.
		For lLayerIndex = 0 To mLayerList.Count - 1
			lCurrentLayer = CType(mLayerList.Item(lLayerIndex), LY)
			lNodeList = lCurrentLayer.NodeList
			For lNodeIndex = 0 To lNodeList.Count - 1
				lCurrentNode = CType(lNodeList.Item(lNodeIndex), ND)
				lFirstRow = lNetTable.NewRow
				lFirstRow(c.NT.Node_Type) = lCurrentNode.NodeType
				' The Node_Layer column of a node row holds the node's key, not its NodeLayer
				' value.
				lFirstRow(c.NT.Node_Layer) = lCurrentNode.NodeKey
				' The weight string can be read back by ExpandLinkWeightList on a node that has
				' the same number of links.
				lFirstRow(c.NT.Node_Network_Input_Value) = lCurrentNode.CompressLinkWeightList
				lNetTable.Rows.Add(lFirstRow)
			Next lNodeIndex
		Next lLayerIndex

		Dim lNetDataSet As New DataSet(mNetworkTableName)
		lNetDataSet.Tables.Add(lNetTable)
		lNetDataSet.WriteXml(pFileName)


	End Sub

#Region "Branches"

	''' <summary>
	''' Each input node reads one character: "0" gives 0 and any other character gives 1, so "1x0"
	''' gives 1, 1, 0. A string shorter than mTotalInputNodes makes Substring throw, and extra
	''' characters are ignored.
	''' </summary>
	Public Sub InputOneBitPatternToNetwork(ByVal pBitmap As String)

		Dim lCurrentNode As ND
		Dim lNodeIndex As Integer

		For lNodeIndex = 0 To mTotalInputNodes - 1 ' Load one row:A, B, C, D, E 
			lCurrentNode = CType(mInputNodeList.Item(lNodeIndex), ND)
			If pBitmap.Substring(lNodeIndex, 1) = "0" Then
				lCurrentNode.NodeValue = 0 '  1 Bit
			Else
				lCurrentNode.NodeValue = 1
			End If
		Next lNodeIndex

	End Sub

	''' <summary>
	''' Node i reads bit (i Mod 8) of byte (i \ 8), high bit first; for example, node 9 tests byte 1
	''' with &amp;H40. The array needs at least mTotalInputNodes / 8 bytes, rounded up, or indexing
	''' throws.
	''' </summary>
	Public Sub InputOneBitPatternToNetwork(ByVal pHashCode() As Byte)

		Dim lCurrentNode As ND
		Dim lNodeIndex As Integer
		Dim lByteIndex As Integer = 0
		Dim lBitIndex As Integer = 0
		Dim lHashCodeLength As Integer = pHashCode.Length

		For lNodeIndex = 0 To mTotalInputNodes - 1 ' Load one row:A, B, C, D, E 
			lCurrentNode = CType(mInputNodeList.Item(lNodeIndex), ND)
			lByteIndex = lNodeIndex \ 8
			lBitIndex = lNodeIndex Mod 8
			If (pHashCode(lByteIndex) And cBitmask(lBitIndex)) > 0 Then
				lCurrentNode.NodeValue = 1
			Else
				lCurrentNode.NodeValue = 0 '  1 Bit
			End If
		Next lNodeIndex

	End Sub

	''' <summary>
	''' Writes straight into the node at pIndex; an index outside the list makes ArrayList throw.
	''' </summary>
	Public Sub SetNetworkInputValue(ByVal pIndex As Integer, ByVal pValue As Double)

		Dim lCurrentNode As ND

		lCurrentNode = CType(mInputNodeList.Item(pIndex), ND)
		lCurrentNode.NodeValue = pValue

	End Sub

	Public Sub SetNetworkOutputValue(ByVal pIndex As Integer, ByVal pValue As Double)

		Dim lCurrentNode As ND

		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)
		lCurrentNode.NodeValue = pValue

	End Sub

	''' <summary>
	''' Clears every target and then sets one, giving a one-hot target: with 4 outputs, pIndex 2 and
	''' value 1 give 0, 0, 1, 0. The clearing loop runs to mTotalOutputNodes, so the list must hold
	''' at least that many nodes.
	''' </summary>
	Public Sub SetNetworkOutputTargetValue(ByVal pIndex As Integer, ByVal pValue As Double)

		Dim lCurrentNode As ND

		Dim lNodeIndex As Integer
		For lNodeIndex = 0 To mTotalOutputNodes - 1
			lCurrentNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			If lCurrentNode.TargetValue <> 0 Then
				lCurrentNode.TargetValue = 0
			End If
		Next lNodeIndex

		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)
		lCurrentNode.TargetValue = pValue


	End Sub

	Public Sub SetNetworkOutputDescription(ByVal pIndex As Integer, ByVal pDescription As String)

		Dim lCurrentNode As ND

		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)
		lCurrentNode.TargetDescription = pDescription

	End Sub

	''' <summary>
	''' GetWinnerQualify and IsTargetEnabled accept only a blank or "I" description, so "X" removes
	''' this output from winning.
	''' </summary>
	Public Sub SetWinnerDisqualify(ByVal pIndex As Integer)

		Dim lCurrentNode As ND

		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)
		lCurrentNode.TargetDescription = "X"

	End Sub

	''' <summary>
	''' Clearing every description makes all outputs eligible again; item 0 is read first, so an
	''' empty output list throws even when mTotalOutputNodes is 0.
	''' </summary>
	Public Sub InitializeNetworkDescriptions()

		Dim lCurrentNode As ND

		Dim lNodeIndex As Integer
		lCurrentNode = CType(mOutputNodeList.Item(0), ND)
		For lNodeIndex = 0 To mTotalOutputNodes - 1
			lCurrentNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			If lCurrentNode.TargetDescription.Trim.Length > 0 Then
				lCurrentNode.TargetDescription = ""
			End If
		Next lNodeIndex
	End Sub

	''' <summary>
	''' Starts from output 0's own value, so negative outputs are handled, and uses a strict &gt; so
	''' ties keep the lowest index: values 0.2, 0.9, 0.9 return 1. The loop runs over the list's
	''' actual Count.
	''' </summary>
	Public Function GetNetworkOutputWithHighestValue() As Integer

		Dim lCurrentNode As ND
		Dim lWinnerIndex As Integer = 0

		lCurrentNode = CType(mOutputNodeList.Item(0), ND)
		Dim lMax As Double = lCurrentNode.NodeValue

		Dim lNodeIndex As Integer
		lNodeIndex = 0
		While lNodeIndex < mOutputNodeList.Count
			lCurrentNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			If lCurrentNode.NodeValue > lMax Then
				lWinnerIndex = lNodeIndex
				lMax = lCurrentNode.NodeValue
			End If
			lNodeIndex += 1
		End While

		Return lWinnerIndex

	End Function

	''' <summary>
	''' The running maximum starts at -1, so an output at -1 or below never wins, and with no
	''' eligible output the result is -1 and pNodeValue is -1. For values 0.8 ("X"), 0.5 ("") and
	''' 0.6 ("I"), it returns 2 and sets pNodeValue to 0.6.
	''' </summary>
	Public Function GetWinnerQualify(ByRef pNodeValue As Double) As Integer

		Dim lCurrentNode As ND
		Dim lWinnerIndex As Integer = -1

		lCurrentNode = CType(mOutputNodeList.Item(0), ND)
		Dim lMax As Double = -1

		Dim lNodeIndex As Integer
		For lNodeIndex = 0 To mTotalOutputNodes - 1
			lCurrentNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			If lCurrentNode.NodeValue > lMax Then
				If lCurrentNode.TargetDescription.Trim.Length = 0 OrElse lCurrentNode.TargetDescription.Trim = "I" Then
					lWinnerIndex = lNodeIndex
					lMax = lCurrentNode.NodeValue
				End If
			End If
		Next lNodeIndex
		pNodeValue = lMax

		Return lWinnerIndex

	End Function

	''' <summary>
	''' Applies the same blank-or-"I" rule as GetWinnerQualify, but returns False for an
	''' out-of-range index instead of throwing.
	''' </summary>
	Public Function IsTargetEnabled(ByVal lIndex As Integer) As Boolean

		If lIndex >= 0 AndAlso lIndex < mOutputNodeList.Count Then
			Dim lCurrentNode As ND = CType(mOutputNodeList.Item(lIndex), ND)
			If lCurrentNode.TargetDescription.Trim.Length = 0 OrElse lCurrentNode.TargetDescription.Trim = "I" Then
				Return True
			End If
		End If
		Return False
	End Function


	''' <summary>
	''' The maximum starts at 0 rather than at output 0's value, so when every output is 0 or below
	''' the result is 0.
	''' </summary>
	Public Function GetNetworkOutputWithHighestValueValue() As Double

		Dim lCurrentNode As ND
		lCurrentNode = CType(mOutputNodeList.Item(0), ND)
		Dim lMax As Double = 0

		Dim lNodeIndex As Integer
		lNodeIndex = 0
		While lNodeIndex < mTotalOutputNodes
			lCurrentNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			If lCurrentNode.NodeValue > lMax Then
				lMax = lCurrentNode.NodeValue
			End If
			lNodeIndex += 1
		End While

		Return lMax

	End Function

	Public Function GetNetworkOutputValue(ByVal pIndex As Integer) As Double

		Dim lCurrentNode As ND
		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)

		Return lCurrentNode.NodeValue

	End Function

	Public Function GetNetworkOutputDescription(ByVal pIndex As Integer) As String

		Dim lCurrentNode As ND
		lCurrentNode = CType(mOutputNodeList.Item(pIndex), ND)

		Return lCurrentNode.TargetDescription


	End Function

	''' <summary>
	''' Prints one "index:value" line per output, rounded to five places (0.123456 shows as
	''' 0.12346), then a blank line.
	''' </summary>
	Public Sub DumpOutputValues()

		Dim lNode As ND
		Dim lNodeIndex As Integer
		Dim lNodeValue As String = ""
		For lNodeIndex = 0 To mOutputNodeList.Count - 1
			lNode = CType(mOutputNodeList.Item(lNodeIndex), ND)
			lNodeValue = lNodeIndex.ToString + ":" + Convert.ToString(Math.Round(lNode.NodeValue, 5))
			Console.WriteLine(lNodeValue)
		Next lNodeIndex
		Console.WriteLine("")

	End Sub

#End Region

#Region "Properties"
	Public ReadOnly Property NetworkError() As Double
		Get
			Return mNetworkError
		End Get

	End Property
	Public Property TotalNetworkError() As Double
		Get
			Return mTotalNetworkError
		End Get
		Set(ByVal Value As Double)
			mTotalNetworkError = Value
		End Set
	End Property

	Public Property BiasValue() As Double
		Get
			Return mBiasValue
		End Get
		Set(ByVal Value As Double)
			mBiasValue = Value
		End Set
	End Property

	Public Property ErrorThreshHold() As Double
		Get
			Return mErrorThreshHold
		End Get
		Set(ByVal Value As Double)
			mErrorThreshHold = Value
		End Set
	End Property

	Public Property LearningRate() As Double
		Get
			Return mLearningRate
		End Get
		Set(ByVal Value As Double)
			mLearningRate = Value
		End Set
	End Property

	Public Property NetworkType() As Integer
		Get
			Return mNetworkType
		End Get
		Set(ByVal Value As Integer)
			mNetworkType = Value
		End Set
	End Property

	Public ReadOnly Property TotalInputNodes() As Integer
		Get
			Return mTotalInputNodes
		End Get
	End Property

	Public ReadOnly Property TotalHiddenLayers() As Integer
		Get
			Return mTotalHiddenLayers
		End Get
	End Property

	Public ReadOnly Property TotalHiddenNodesPerLayer() As Integer
		Get
			Return mTotalHiddenNodesPerLayer
		End Get
	End Property

	Public ReadOnly Property TotalOutputNodes() As Integer
		Get
			Return mTotalOutputNodes
		End Get
	End Property

	Protected ReadOnly Property LayerList() As System.Collections.ArrayList
		Get
			Return mLayerList
		End Get
	End Property

	Protected ReadOnly Property InputNodeList() As System.Collections.ArrayList
		Get
			Return mInputNodeList
		End Get
	End Property

	''' <summary>
	''' Returns the list itself, so changes a caller makes to it change the network's outputs.
	''' </summary>
	Public ReadOnly Property OutputNodeList() As System.Collections.ArrayList
		Get
			Return mOutputNodeList
		End Get
	End Property

#End Region

#Region "Custom Exception Classes"

	''' <summary>
	''' Adds nothing to ApplicationException beyond a constructor that passes the message through.
	''' </summary>
	Public Class RegistrationException : Inherits ApplicationException

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

	End Class

#End Region

End Class
