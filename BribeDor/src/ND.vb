''' <summary>
''' Represents one node: a value, activation, error, target value and description, plus an ArrayList
''' of LK links. Each new node takes its key from the shared counter nID and adds itself to the
''' shared CompleteNodeList, so keys follow construction order across all nodes.
''' CompressLinkWeightList writes the link weights in list order as "w/" pieces, and
''' ExpandLinkWeightList reads that same format back into the existing links.
''' </summary>
Public Class ND

	Public Shared nID As Integer = 0
	''' <summary>
	''' Every node constructed is appended here, and nothing in this class removes it, so the list
	''' grows for the life of the process.
	''' </summary>
	Public Shared CompleteNodeList As New ArrayList
	Dim Ins As New Globalizer
	' Accessible properties 
	Public NodeValue As Double
	Private mNodeLayer As Integer
	Private mNodeType As Integer
	Private mNodeKey As Integer
	Private mTargetValue As Double
	Private mOutputError As Double
	Dim mTargetDescription As String = ""
	Private mActivation As Double

	' Create network links to describe the input weights
	Public mLinkList As New ArrayList

	Public Sub New(ByVal pNodeLayer As Integer, ByVal pNodeType As Integer, ByVal pLinks As Integer)

		mNodeKey = nID
		nID += 1
		mNodeLayer = pNodeLayer
		mNodeType = pNodeType
		NodeValue = 0
		mOutputError = 0
		CompleteNodeList.Add(Me)
		Dim lIndex As Integer
		' A pLinks of 0 or less makes no links; each new LK also advances LK's shared key counter
		' and weight total.
		For lIndex = 0 To pLinks - 1
			mLinkList.Add(New LK)
		Next lIndex

	End Sub

	Public Function CompressLinkWeightList() As String

		Dim lLinkObject As LK
		Dim lCurrentLink As String = ""
		Dim lLinkIndex As Integer
		Dim lWeightName As String

		For lLinkIndex = 0 To mLinkList.Count - 1
			lLinkObject = CType(mLinkList.Item(lLinkIndex), LK)
			lWeightName = lLinkObject.LinkWeight.ToString
			lCurrentLink += lWeightName + "/"
		Next lLinkIndex
		Return lCurrentLink

	End Function

	Public Sub ExpandLinkWeightList(ByVal pLinkWeightList As String)


		Dim lLinkObject As LK
		Dim lWeightString As String = ""
		Dim lPosition As Integer = -1
		Dim lPosition2 As Integer = 0
		Dim lLinkIndex As Integer
		' An empty string leaves every weight as it was. Otherwise each link needs its own
		' "/"-terminated piece: for "1.5/2/" and two links, the first pass takes positions 0 to 3,
		' giving "1.5", and the second starts at 4 and takes "2". Extra pieces are ignored, while
		' too few make IndexOf return -1, so Substring throws.
		If pLinkWeightList.Length > 0 Then
			For lLinkIndex = 0 To mLinkList.Count - 1
				lLinkObject = CType(mLinkList.Item(lLinkIndex), LK)
				lPosition += 1
				lPosition2 = pLinkWeightList.IndexOf("/", lPosition)
				lWeightString = pLinkWeightList.Substring(lPosition, lPosition2 - lPosition)
				lPosition = lPosition2
				lLinkObject.LinkWeight = Ins.ConvertToDouble(lWeightString)
			Next lLinkIndex
		End If
		'(1/23/3456.1/7565.11)

	End Sub

	Public Property OutputError() As Double
		Get
			Return mOutputError
		End Get
		Set(ByVal Value As Double)
			mOutputError = Value
		End Set
	End Property

	Public Property Activation() As Double
		Get
			Return mActivation
		End Get
		Set(ByVal Value As Double)
			mActivation = Value
		End Set
	End Property

	Public Property TargetValue() As Double
		Get
			Return mTargetValue
		End Get
		Set(ByVal Value As Double)
			mTargetValue = Value
		End Set
	End Property


	Public Property TargetDescription() As String
		Get
			Return mTargetDescription
		End Get
		Set(ByVal Value As String)
			mTargetDescription = Value
		End Set
	End Property


	Public Property NodeLayer() As Integer
		Get
			Return mNodeLayer
		End Get
		Set(ByVal Value As Integer)
			mNodeLayer = Value
		End Set
	End Property

	Public Property NodeType() As Integer
		Get
			Return mNodeType
		End Get
		Set(ByVal Value As Integer)
			mNodeType = Value
		End Set
	End Property

	Public Property NodeKey() As Integer
		Get
			Return mNodeKey
		End Get
		Set(ByVal Value As Integer)
			mNodeKey = Value
		End Set
	End Property

	Public ReadOnly Property LinkList() As System.Collections.ArrayList
		Get
			Return mLinkList
		End Get
	End Property


End Class
