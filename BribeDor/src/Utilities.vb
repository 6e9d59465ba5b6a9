Option Strict On

''' <summary>
''' Numeric helpers of the network: random link weights and the square of the output error.
''' </summary>
Public Class Utilities

    Private Shared mRandom As New Random

    ''' <summary>
    ''' A random value from pMinimum up to pMaximum. With pSignedThousandths the bounds are read
    ''' in thousandths and the sign is random, so (0, 500, True) gives a link weight from -0.5 to
    ''' 0.5, small enough to leave the sigmoid unsaturated.
    ''' </summary>
    Public Shared Function GetRandomDouble(ByVal pMinimum As Double, ByVal pMaximum As Double, ByVal pSignedThousandths As Boolean) As Double
        Dim lValue As Double
        SyncLock mRandom
            lValue = pMinimum + (pMaximum - pMinimum) * mRandom.NextDouble
            If pSignedThousandths Then
                lValue = lValue / 1000
                If mRandom.Next(2) = 0 Then lValue = -lValue
            End If
        End SyncLock
        Return lValue
    End Function

    Public Function Square(ByVal pValue As Double) As Double
        Return pValue * pValue
    End Function

End Class
