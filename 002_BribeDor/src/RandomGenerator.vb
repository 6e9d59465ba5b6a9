''' <summary>
''' Random source held by Barcode (it draws nothing from it).
''' </summary>
Public Class RandomGenerator
    Private mRandom As New Random

    Public Sub New()
    End Sub
End Class
