''' <summary>
''' List view captions, alignments, font and messages of DBG.
''' </summary>
Public NotInheritable Class RES
    Public Const ALIGNMENT_LEFT As String = "LEFT"
    Public Const ALIGNMENT_RIGHT As String = "RIGHT"
    Public Const FONT_LUCIDA_CONSOLE As String = "Lucida Console"

    Public Const WIDTH As String = "Width"
    Public Const HEIGHT As String = "Height"
    Public Const BARCODETYPE As String = "Barcode Type"
    Public Const VALUE As String = "Value"
    Public Const CHECKSUM As String = "Checksum"
    Public Const O As String = "O"
    Public Const STATUSCODE As String = "Status Code"
    Public Const STATUSMESSAGE As String = "Status Message"
    Public Const SQ As String = "SQ"
    Public Const PREFIX As String = "Prefix"
    Public Const HASH As String = "Hash"
    Public Const ASCII_DECIMAL As String = "ASCII Dec"
    Public Const ASCII_HEXADECIMAL As String = "ASCII Hex"
    Public Const BIT_PATERN As String = "Bits"
    Public Const ASCII_CHARACTER As String = "Character"

    Public Const ERR_COM_REQUIRED As String = "A valid component check code is required."
    Public Const ERR_COM_INVALID As String = "The component check code is invalid."
    Public Const ERR_IMG_REQUIRED As String = "A valid check code is required with the image data."
    Public Const ERR_SG_REQUIRED As String = "The segment list could not be opened: the check code is invalid."
    Public Const ERR_OCR_NOT_LOADED As String = "OCR results are not loaded."
    Public Const ERR_OCR_NOT_LOAD_TEXT As String = "OCR text results could not be loaded."
    Public Const ERR_OCR_NOT_LOAD_CHAR As String = "OCR character results could not be loaded."
    Public Const ERROR_OCR_NOT_LOAD_BAR As String = "Barcode results could not be loaded."
    Public Const ERR_LOAD_LV As String = "The list view could not be loaded: "
    Public Const ERR_LOADLV As String = "The list view could not be loaded."
    Public Const ERROR_OCR As String = "OCR error: "
End Class
