Imports System.IO

''' <summary>
''' Helper for culture-independent numeric conversion.
''' </summary>
Public Class Globalizer
    ''' <summary>
    ''' This routine encapsulates converting objects to doubles.
    ''' </summary>
    Public Function ConvertToDouble(ByVal pValue As Object) As Double
        If pValue Is Nothing Then Throw New ArgumentNullException("pValue")
        ' InvariantCulture makes parsing of strings ignore the machine's regional decimal
        ' separator.
        Return Convert.ToDouble(pValue, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' This routine shows how you can use the ConvertToDouble() function to create
    ''' more sophisticated conversions.
    ''' </summary>
    Public Function IntegerDivideRound(ByVal pValue1 As Object, ByVal pValue2 As Object) As Integer
        If pValue1 Is Nothing Then Throw New ArgumentNullException("pValue1")
        If pValue2 Is Nothing Then Throw New ArgumentNullException("pValue2")

        ' DirectCast throws InvalidCastException unless each argument is a boxed Integer.
        Dim p1 As Double = ConvertToDouble(DirectCast(pValue1, Integer))
        Dim p2 As Double = ConvertToDouble(DirectCast(pValue2, Integer))

        Dim Result As Double = p1 / p2

        ' CInt rounds half to even: 7 / 2 = 3.5 gives 4, 5 / 2 = 2.5 gives 2. A zero divisor gives
        ' Infinity or NaN, which CInt rejects with OverflowException.
        Dim Result_i As Integer = CInt(Result)
        Return Result_i

    End Function
End Class

''' <summary>
''' Wraps a loaded network with its character mapping; output node x corresponds to mapping item x.
''' </summary>
Public NotInheritable Class Engine
    Private mNN As BPN
    Private mMP As Mapping
    Dim mMS As New MappingSerialize
    Dim mNetworkType As Integer
    Dim mTotalOutputNodes As Integer
    Dim mErrorNumber As Integer
    Dim mErrorMessage As String = ""
    Dim mCurrentTargetOutput As Integer
    Dim mCurrentNodeValue As Double
    Dim mTargetOutputArray() As Integer
    Dim mASCIIArray() As Integer
    Dim mExceptionFlag As Boolean
#Region "Constructors"


    ' THIS CONSTRUCTOR WILL
    ' CREATE A NETWORK OBJECT
    ' CREATE A MAPPING OBJECT
    ' READ IN A NETWORK FILE
    ' READ IN A MAPPING   FILE
    ' CONSTRUCTOR 1
    Public Sub New(ByVal pZ As Integer, _
          ByVal pNetworkFileName As String, _
          ByVal pMappingFileName As String)

        Try
            ' The caller's code must equal the current day of month times the month number; the
            ' network is then built with a value derived the same way.
            If pZ <> (Now.Day * Now.Month) Then Throw New Exception("Error-07: Licensing Error. ")
            If File.Exists(pNetworkFileName) = False Then Throw New Exception("Error-08: Could not find Network file: " & pNetworkFileName)
            If File.Exists(pMappingFileName) = False Then Throw New Exception("Error-09: Could not find Mapping file: " & pMappingFileName)

            mNN = New BPN(Now.Day * Now.Month, pNetworkFileName)
            mNetworkType = mNN.NetworkType
            mMP = mMS.ReadFromFile(pMappingFileName)

            mTotalOutputNodes = mMP.MapList.Count
            ReDim mTargetOutputArray(mTotalOutputNodes - 1)
            Dim x As Integer
            Dim MI As MapItem
            For x = 0 To mTotalOutputNodes - 1
                MI = mMP.MapList(x)
                ' Disabled items are stored as -1 and disqualified in the network, so they can
                ' never be chosen as winner.
                If MI.Disable = True Then
                    mTargetOutputArray(x) = -1 ' THIS TARGET OUTPUT HAS BEEN DISQUALIFIED
                    mNN.SetWinnerDisqualify(x)
                Else
                    mTargetOutputArray(x) = MI.CodeValue
                End If

            Next x


            ' The network must have exactly one output node per map item.
            If mNN.TotalOutputNodes <> mMP.MapList.Count Then
                Throw New Exception("Error-10: Invalid Network/Mapping Parameters. " & pNetworkFileName & "/" & pMappingFileName)
            End If


        Catch ex As Exception
            mErrorNumber = -1
            mErrorMessage = ex.Message
            Throw New Exception("Error: Could not initialize ENGINE. " & ex.Message)

        Finally

        End Try


    End Sub


    ' THIS CONTRUCTOR WILL
    ' CREATE A NETWORK OBJECT
    ' READ IN A NETWORK FILE
    ' ACCEPT A MAPPING OBJECT
    ' CONSTRUCTOR 2
    Public Sub New(ByVal pZ As Integer, _
                   ByVal pNetworkFileName As String, _
                   ByVal pMapping As Mapping)

        Try
            If pZ <> (Now.Day * Now.Month) Then Throw New Exception("Error-23: Licensing Error. ")
            If File.Exists(pNetworkFileName) = False Then Throw New Exception("Error-24: Could not find Network file: " & pNetworkFileName)
            If pMapping Is Nothing Then Throw New Exception("Error-25: Mapping class is missing. ")
            If pMapping.MapList.Count = 0 Then Throw New Exception("Error-26: Mapping class has no elements. ")

            mNN = New BPN(Now.Day * Now.Month, pNetworkFileName)

            mNetworkType = mNN.NetworkType

            Dim MI As MapItem
            Dim Total As Integer
            Dim Count As Integer
            Dim x As Integer
            ' Type 4 uses the caller's mapping as given, with no filtering or renumbering.
            If mNetworkType = CaseType.AllCharacters _
                Then
                mMP = pMapping
                mTotalOutputNodes = mMP.MapList.Count
            Else ' IF NOT A BIDIRECTIONAL NETWORK, BUILD ACCORDING TO THE NETWORK TYPE OR MODE
                mMP = New Mapping
                mMP.LanguageType = mNN.Network_LanguageType
                mMP.CaseType = mNetworkType
                Total = pMapping.MapList.Count
                Count = 0
                For x = 0 To Total - 1
                    MI = pMapping.MapList(x)
                    ' Only copies of map items whose NetworkType matches this network are kept, and
                    ' their TargetOutput is renumbered from 0 (the caller's items keep theirs);
                    ' items at source positions 2, 5 and 9 become outputs 0, 1 and 2.
                    If MI.NetworkType = CType(mNetworkType, CaseType) Then
                        MI = MI.Clone
                        MI.TargetOutput = Count
                        mMP.MapList.Add(MI)
                        Count += 1
                    End If
                Next x
                ' The filtered mapping can be empty even though the input was not; the
                ' output-count check below then fails.
                mTotalOutputNodes = mMP.MapList.Count
            End If

            ReDim mTargetOutputArray(mTotalOutputNodes - 1)

            Dim y As Integer
            For y = 0 To mTotalOutputNodes - 1
                MI = mMP.MapList(y)
                If MI.Disable = True Then
                    mTargetOutputArray(y) = -1 ' THIS TARGET OUTPUT HAS BEEN DISQUALIFIED
                    mNN.SetWinnerDisqualify(y)
                Else
                    mTargetOutputArray(y) = MI.CodeValue
                End If

            Next y


            If mNN.TotalOutputNodes <> mMP.MapList.Count Then
                Throw New Exception("Error-27: Invalid Network/Mapping Parameters. " & pNetworkFileName)
            End If


        Catch ex As Exception
            mErrorNumber = -1
            mErrorMessage = ex.Message
            Throw New Exception("Error: Could not initialize ENGINE. " & ex.Message)

        Finally

        End Try


    End Sub
#End Region

    Public Sub Dispose()
    End Sub


    ''' <summary>
    ''' MARK AS IGNORED ALL OUTPUT NODES
    ''' </summary>
    Public Sub EnableAllCharacters()
        ' Sets every output node's description to "I", replacing any "E" marks.
        Dim N As ND
        Dim x As Integer
        For x = 0 To NN.TotalOutputNodes - 1
            N = NN.OutputNodeList(x)
            N.TargetDescription = "I"
        Next
        ' Only the engine's flag is cleared; BPN.ExceptionFlag is a separate field.
        mExceptionFlag = False
    End Sub

    ''' <summary>
    ''' MARK AS NORMAL ALL OUTPUT NODES
    ''' </summary>
    Public Sub ClearExceptions()
        Dim N As ND
        Dim x As Integer
        For x = 0 To NN.TotalOutputNodes - 1
            N = NN.OutputNodeList(x)
            ' Only "E" and "I" marks are reset; any other description is kept.
            If N.TargetDescription = "E" OrElse _
               N.TargetDescription = "I" Then
                N.TargetDescription = ""
            End If
        Next
        mExceptionFlag = False
    End Sub

    ''' <summary>
    ''' MARK AN EXCEPTION TO THE NETWORK OUTPUT (THE OUTPUT NODE VALUE HAS TO BE >0.1)
    ''' </summary>
    Public Sub SetException(ByVal pCodeValue As Integer)
        ' The flag is set before the lookup, so it stays True even if the lookup fails.
        mExceptionFlag = True
        Dim MI As MapItem = GetMapItem(pCodeValue)
        Dim N As ND = NN.OutputNodeList(MI.ID)
        N.TargetDescription = "E"
    End Sub

    ''' <summary>
    ''' THIS ROUTINE IMPLEMENTS A RANDOM ACCESS OF AN INDEX TO CHARACTER OBJECT IS MAPPING ARRAY FOR CHARACTER CODES
    ''' THE CHARACTER CODE SERVES AS THE INDEX VALUE even if the mapping array was not sorted before calling
    ''' </summary>
    Public Sub CreateASCIIArray()
        ' Builds a lookup indexed by character code holding the code's position in MapList. Codes
        ' 65 and 66 give an array of length 67 with entries 65 = 0 and 66 = 1.
        Dim MaxValue As Integer = 0
        Dim x As Integer
        Dim MI As MapItem
        For x = 0 To mMP.MapList.Count - 1
            MI = mMP.MapList(x)
            If MI.CodeValue > MaxValue Then MaxValue = MI.CodeValue
        Next x

        MaxValue = MaxValue + 1
        ReDim mASCIIArray(MaxValue - 1)

        Dim y As Integer
        For y = 0 To MaxValue - 1
            ' Codes with no mapping read 0, the same as the item at position 0. An empty mapping
            ' gives a single-entry array.
            mASCIIArray(y) = 0
        Next y

        Dim z As Integer
        For z = 0 To mMP.MapList.Count - 1
            MI = mMP.MapList(z)
            ' If two items share a code, the later position wins.
            mASCIIArray(MI.CodeValue) = z
        Next z


    End Sub

    ''' <summary>
    ''' SEARCHES THE MAPPING OBJECT AND TRANSLATES THE TARGET VALUE INTO ANSII CODE.
    ''' </summary>
    Public Function ToChar(ByVal pTargetOutput As Integer) As Char

        ' Disabled outputs hold -1, which Convert.ToChar rejects with OverflowException.
        Return Convert.ToChar(mTargetOutputArray(pTargetOutput))
    End Function

    ''' <summary>
    ''' RETURNS THE CODED VALUE (ASCII CODE) OF THE CHARACTER RECOGNIZED IN THE NETWORK
    ''' </summary>
    Public Function ToCode() As Integer
        ' Uses the winner stored by the last GetTargetValue call; before any call this is output
        ' 0.
        Return mTargetOutputArray(mCurrentTargetOutput)
    End Function

    ''' <summary>
    ''' RETURNS THE VALUE ON THE OUTPUT NODE REPRESENTING THIS CHARACTER
    ''' </summary>
    Public Function GetResultFromIndex(ByVal pIndex As Integer) As Double

        Dim x As Double = mNN.GetNetworkOutputValue(pIndex)
        Return x
    End Function

    ''' <summary>
    ''' RETURNS THE MAP OBJECT IF THE MAPPING IS FOUND BASED ON CODE VALUE
    ''' </summary>
    Public Function GetMapItem(ByVal pCodeValue As Integer) As MapItem
        Dim MI As MapItem
        Dim x As Integer = 0
        For x = 0 To mTotalOutputNodes - 1
            MI = mMP.MapList(x)
            If MI.CodeValue = pCodeValue Then
                Return MI
            End If
        Next
        ' A fresh MapItem, not Nothing, is returned when no item has the code.
        Return New MapItem
    End Function

    ''' <summary>
    ''' GET ONLY THOSE ENABLED MAP ITEMS (DISABLED = FALSE).
    ''' THIS IS FOR PURPOSES OF GETTING ONLY THOSE ITEMS WHICH ARE NOT IGNORED
    ''' AND NOT MARKED AS DISABLED (AVOID SPECIAL CHARACTERS SUCH AS spaces and returns)
    ''' WHICH ARE NOT SUPPOSED TO BE RECOGNIZED
    ''' </summary>
    Public Function GetEnabledMapItem(ByVal pCodeValue As Integer) As MapItem
        Dim MI As MapItem
        Dim x As Integer = 0
        For x = 0 To mTotalOutputNodes - 1
            MI = mMP.MapList(x)
            If MI.CodeValue = pCodeValue Then
                ' A disabled match does not stop the search, so a later enabled item with the same
                ' code can still be returned.
                Dim z As Boolean = mNN.IsTargetEnabled(x)
                If z = True Then
                    Return MI
                End If
            End If
        Next
        Return New MapItem
    End Function

    ''' <summary>
    ''' AFTER PROCESSING THE INPUT PATTERN ON THE NETWORK THIS FUNCTION IS CALLED FOR AN OUTPUT RESPONSE - TARGET VALUE (WINNER) + NODE VALUE.
    ''' ALSO SETS THE SCALED NODE VALUE BASED ON THE AVERAGE
    ''' THIS FUNCTON WILL ONLY CHECK FOR ENABLED ITEMS
    ''' </summary>
    Public Function GetTargetValue(ByRef pNodeValue As Double) As Integer

        ' The node value is kept so the overload without arguments can reuse it.
        mCurrentTargetOutput = mNN.GetWinnerQualify(pNodeValue)
        mCurrentNodeValue = pNodeValue

        Return mCurrentTargetOutput

    End Function

    ''' <summary>
    ''' MEANS THE TARGET RESPONSE FOR THE INPUT PATTERN ON THE NETWORK ALREADY HAS BEEN OBTAINED WITH CALL TO OBTAIN TARGET.
    ''' THIS MEANS THAT THE INDEX OF THE TARGET HAS BEEN STORED INTERNALLY SO WE DO NOT NEED TO GET TARGET
    ''' THIS IS ACCOMPLISHED IN THE OCRENGINE_LIB WHERE WE KNOW THAT GetTargetValue HAS ALREADY BEEN CALLED.
    ''' ALSO SETS THE SCALED NODE VALUE BASED ON THE AVERAGE
    ''' THIS FUNCTON WILL ONLY CHECK FOR ENABLED ITEMS
    ''' </summary>
    Public Function GetTargetValue() As Integer

        ' Passes the node value stored by the last call of the other overload.
        mCurrentTargetOutput = mNN.GetWinnerQualify(mCurrentNodeValue)

        Return mCurrentTargetOutput

    End Function

    ''' <summary>
    ''' GET THE "UNSCALED" NODE WEIGHT IF THE CODE VALUE EXISTS IN THE MAPPING OBJECT
    ''' </summary>
    Public Function GetResultFromCode(ByVal pCodeValue As Integer) As Double

        Dim x As Integer
        For x = 0 To mTotalOutputNodes - 1

            ' Disabled outputs are stored as -1, so a code of -1 matches the first disabled
            ' output.
            If mTargetOutputArray(x) = pCodeValue Then
                Return mNN.GetNetworkOutputValue(x)
            End If
        Next x
        ' 0.0 is returned both when the code is unmapped and when its output really is 0.
        Return 0.0
    End Function


    ' =========================
    ' PUBLIC PROPERTIES
    ' =========================
    ''' <summary>
    ''' ASCII ARRAY LOADED WITH MAPPING S ORTED TO THE CODE VALUE
    ''' </summary>
    Public ReadOnly Property ASCIIArray() As Integer()
        Get
            Return mASCIIArray
        End Get
    End Property
    ''' <summary>
    ''' MAPPING OBJECT CONTAINING CHARACTER,CODEVALUE
    ''' </summary>
    Public ReadOnly Property MP() As Mapping
        Get
            Return mMP
        End Get
    End Property

    ''' <summary>
    ''' REFERENCE TO THE NETWORK CLASS OBJECT
    ''' </summary>
    Public ReadOnly Property NN() As BPN
        Get
            ' This is the live network, not a copy; changes through it affect this engine.
            Return mNN
        End Get
    End Property

    ''' <summary>
    ''' ERROR NUMBER
    ''' </summary>
    Public ReadOnly Property ErrorNumber() As Integer
        Get
            Return mErrorNumber
        End Get
    End Property

    ''' <summary>
    ''' ERROR MESSAGE
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' NETWORK TYPE
    ''' </summary>
    Public ReadOnly Property NetworkType() As Integer
        Get
            Return mNetworkType
        End Get
    End Property

    ''' <summary>
    ''' EXCEPTION FLAG
    ''' </summary>
    Public Property ExceptionFlag() As Boolean
        Get
            Return mExceptionFlag
        End Get

        Set(ByVal Value As Boolean)
            mExceptionFlag = Value
        End Set
    End Property


End Class

''' <summary>
''' Feed-forward network trained by back-propagation. Node types are 1 for input, 2 for hidden and 3
''' for output.
''' </summary>
Public NotInheritable Class BPN
    Inherits Network

    Dim mCereal As New Cereal
    Dim mExceptionFlag As Boolean


#Region "Constructors"
    ' BACK PROPAGATION FEED FORWARD
    ' TO CALL: new BPN( number-of-input-nodes, number-of-hidden-layers, number-nodes-in-a-layers, number-of-output-nodes, bias, network-type (1-8) )
    ' CONSTRUCTOR 1
    Public Sub New(ByVal pZ As Integer, _
          ByVal pTotalInputNodes As Integer, _
          ByVal pTotalHiddenLayers As Integer, _
          ByVal pTotalHiddenNodesPerLayer As Integer, _
          ByVal pTotalOutputNodes As Integer, _
          ByVal pBiasValue As Double, _
          ByVal pNetworkType As Integer)

        Try

            If pZ <> (Now.Day * Now.Month) Then Throw New Network.RegistrationException("Error-11: Licensing Error. ")


            ' INSTANTIATES THIS NEURAL NETWORK
            INVALID = False : BPN_Create(pTotalInputNodes, pTotalHiddenLayers, pTotalHiddenNodesPerLayer, pTotalOutputNodes, pBiasValue, pNetworkType)

        Catch ex As Network.RegistrationException
            Throw New Network.RegistrationException("Error-12: Must initialize the network \nFIRST BPN(number-input-nodes,number-hidden-layers,number-nodes-per-layer,number-nodes-output,bias) .")

        End Try
    End Sub

    ' CONSTRUCTOR 2
    Public Sub New(ByVal pZ As Integer, ByVal pFileName As String)
        If pZ <> (Now.Day * Now.Month) Then Throw New Network.RegistrationException("Error-13: Licensing Error. ")


        INVALID = False  ' ACCESS LICENSE GRANTED

        Dim Ext As String = ".ocrb"

        ' The extension test is case-insensitive; any other extension is rejected before anything
        ' is read.
        If pFileName.ToUpper.EndsWith(Ext.ToUpper) Then
            LoadBinaryFileToNetwork(pFileName)
        Else
            Throw New Exception("Error-14: Invalid Binary Network File : " & pFileName)
        End If


    End Sub

#End Region

#Region "Network Operations"
    Public Sub BPN_Create(ByVal pTotalInputNodes As Integer, ByVal pTotalHiddenLayers As Integer, ByVal pTotalHiddenNodesPerLayer As Integer, ByVal pTotalOutputNodes As Integer, ByVal pBiasValue As Double, ByVal pNetworkType As Integer)

        If INVALID = True Then Exit Sub    ' NO ACCESS TO OBJECT

        Dim NodeArray As New ArrayList
        Dim IsFirstLayer As Boolean = True
        Dim CurrentLayer As Integer = 0
        Dim LinkCount As Integer = 0
        mTotalInputNodes = pTotalInputNodes
        mTotalOutputNodes = pTotalOutputNodes
        mTotalHiddenLayers = pTotalHiddenLayers
        mTotalHiddenNodesPerLayer = pTotalHiddenNodesPerLayer
        mBiasValue = pBiasValue
        mNetworkType = pNetworkType

        ' ND.nID is a shared field, reset before any node of this network is built.
        ND.nID = 0

        ' INPUT LAYER
        Dim i As Integer
        For i = 0 To mTotalInputNodes - 1 Step 1
            mInputNodeList.Add(New ND(CurrentLayer, Network.INPUT_NODE_TYPE, 0))
        Next i

        mLayerList.Add(New LY(CurrentLayer))
        ' The input list and the layer 0 node list are the same ArrayList, as are the output list
        ' and the last layer, so mOutputNodeList always holds the nodes of the final layer.
        CType(mLayerList(CurrentLayer), LY).NodeList = mInputNodeList

        CurrentLayer += 1

        ' HIDDEN LAYS
        Dim x As Integer
        For x = 0 To mTotalHiddenLayers - 1

            mLayerList.Add(New LY(CurrentLayer))
            NodeArray = CType(mLayerList(CurrentLayer), LY).NodeList

            Dim y As Integer
            For y = 0 To mTotalHiddenNodesPerLayer - 1

                ' The first hidden layer links to every input node, later hidden layers to the
                ' layer before. With 100 inputs, 2 hidden layers of 30 and 26 outputs, nodes get
                ' 100, 30 and 30 links, across hidden layers + 2 layers.
                If IsFirstLayer = True Then
                    LinkCount = mTotalInputNodes
                Else
                    LinkCount = mTotalHiddenNodesPerLayer
                End If

                NodeArray.Add(New ND(CurrentLayer, Network.LAYER_NODE_TYPE, LinkCount))
            Next y

            IsFirstLayer = False

            CType(mLayerList(CurrentLayer), LY).NodeList = NodeArray


            CurrentLayer += 1
        Next x

        ' OUTPUT LAYER
        mLayerList.Add(New LY(CurrentLayer))
        Dim z As Integer
        For z = 0 To mTotalOutputNodes - 1
            ' Output nodes take one link per node of the last hidden layer.
            mOutputNodeList.Add(New ND(CurrentLayer, Network.OUTPUT_NODE_TYPE, mTotalHiddenNodesPerLayer))
        Next
        CType(mLayerList(CurrentLayer), LY).NodeList = mOutputNodeList

    End Sub

    ' OUTPUTS (X1...XN)
    Public Sub ForwardPropagateInputPattern()

        Dim ReceiverLayer_NodeList As ArrayList
        Dim ContainerLayer_NodeList As ArrayList
        Dim LinkArray As ArrayList
        Dim ContainerLayer As LY
        Dim ReceiverLayer As LY
        Dim TotalLayers As Integer = mLayerList.Count
        Dim ReceiverLayer_NodeCount As Integer = 0
        Dim LinkCount As Integer = 0
        Dim LayerIndex As Integer = 0
        Dim ReceiverLayer_NodeIndex As Integer = 0
        Dim ContainerLayer_NodeIndex As Integer = 0
        Dim Receiver_ND_Input As Double = 0.0

        ' Starts at layer 1 because layer 0 holds the input pattern, whose node values must be set
        ' before this is called.
        For LayerIndex = 1 To TotalLayers - 1 Step 1

            ContainerLayer = mLayerList(LayerIndex - 1)
            ContainerLayer_NodeList = ContainerLayer.NodeList

            ReceiverLayer = mLayerList(LayerIndex)
            ReceiverLayer_NodeList = ReceiverLayer.NodeList

            ReceiverLayer_NodeCount = ReceiverLayer_NodeList.Count

            For ReceiverLayer_NodeIndex = 0 To ReceiverLayer_NodeCount - 1 Step 1
                ' ReceiverNode = Node we want to fill
                Dim ReceiverNode As ND = ReceiverLayer_NodeList(ReceiverLayer_NodeIndex)

                ' LinkArray = array of input links into Node (From ContainerNode)
                ' (each candidate node contains a list of links from the previous layer)
                LinkArray = ReceiverNode.LinkList
                LinkCount = LinkArray.Count

                Receiver_ND_Input = 0.0

                ' Loop thru links
                ' Get value of ContainerLayer Node and sum it
                For ContainerLayer_NodeIndex = 0 To LinkCount - 1 Step 1
                    ' Link i is paired with node i of the previous layer, so link lists and node
                    ' lists must stay in the same order.
                    Dim ContainerNode As ND = ContainerLayer_NodeList(ContainerLayer_NodeIndex)
                    Dim Link As LK = ReceiverNode.LinkList(ContainerLayer_NodeIndex)

                    Receiver_ND_Input = Receiver_ND_Input + (ContainerNode.NodeValue * Link.LinkWeight)

                Next ContainerLayer_NodeIndex


                ' Logistic sigmoid keeps every value in (0, 1); a summed input of 0 gives 0.5. A
                ' very negative sum makes Math.Exp return Infinity, which yields 0 rather than an
                ' exception.
                ReceiverNode.NodeValue = 1.0 / (1 + Math.Exp(-1.0 * Receiver_ND_Input))


            Next ReceiverLayer_NodeIndex


        Next LayerIndex
    End Sub

    ' BACK PROPAGATE
    Public Sub BackPropagate()

        Dim ReceiverLayer_NodeListArray As ArrayList
        Dim ContainerLayer_NodeListArray As ArrayList
        Dim LinkListArray As ArrayList
        Dim ContainerLayer As LY
        Dim ReceiverLayer As LY
        Dim ReceiverNode As ND
        Dim ContainerNode As ND
        Dim Link As LK
        Dim ContainerNodeError As Double = 0.0
        Dim ReceiverNodeError As Double = 0.0
        mNetworkError = 0.0


        ' (A) CALCULATE THE DELTA ERROR FOR EACH OUTPUT NODE
        Dim x As Integer
        For x = 0 To mOutputNodeList.Count - 1

            ReceiverNode = mOutputNodeList(x)
            ReceiverNodeError = ReceiverNode.TargetValue - ReceiverNode.NodeValue
            ' Output delta is (target - value) times the sigmoid slope value*(1 - value); for
            ' target 1 and value 0.8 it is 0.2 * 0.8 * 0.2 = 0.032, and the squared-error term
            ' added below is 0.5 * 0.04 = 0.02.
            ReceiverNode.OutputError = ReceiverNodeError * ReceiverNode.NodeValue * (1 - ReceiverNode.NodeValue)
            mNetworkError += 0.5 * UT.Square(ReceiverNodeError)
            mTotalNetworkError += 0.5 * UT.Square(ReceiverNodeError)

        Next x

        ' (B) ADJUST THE INPUT LINKS TO ALL OTHER NODES
        Dim y As Integer
        Dim z As Integer
        Dim a As Integer
        ' Step B must finish before step C changes any weight, because each hidden delta is summed
        ' through the weights as they stood during the forward pass. The loop stops at layer 2 so
        ' only hidden layers get a delta; the input layer never needs one.
        For y = mLayerList.Count - 1 To 2 Step -1

            ' GET A CONTAINER NODE (BACKWARDS)
            ContainerLayer = mLayerList(y - 1)
            ContainerLayer_NodeListArray = ContainerLayer.NodeList

            ' GET A RECEIVER NODE (BACKWARDS)
            ReceiverLayer = mLayerList(y)
            ReceiverLayer_NodeListArray = ReceiverLayer.NodeList

            For z = 0 To ContainerLayer_NodeListArray.Count - 1

                ContainerNode = ContainerLayer_NodeListArray(z)

                ContainerNodeError = 0.0
                ' Sigmoid slope of the hidden node, reused here as a temporary; a value of 0.6
                ' gives 0.6 * 0.4 = 0.24, which scales the weighted sum of the next layer's
                ' deltas.
                ReceiverNodeError = ContainerNode.NodeValue * (1 - ContainerNode.NodeValue)

                ' ACCUMULATE ALL OF THE ERROR REFLEXES IN THIS CONTAINER NODE
                For a = 0 To ReceiverLayer_NodeListArray.Count - 1
                    ReceiverNode = ReceiverLayer_NodeListArray(a)
                    LinkListArray = ReceiverNode.LinkList
                    ' Link z of every receiver comes from container node z, so link order must
                    ' match node order in the previous layer.
                    Link = LinkListArray(z)
                    ContainerNodeError += Link.LinkWeight * ReceiverNode.OutputError
                Next a

                ContainerNode.OutputError = ReceiverNodeError * ContainerNodeError

            Next z

        Next y

        ' (C) ADJUST ALL LINK WEIGHTS (START BACK AND WORK TO THE FORWARD)
        Dim b As Integer
        Dim c As Integer
        ' Runs down to layer 1, so the links from the input layer into the first hidden layer are
        ' updated as well.
        For b = mLayerList.Count - 1 To 1 Step -1

            ' GET A CONTAINER NODE (BACKWARDS)
            ContainerLayer = mLayerList(b - 1)
            ContainerLayer_NodeListArray = ContainerLayer.NodeList

            ' GET A RECEIVER NODE (BACKWARDS)
            ReceiverLayer = mLayerList(b)
            ReceiverLayer_NodeListArray = ReceiverLayer.NodeList

            Dim d As Integer
            For d = 0 To ReceiverLayer_NodeListArray.Count - 1

                ReceiverNode = ReceiverLayer_NodeListArray(d)
                LinkListArray = ReceiverNode.LinkList

                For c = 0 To LinkListArray.Count - 1

                    Link = LinkListArray(c)
                    ContainerNode = ContainerLayer_NodeListArray(c)

                    ' PERFORM LINK WEIGHT CHANGE
                    Link.LinkWeight += mLearningRate * ReceiverNode.OutputError * ContainerNode.NodeValue

                Next c

            Next d

        Next b

    End Sub


    Public Sub SaveNetworkToBinaryFile(ByVal pFileName As String)
        Try
            ' With no licence access nothing is written and no error is raised.
            If INVALID = True Then Exit Sub
            ' THIS SUB WILL ITERATE THE NETWORK AND SERIALIZE THE NETWORK IN BINARY FORM

            Dim Layer As LY
            Dim Node As ND
            Dim NodeList As New ArrayList
            ' Only Total_InputNodes carries the input count in saved files; TotalInputNodes is
            ' always written as zero.
            mCereal.SN.TotalInputNodes = 0
            mCereal.SN.Total_InputNodes = mTotalInputNodes
            mCereal.SN.TotalHiddenLayers = mTotalHiddenLayers
            mCereal.SN.TotalHiddenNodesPerLayer = mTotalHiddenNodesPerLayer
            mCereal.SN.TotalOutputNodes = mTotalOutputNodes
            mCereal.SN.BiasValue = mBiasValue
            mCereal.SN.Network_CaseType = NetworkType
            mCereal.CreateNodeList()

            Dim NodeCount As Integer = 0
            Dim LinkCount As Integer = 0
            For x As Integer = 0 To mLayerList.Count - 1 Step 1

                Layer = mLayerList(x)
                NodeList = Layer.NodeList
                NodeCount = NodeList.Count

                For y As Integer = 0 To NodeCount - 1 Step 1
                    Node = NodeList(y)
                    LinkCount = Node.LinkList.Count
                    Dim LinkArray(LinkCount - 1) As Double
                    For z As Integer = 0 To LinkCount - 1 Step 1
                        Dim Link As LK = Node.LinkList(z)
                        LinkArray(z) = Link.LinkWeight
                    Next z
                    mCereal.AddNode(Node.NodeKey, Node.NodeType, LinkArray)
                Next y

            Next x
            mCereal.SerializeNodes(pFileName)


        Catch ex As Network.RegistrationException
            Throw New Exception("Error-16: Could not Save Network " & pFileName & " " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' READ BINARY FILE AND CONVERT TO NETWORK
    ''' </summary>
    ''' <param name="pFileName">Binary fileName</param>
    Public Sub LoadBinaryFileToNetwork(ByVal pFileName As String)
        Try
            Dim tLayer As LY
            Dim tNode As ND
            Dim tNodeList As New ArrayList
            mCereal.DeSerializeNodes(pFileName)
            Dim Input_NodeCount As Integer = 0
            ' Files with TotalInputNodes set and Total_InputNodes zero are accepted and moved to
            ' Total_InputNodes; TotalInputNodes is then zeroed, matching what the save writes.
            If mCereal.SN.TotalInputNodes > 0 _
               AndAlso mCereal.SN.Total_InputNodes = 0 Then
                Input_NodeCount = mCereal.SN.TotalInputNodes
                mCereal.SN.Total_InputNodes = Input_NodeCount
            Else
                Input_NodeCount = mCereal.SN.Total_InputNodes
            End If

            mCereal.SN.TotalInputNodes = 0
            Dim Total_HiddenLayers As Integer = mCereal.SN.TotalHiddenLayers
            Dim Total_HiddenNodesPerLayer As Integer = mCereal.SN.TotalHiddenNodesPerLayer
            Dim Total_OutputNodes As Integer = mCereal.SN.TotalOutputNodes
            Dim Bias As Double = mCereal.SN.BiasValue
            Dim CaseType As Integer = Convert.ToInt32(CObj(mCereal.SN.Network_CaseType))
            Dim NodeCount As Integer = 0
            Dim NodeType As Integer = 0
            Dim NodeKey As Integer = 0
            Dim LinkWeightArray(0) As Double
            Dim LinkCount As Integer = 0
            Dim NodeIndex As Integer = 0


            ' CREATE NEW NETWORK HERE
            BPN_Create(Input_NodeCount, Total_HiddenLayers, Total_HiddenNodesPerLayer, Total_OutputNodes, Bias, CaseType)
            ' FILL THE NETWORK WITH THE EXISTING LINK WEIGHT DATA

            For x As Integer = 0 To mLayerList.Count - 1 Step 1
                tLayer = mLayerList(x)

                tNodeList = tLayer.NodeList
                NodeCount = tNodeList.Count

                For y As Integer = 0 To NodeCount - 1 Step 1

                    tNode = tNodeList(y)

                    mCereal.GetNode(NodeIndex, NodeKey, NodeType, LinkWeightArray)

                    tNode.NodeKey = NodeKey
                    tNode.NodeType = NodeType

                    LinkCount = LinkWeightArray.Length
                    ' The stored link count drives this loop, so a file with more links for a node
                    ' than the rebuilt node has fails here.
                    For z As Integer = 0 To LinkCount - 1 Step 1
                        Dim tLink As LK = tNode.LinkList(z)
                        tLink.LinkWeight = LinkWeightArray(z)
                    Next z

                    NodeIndex += 1

                Next y

            Next x


        Catch ex As Network.RegistrationException
            Throw New Exception("Error-17" & " Could not REBUILD Network File " & pFileName)
        End Try

    End Sub

    Public Sub InitializeNetworkWeights()
        Try
            Dim tLayer As LY
            Dim tNode As ND
            Dim tNodeList As New ArrayList


            Dim NodeCount As Integer = 0
            For x As Integer = 0 To mLayerList.Count - 1 Step 1
                tLayer = mLayerList(x)

                tNodeList = tLayer.NodeList
                NodeCount = tNodeList.Count

                For y As Integer = 0 To NodeCount - 1 Step 1
                    tNode = tNodeList(y)

                    For z As Integer = 0 To tNode.LinkList.Count - 1 Step 1
                        Dim tLink As LK = tNode.LinkList(z)
                        ' Every link weight is replaced; node values and node descriptions are
                        ' left as they are.
                        tLink.LinkWeight = Utilities.GetRandomDouble(0, 500, True)

                    Next z

                Next y

            Next x


        Catch ex As Network.RegistrationException
            Throw New Exception("Error-18: Could not initialize random weights. ")
        End Try

    End Sub

#End Region

#Region "Helper Functions"
    Public Function GetNetworkParameter(ByRef pStartIndex As Integer, ByVal pRecord As String) As String
        Dim s As String = ""
        Dim n As Integer = 0
        ' pStartIndex must point at a '/'; the field after it up to the next '/' is returned and
        ' pStartIndex is left on that '/'. For "/12/3/" from 0 this returns "12" with the index at
        ' 3, then "3" with the index at 5. A missing closing '/' makes Substring throw
        ' ArgumentOutOfRangeException.
        pStartIndex = pStartIndex + 1
        n = pRecord.IndexOf("/", pStartIndex)
        s = pRecord.Substring(pStartIndex, n - pStartIndex)
        pStartIndex = n

        Return s
    End Function
#End Region

#Region "Properties"
#Region "Cereal"
    ''' <summary>
    '''  NETWORK NAME
    ''' </summary>
    Public Property Network_Name() As String
        Get
            Return mCereal.SN.Network_Name
        End Get
        Set(ByVal Value As String)
            mCereal.SN.Network_Name = Value
        End Set
    End Property

    ''' <summary>
    '''  DESCRIPTION OF NETWORK
    ''' </summary>
    Public Property Network_Description() As String
        Get
            Return mCereal.SN.Network_Description
        End Get
        Set(ByVal Value As String)
            mCereal.SN.Network_Description = Value
        End Set
    End Property


    ''' <summary>
    '''  LANGUAGE OF NETWORK
    ''' </summary>
    Public Property Network_LanguageType() As LanguageType
        Get
            Return mCereal.SN.Network_LanguageType
        End Get
        Set(ByVal Value As LanguageType)
            mCereal.SN.Network_LanguageType = Value
        End Set
    End Property

    ''' <summary>
    ''' NOTES - ABOUT NETWORK
    ''' </summary>
    Public Property Network_Notes() As String
        Get
            Return mCereal.SN.Network_Notes
        End Get
        Set(ByVal Value As String)
            mCereal.SN.Network_Notes = Value
        End Set
    End Property

    ''' <summary>
    ''' NETWORK LEARNING RATE
    ''' </summary>
    Public Property Network_LearningRate() As Double
        Get
            Return mCereal.SN.LearningRate
        End Get
        Set(ByVal Value As Double)
            mCereal.SN.LearningRate = Value
        End Set
    End Property

    ''' <summary>
    ''' DATE WHEN NETWORK WAS CREATED
    ''' </summary>
    Public Property Network_DateCreated() As DateTime
        Get
            Return mCereal.SN.DateCreated
        End Get
        Set(ByVal Value As DateTime)
            mCereal.SN.DateCreated = Value
        End Set
    End Property

    ''' <summary>
    ''' DATE NETWORK WAS MODIFIED
    ''' </summary>
    Public Property Network_DateModified() As DateTime
        Get
            Return mCereal.SN.DateModified
        End Get
        Set(ByVal Value As DateTime)
            mCereal.SN.DateModified = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL SAMPLES
    ''' </summary>
    Public Property Network_TotalSamples() As Integer
        Get
            Return mCereal.SN.TotalSamples
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.TotalSamples = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL SAMPLES UNIQUE
    ''' </summary>
    Public Property Network_TotalSamplesUnique() As Integer
        Get
            Return mCereal.SN.TotalSamplesUnique
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.TotalSamplesUnique = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL NUMBER OF ERRORS
    ''' </summary>
    Public Property Network_TotalErrors() As Integer
        Get
            Return mCereal.SN.TotalErrors
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.TotalErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL NUMBER OF NETWORK ERRORS
    ''' </summary>
    Public Property Network_TotalNetworkErrors() As Integer
        Get
            Return mCereal.SN.TotalNetworkErrors
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.TotalNetworkErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' PREVIOUS TOTAL NUMBER OF ERRORS
    ''' </summary>
    Public Property Network_PreviousTotalErrors() As Integer
        Get
            Return mCereal.SN.PreviousTotalErrors
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.PreviousTotalErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' PREVIOUS TOTAL NUMBER OF NETWORK ERRORS
    ''' </summary>
    Public Property Network_PreviousTotalNetworkErrors() As Integer
        Get
            Return mCereal.SN.PreviousTotalNetworkErrors
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.PreviousTotalNetworkErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' LAST ITERATION
    ''' </summary>
    Public Property Network_LastIteration() As Integer
        Get
            Return mCereal.SN.LastIteration
        End Get
        Set(ByVal Value As Integer)
            mCereal.SN.LastIteration = Value
        End Set
    End Property

    ''' <summary>
    ''' START OF ITERATION
    ''' </summary>
    Public Property Network_IterationStart() As DateTime
        Get
            Return mCereal.SN.IterationStart
        End Get
        Set(ByVal Value As DateTime)
            mCereal.SN.IterationStart = Value
        End Set
    End Property

    ''' <summary>
    ''' STOP OF ITERATION
    ''' </summary>
    Public Property Network_IterationStop() As DateTime
        Get
            Return mCereal.SN.IterationStop
        End Get
        Set(ByVal Value As DateTime)
            mCereal.SN.IterationStop = Value
        End Set
    End Property

    ''' <summary>
    ''' SET TO TRUE IF EXCEPTIONS ARE PRESENT
    ''' </summary>
    Public Property ExceptionFlag() As Boolean
        Get
            Return mExceptionFlag
        End Get
        Set(ByVal Value As Boolean)
            mExceptionFlag = Value
        End Set
    End Property
#End Region
#End Region
End Class
