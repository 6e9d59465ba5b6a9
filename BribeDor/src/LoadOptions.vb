''' <summary>
''' Texts of the image loading in BMP: error messages and the font that TextToImage renders with.
''' </summary>
Public NotInheritable Class LoadOptions
    Public NotInheritable Class Txt
        Public Const Ocr_Error_Load_NoFileSelected As String = "No image file was selected."
        Public Const Ocr_Error_Load_PreprocessFailure As String = "Image preprocessing failed: "
        Public Const Ocr_Error_Load_FileNotFound1 As String = "Image file '"
        Public Const Ocr_Error_Load_FileNotFound2 As String = "' was not found."
        Public Const Ocr_Error_Load_FileForRegionNotChosen As String = "No image is loaded to take a region from."
        Public Const Ocr_Error_Load_ImageRegionDimensionsBad As String = "The region lies outside the image."
        Public Const Ocr_Error_Load_RegionContainerFailure As String = "The region could not be taken: "
        Public Const Ocr_Error_Load_DeskewFailure As String = "Deskew failed: "
        Public Const Font_FontFamily As String = "Arial"
    End Class
End Class
