Option Explicit On

Imports System.Runtime.Serialization

''' <summary>
''' Lets a BinaryFormatter load only the given types, matched on full name alone; any other type
''' in the file throws, naming the kind of file.
''' </summary>
Friend NotInheritable Class AllowedTypesBinder
    Inherits SerializationBinder

    Private ReadOnly mFileKind As String
    Private ReadOnly mAllowed As Type()

    Public Sub New(ByVal pFileKind As String, ByVal ParamArray pAllowed() As Type)
        mFileKind = pFileKind
        mAllowed = pAllowed
    End Sub

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each lType As Type In mAllowed
            If lType.FullName = typeName Then Return lType
        Next
        Throw New SerializationException("Unexpected type in " & mFileKind & " file: " & typeName)
    End Function
End Class
