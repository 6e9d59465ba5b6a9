''' <summary>
''' Registration messages of the constructors that check the daily code.
''' </summary>
Public NotInheritable Class Messages
    Public Const RegistrationInvalid As String = "Registration check code is invalid."
    Public Const RegistrationFailed As String = "Registration check failed."
End Class
