''' <summary>
''' Runs the OCR component on one image file as a caller without a licence would:
''' BribeDor.Example.exe [--barcode] image
''' </summary>
Module Program

    Function Main(ByVal pArgs As String()) As Integer
        Dim lBarcode As Boolean = pArgs.Length = 2 AndAlso pArgs(0) = "--barcode"
        If pArgs.Length <> 1 AndAlso Not lBarcode Then
            Console.WriteLine("usage: BribeDor.Example.exe [--barcode] image")
            Return 2
        End If

        Dim lOCR As New BribeDor.OCR()
        lOCR.DefaultFolder = IO.Path.GetDirectoryName(IO.Path.GetFullPath(pArgs(pArgs.Length - 1)))
        lOCR.Language = BribeDor.LanguageType.English
        lOCR.ProductName = "Demo"
        lOCR.CustomerName = "Demo"
        lOCR.OrderID = "Demo"
        lOCR.RegistrationCodes = "Demo"
        lOCR.ActivationKey = "Demo"
        If lBarcode Then
            lOCR.OCRType = BribeDor.OCRType.Barcode
            lOCR.BarcodeType = BribeDor.BarcodeTypes.All
        End If
        Try
            lOCR.BitmapImageFile = pArgs(pArgs.Length - 1)
            lOCR.Process()
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("Text: " & lOCR.Text)
        Console.WriteLine("BitmapType: " & lOCR.BitmapType.ToString)
        Return 0
    End Function

End Module
