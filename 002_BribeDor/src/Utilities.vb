Option Strict On

''' <summary>
''' Numeric helpers of the network: random link weights and the square of the output error.
''' </summary>
Public Class Utilities

    Private Shared mRandom As New Random

    ''' <summary>
    ''' A random value from pMinimum up to pMaximum. With pThousandths the bounds are read in
    ''' thousandths, so (0, 500, True) gives a starting weight from 0 to 0.5.
    ''' </summary>
    Public Shared Function GetRandomDouble(ByVal pMinimum As Double, ByVal pMaximum As Double, ByVal pThousandths As Boolean) As Double
        Dim lValue As Double
        SyncLock mRandom
            lValue = pMinimum + (pMaximum - pMinimum) * mRandom.NextDouble
        End SyncLock
        If pThousandths Then lValue = lValue / 1000
        Return lValue
    End Function

    Public Function Square(ByVal pValue As Double) As Double
        Return pValue * pValue
    End Function

End Class
