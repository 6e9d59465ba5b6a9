''' <summary>
''' Holds a layer number fixed at construction and a replaceable ArrayList, which Network reads as a
''' list of ND nodes.
''' </summary>
Public Class LY

	Dim mLayerNumber As Integer
	Dim mNodeList As New ArrayList

	Public Sub New(ByVal lLayerNumber As Integer)

		mLayerNumber = lLayerNumber

	End Sub

	Public Property NodeList() As ArrayList
		Get
			Return mNodeList
		End Get
		Set(ByVal Value As ArrayList)
			mNodeList = Value
		End Set
	End Property

End Class
