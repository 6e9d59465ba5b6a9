''' <summary>
''' Gives each new link a key taken from a shared counter and a weight from
''' Utilities.GetRandomDouble(0, 500, True), which is also added to a shared running total.
''' </summary>
Public Class LK

	Private Shared cLinkCount As Integer
	Private cLinkKey As Integer
	Shared cTotalInputLinkWeight As Double
	Public LinkWeight As Double

	Public Sub New()

		cLinkKey = cLinkCount
		cLinkCount += 1
		LinkWeight = Utilities.GetRandomDouble(0, 500, True)
		cTotalInputLinkWeight += LinkWeight

	End Sub

	Public ReadOnly Property GetKey() As Integer
		Get
			Return cLinkKey
		End Get
	End Property

End Class
