' Holds three Vector references, OriginalMatrix, ThinnedMatrix and SampleMatrix, with no behaviour
' of its own.
Option Explicit On
Option Strict On


Public Class HashValue
    Public OriginalMatrix As Vector
    Public ThinnedMatrix As Vector
    Public SampleMatrix As Vector
End Class
