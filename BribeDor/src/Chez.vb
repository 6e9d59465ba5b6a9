Option Strict On
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Links OCR to its registration class AutoScaleImage: runs the registration and activation
''' checks on it and gives the 8-character ID of this computer that activation keys and the run
''' count carry.
''' </summary>
Public NotInheritable Class Chez

    Private mAutoScaleImage As AutoScaleImage

    Public Sub New(ByVal pAutoScaleImage As AutoScaleImage, ByVal pZ As Integer)
        If pZ <> (Date.Now.Day * Date.Now.Month) Then
            Throw New Errors.OCR_RegistrationException(Messages.RegistrationFailed)
        End If
        mAutoScaleImage = pAutoScaleImage
    End Sub

    ''' <summary>
    ''' Checks the activation key; sets or clears AutoScaleImage's Activated flag.
    ''' </summary>
    Public Function VerifyActivation() As Boolean
        Return mAutoScaleImage.Verify("A")
    End Function

    ''' <summary>
    ''' Checks the registration codes; sets or clears AutoScaleImage's Registered flag.
    ''' </summary>
    Public Function VerifyRegistration() As Boolean
        Return mAutoScaleImage.Verify("R")
    End Function

    ''' <summary>
    ''' Eight upper-case hexadecimal characters from a hash of the machine name, the processor
    ''' count and the platform; the same on every run on one computer (no WMI, so it works under
    ''' Mono too).
    ''' </summary>
    Public Function GetComputerID() As String
        Dim lSource As String = Environment.MachineName.ToUpper & "|" & Environment.ProcessorCount.ToString & "|" & Environment.OSVersion.Platform.ToString
        Dim lHash As Byte() = New SHA1CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes(lSource))
        Dim lID As New StringBuilder
        For i As Integer = 0 To 3
            lID.Append(lHash(i).ToString("X2"))
        Next
        Return lID.ToString
    End Function

End Class
