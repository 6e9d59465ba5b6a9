''' <summary>
''' Random source held by Barcode (it draws nothing from it).
''' </summary>
Public Class RandomGenerator
End Class
