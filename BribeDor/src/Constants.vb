''' <summary>
''' Captions, alignments, font and messages used unqualified by ExceptionList and Vector.
''' </summary>
Public Module Constants
    Public Const cALIGN_LEFT As String = RES.ALIGNMENT_LEFT
    Public Const cALIGN_RIGHT As String = RES.ALIGNMENT_RIGHT
    Public Const cGLOBAL_FONT As String = RES.FONT_LUCIDA_CONSOLE
    Public Const cIS_NOT_CHR As String = "IsNot"
    Public Const cCODE_VALUE As String = "Code"
    Public Const cCHARACTER As String = "Chr"
    Public Const cIS_A_NOT_A As String = "IsA/IsNot"
    Public Const cCODE_DESCRIPTION As String = "Description"

    Public Const ERR_BRIGHTNESS_LIMIT As String = "Brightness must not exceed 1."
    Public Const ERR_BITMAP_CONVERSION As String = "The bitmap could not be converted: "
End Module
