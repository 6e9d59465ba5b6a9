' Holds a network description, SerialNetwork, together with a flat list of SerialNode entries.
' CreateNodeList and AddNode build the list, and GetNode reads it back by position.
' BinaryFormatter saves it to a file and loads it back. DeSerializeNodes replaces SN as a whole,
' and its NodeBinder limits loading to the types the network graph uses. Option Strict is not on
' here, so Object values from the ArrayList and the formatter convert implicitly at run time.
Option Explicit On

Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class Cereal
    Public SN As SerialNetwork = New SerialNetwork
    ''' <summary>
    ''' AddNode and GetNode overwrite this reference, so after either call it points at the node
    ''' last stored or read.
    ''' </summary>
    Private CurrentNode As New SerialNode()

    <Serializable()> _
    Public Class SerialNetwork
        Public Network_Name As String = ""
        Public Network_Description As String = ""
        Public Network_Notes As String = ""
        Public Network_LanguageType As LanguageType
        Public Network_CaseType As CaseType = CaseType.AllCharacters

        ''' <summary>
        ''' CreateNodeList sums Total_InputNodes; TotalInputNodes is not used there.
        ''' </summary>
        Public Total_InputNodes, TotalInputNodes, TotalHiddenLayers, TotalHiddenNodesPerLayer As Integer
        Public TotalOutputNodes As Integer
        Public BiasValue As Double
        Public TotalSamples, TotalSamplesUnique As Integer
        Public TotalErrors, TotalNetworkErrors As Integer
        Public PreviousTotalErrors, PreviousTotalNetworkErrors, LastIteration As Integer
        Public LearningRate As Double = 0.25

        Public DateCreated As Date = Date.Now, DateModified As Date = Date.Now
        Public IterationStart As Date = Date.Now, IterationStop As Date = Date.Now

        ''' <summary>
        ''' Holds SerialNode objects in the order AddNode was called, and GetNode reads them by that
        ''' position.
        ''' </summary>
        Public Nodes As New ArrayList()

    End Class

    <Serializable()> _
    Public Class SerialNode
        Public NodeType As Integer
        Public NodeKey As Integer
        Public Weights As Double()
        Sub New()

        End Sub
    End Class

    Private NotInheritable Class NodeBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Matches on the full type name alone and ignores assemblyName. Any type not in the list
        ''' stops deserialization with SerializationException. Object() is listed because ArrayList
        ''' keeps its items in an object array.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim lAllowed As Type() = {GetType(SerialNetwork), GetType(SerialNode), GetType(ArrayList), _
                GetType(LanguageType), GetType(CaseType), GetType(Date), GetType(Double()), GetType(Object())}
            For Each lType As Type In lAllowed
                If lType.FullName = typeName Then Return lType
            Next
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in network file: " & typeName)
        End Function
    End Class

    Sub New()

    End Sub

    ''' <summary>
    ''' Replaces Nodes with an empty list whose capacity is the total node count, and existing nodes
    ''' are dropped. For example, 64 inputs, 2 hidden layers of 30 and 26 outputs give a capacity of
    ''' 150.
    ''' </summary>
    Public Sub CreateNodeList()
        Dim TotalNodes As Integer = _
            SN.Total_InputNodes + _
            (SN.TotalHiddenLayers * SN.TotalHiddenNodesPerLayer) + _
            SN.TotalOutputNodes

        SN.Nodes.Clear()
        SN.Nodes = New ArrayList(TotalNodes)

    End Sub

    Public Sub AddNode(ByVal pNodeKey As Integer, _
                       ByVal pNodeType As Integer, _
                       ByVal pWeights As Double())

        CurrentNode = New SerialNode()

        CurrentNode.NodeKey = pNodeKey
        CurrentNode.NodeType = pNodeType
        ' The array reference is stored, not copied, so later changes the caller makes to pWeights
        ' show in the stored node.
        CurrentNode.Weights = pWeights

        SN.Nodes.Add(CurrentNode)

    End Sub

    Public Sub GetNode(ByVal pIndex As Integer, _
                       ByRef pNodeKey As Integer, _
                       ByRef pNodeType As Integer, _
                       ByRef pWeights As Double())

        ' Throws ArgumentOutOfRangeException for an index outside 0..Count-1. Throws
        ' InvalidCastException at run time when the item is not a SerialNode.
        CurrentNode = SN.Nodes.Item(pIndex)

        pNodeKey = CurrentNode.NodeKey
        pNodeType = CurrentNode.NodeType
        pWeights = CurrentNode.Weights

    End Sub

    Public Sub SerializeNodes(ByVal pFileName As String)
        ' FileMode.Create overwrites any existing file.
        Dim filestream As Stream = New FileStream(pFileName, FileMode.Create)
        Dim serializer As System.Runtime.Serialization.IFormatter = New BinaryFormatter()
        Try
            serializer.Serialize(filestream, SN)
        Finally
            filestream.Close()
        End Try
    End Sub

    Public Sub DeSerializeNodes(ByVal pFileName As String)
        Dim filestream As Stream = New FileStream(pFileName, FileMode.Open, FileAccess.Read)
        Dim serializer As System.Runtime.Serialization.IFormatter = New BinaryFormatter()
        serializer.Binder = New NodeBinder()
        Try
            ' Replaces SN wholesale, so nodes added earlier are gone. A file containing an
            ' unlisted type throws before the assignment, which leaves SN unchanged.
            SN = serializer.Deserialize(filestream)
        Finally
            filestream.Close()
        End Try
    End Sub

End Class
