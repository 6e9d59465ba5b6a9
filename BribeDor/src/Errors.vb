''' <summary>
''' Groups four nested exception types that each only pass a message to their base constructor, so
''' callers name them through the class, as in Errors.OCR_LoadException.
''' </summary>
Public NotInheritable Class Errors
    Public Class OCR_RegistrationException : Inherits ApplicationException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
    ''' <summary>
    ''' Derives from Exception rather than ApplicationException, so a handler catching
    ''' ApplicationException catches the other three types but not this one.
    ''' </summary>
    Public Class OCR_Exception : Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
    Public Class OCR_LoadException : Inherits ApplicationException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
    Public Class OCR_BitmapException : Inherits ApplicationException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Class
