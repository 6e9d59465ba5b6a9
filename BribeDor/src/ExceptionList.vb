Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


Public NotInheritable Class ExceptionList

    '***************************************************************************
    ' ExceptionList
    ' The ExceptionList class is used to store and retrieve characters for
    ' correct segmentation
    '***************************************************************************

    '*** declare constant
    Private Const cBYTE_COUNT_UNIQUE_CHARS As Integer = 18 '18 bytes (144 bits); number of bytes used to store character matrix
    Private Const cBIT_COUNT_UNIQUE_CHARS As Integer = 144 '144 bits used to store character matrix
    Private RightBit() As Byte = {128, 64, 32, 16, 8, 4, 2, 1}
    '*** Exception List core object
    Public EL As New ExceptionListClass
    Public MP As New Mapping
    Public Enum ISA_StatusType
        IsA
        IsNotA
    End Enum
    '*** group together exceptions
    <Serializable()> _
        Public Class ExceptionCharacterClass : Implements IComparable
        Public ISA_Status As ISA_StatusType
        Public CodeValue As Integer

        Public Sub New()

        End Sub
        Public Sub New(ByVal pCodeValue As Integer)
            CodeValue = pCodeValue
        End Sub
        Public Sub New(ByVal pCodeValue As Integer, ByVal pStatus As ISA_StatusType)
            CodeValue = pCodeValue
            ISA_Status = pStatus
        End Sub

        '*** Exception character object need to be compared to sort
        '*** them. IComparable is used to sort object. 
        Private Function IComparable_CompareTo(ByVal a As Object) _
            As Integer Implements IComparable.CompareTo

            Dim obj As ExceptionCharacterClass = CType(a, ExceptionCharacterClass)

            '*** compare two CodeValue fields and sort them
            If (CodeValue > obj.CodeValue) Then
                Return (1)
            ElseIf (CodeValue < obj.CodeValue) Then
                Return (-1)
            Else
                Return (0)
            End If
        End Function

    End Class 'ExceptionCharacterClass

    '*** group together matrix information
    <Serializable()> _
        Public Class ExceptionMatrixClass : Implements IComparable

        Public Matrix() As Byte
        Public CharacterList As New ArrayList

        Public Sub New()

        End Sub
        Public Sub New(ByVal pMatrix() As Byte)

            Matrix = pMatrix
        End Sub

        '*** Exception matrix object need to be compared to sort
        '*** them. IComparable is used to sort object. 
        Private Function IComparable_CompareTo(ByVal a As Object) _
            As Integer Implements IComparable.CompareTo

            Dim obj As ExceptionMatrixClass = CType(a, ExceptionMatrixClass)
            Dim i As Integer
            Dim iMax As Integer

            iMax = obj.Matrix.Length
            '*** compare the matrix
            For i = 0 To iMax - 1
                If (Matrix(i) > obj.Matrix(i)) Then
                    Return (1)
                ElseIf (Matrix(i) < obj.Matrix(i)) Then
                    Return (-1)
                End If
            Next i

            '*** exit with anything is same
            Return (0)
        End Function
    End Class 'ExceptionMatrixClass


    <Serializable()> _
    Public Class ExceptionListClass
        Public LanguageValue As LanguageType
        Public Comments As String = ""
        Public DateCreated As Date = Date.Today
        Public DateModified As Date = Date.Today
        '*** list of exceptions
        Public Exceptions As New ArrayList
        Public Sub New()

        End Sub

    End Class 'ExceptionListClass

    Public Sub New()

        EL.Exceptions.Clear()
    End Sub

    Public Function ClearList() As Boolean

        Try
            EL.Exceptions.Clear()
            Return True
        Catch Ex As Exception
            Return False
        End Try


    End Function


    Public Function FindMatrix(ByVal pMatrix() As Byte) As Integer

        Dim Index As Integer

        Index = -1
        Try
            Index = EL.Exceptions.BinarySearch(New ExceptionMatrixClass(pMatrix))
            Return Index
        Catch ex As Exception
            Return (-2)
        End Try

    End Function

    Public Function FindMatrix(ByVal pMatrix As String) As Integer

        Dim MatrixByte() As Byte
        Dim Index As Integer

        Index = -1
        Try
            MatrixByte = ConvertStringToBytes(pMatrix)
            Index = EL.Exceptions.BinarySearch(New ExceptionMatrixClass(MatrixByte))
            Return Index
        Catch ex As Exception
            Return (-2)
        End Try

    End Function

    '*** get CodeValue of all assigned exceptions. Rather than serialize objects
    '*** this function make it possible to calling program to get information
    '*** about each assigned/unassigned characters
    Public Sub GetExceptionList(ByVal pMatrix As String, ByRef pIsA() As Integer, _
                                ByRef pIsNotA() As Integer, _
                                ByRef pIsAExists As Boolean, ByRef pIsNotAExists As Boolean)

        Dim MatrixByte() As Byte
        Dim Index As Integer

        Try

            pIsAExists = False
            pIsNotAExists = False

            MatrixByte = ConvertStringToBytes(pMatrix)
            Index = EL.Exceptions.BinarySearch(New ExceptionMatrixClass(MatrixByte))

            If (Index >= 0) Then
                Dim C As Integer
                C = 0

                With CType(EL.Exceptions(Index), ExceptionMatrixClass)
                    '*** let the caller clear the struct
                    ReDim pIsA(0 To .CharacterList.Count - 1)
                    ReDim pIsNotA(0 To .CharacterList.Count - 1)

                    '*** copy the exceptions
                    For Each Exp As ExceptionCharacterClass In .CharacterList
                        If (Exp.ISA_Status = ISA_StatusType.IsA) Then
                            pIsA(C) = Exp.CodeValue
                            pIsNotA(C) = 0
                            pIsAExists = True
                        Else
                            pIsNotA(C) = Exp.CodeValue
                            pIsA(C) = 0
                            pIsNotAExists = True
                        End If

                        '*** increment index
                        C = C + 1
                    Next

                End With

            End If


        Catch
        End Try
    End Sub

    '*** add matrix to ExceptionList and sort it.
    Public Function AddMatrix(ByVal pMatrix() As Byte) As Boolean

        Try

            Dim Exp As New ExceptionMatrixClass(pMatrix)

            '*** always (re) sorting is required before/after inserting
            EL.Exceptions.Add(Exp)
            EL.Exceptions.Sort()
            Return True

        Catch
            Return (False)
        End Try

    End Function

    '*** delete matrix from ExceptionList
    Public Function DeleteMatrix(ByVal pMatrixIndex As Integer) As Boolean

        Try
            '*** delete from the list
            EL.Exceptions.RemoveAt(pMatrixIndex)
            Return True

        Catch
            Return (False)
        End Try

    End Function

    '*** find character in an Exception
    Public Function FindCharacter(ByVal pMatrixIndex As Integer, _
            ByVal pCodeValue As Integer) As Integer

        Dim Index As Integer

        Index = -1
        Try
            With CType(EL.Exceptions(pMatrixIndex), ExceptionMatrixClass)
                Index = .CharacterList.BinarySearch(New ExceptionCharacterClass(pCodeValue))
            End With
            Return Index
        Catch
            Return (-2)
        End Try

    End Function

    '*** add character to Exception
    Public Function AddCharacter(ByVal pMatrixIndex As Integer, ByVal pCodeValue As Integer, ByVal pStatus As ISA_StatusType) As Boolean

        Try

            With CType(EL.Exceptions(pMatrixIndex), ExceptionMatrixClass)

                Dim Exp As New ExceptionCharacterClass(pCodeValue, pStatus)
                '*** always (re) sorting is required before/after inserting
                .CharacterList.Add(Exp)
                .CharacterList.Sort()
            End With
            '*** exception added
            Return True

        Catch
            '*** operation failed
            Return (False)
        End Try
    End Function

    '*** delete character from Exception
    Public Function DeleteCharacter(ByVal pMatrixIndex As Integer, _
            ByVal pCodeValue As Integer, ByVal pDeleteMatrix As Boolean) As Boolean

        Dim Index As Integer

        Index = -1
        Try

            With CType(EL.Exceptions(pMatrixIndex), ExceptionMatrixClass)
                '*** Find index 
                Index = .CharacterList.BinarySearch(New ExceptionCharacterClass(pCodeValue))
                If (Index >= 0) Then
                    '*** delete it from list and sort the list
                    .CharacterList.RemoveAt(Index)
                    .CharacterList.Sort()

                    '*** if empty, remove the matrix
                    If (.CharacterList.Count = 0) Then
                        If (pDeleteMatrix) Then
                            '*** delete the matrix
                            DeleteMatrix(pMatrixIndex)
                            '*** and sort it
                            EL.Exceptions.Sort()
                        End If
                    End If
                End If

            End With

            '*** exception deleted or does not exists
            Return True

        Catch
            '*** operation failed
            Return (False)
        End Try

    End Function

    '*** serialize
    Public Function SerializeExceptions(ByVal pFileName As String) As Boolean

        Try

            Using str As Stream = New FileStream(pFileName, FileMode.Create)
            Dim formatter As IFormatter = New BinaryFormatter
            '*** serialize the stream
            formatter.Serialize(str, EL)
            '*** close the stream -- otherwise data can be locked
            str.Close()
            Return True
            End Using

        Catch
            Return False
        End Try
    End Function

    Public Function DeSerializeExceptions(ByVal pFileName As String) As Boolean

        Try

            Using str As Stream = New FileStream(pFileName, FileMode.Open, FileAccess.Read)
            Dim formatter As IFormatter = New BinaryFormatter
            formatter.Binder = New AllowedTypesBinder("exception list", GetType(ExceptionListClass), GetType(ExceptionMatrixClass), _
                GetType(ExceptionCharacterClass), GetType(ISA_StatusType), GetType(LanguageType), GetType(ArrayList), GetType(Date), _
                GetType(Byte()), GetType(Object()))
            '*** deserialize the stream
            EL = CType(formatter.Deserialize(str), ExceptionListClass)
            '*** close the stream -- otherwise data can be locked
            str.Close()
            Return True
            End Using

        Catch
            Return False
        End Try
    End Function

    '*** convert string to matrix byte array
    Public Function ConvertStringToBytes(ByVal pHashCode As String) As Byte()

        Dim iIndex1 As Integer = 0
        Dim iIndex2 As Integer = 0
        Dim iIndex3 As Integer = 0
        Dim iMax As Integer
        Dim iLength As Integer
        Dim Bits() As Byte
        Bits = New Byte(0 To cBYTE_COUNT_UNIQUE_CHARS - 1) {}

        iMax = Bits.Length
        iLength = pHashCode.Length

        '*** Initialize the hash code bit
        For iIndex1 = 0 To iMax - 1
            Bits(iIndex1) = 0
        Next

        For iIndex1 = 0 To iLength - 1
            iIndex2 = iIndex1 \ 8
            iIndex3 = iIndex1 Mod 8

            If (pHashCode.Substring(iIndex1, 1) = "1") Then
                Bits(iIndex2) = Bits(iIndex2) Or RightBit(iIndex3)
            End If
        Next

        Return (Bits)

    End Function

    '*** convert matrix byte array to string
    Public Function ConvertBytesToString(ByVal b() As Byte) As String

        Dim iIndex1 As Integer = 0
        Dim iIndex2 As Integer = 0
        Dim iIndex3 As Integer = 0
        Dim iMax As Integer
        Dim iLength As Integer

        iMax = b.Length
        iLength = iMax * 8

        Dim r As String = ""
        For iIndex1 = 0 To iLength - 1
            iIndex2 = iIndex1 \ 8
            iIndex3 = iIndex1 Mod 8

            If (b(iIndex2) And RightBit(iIndex3)) > 0 Then
                r = r + "1"
            Else
                r = r + "0"
            End If
        Next

        '*** extract bits (144 bits)
        r = r.Substring(0, cBIT_COUNT_UNIQUE_CHARS)

        Return r

    End Function

    '*** get the bit at the index
    Public Function GetBit(ByRef b() As Byte, ByVal i As Integer) As String

        Dim i1 As Integer = 0
        Dim i2 As Integer = 0

        i1 = i \ 8
        i2 = i Mod 8

        If (b(i1) And RightBit(i2)) > 0 Then
            Return "1"
        Else
            Return "0"
        End If

    End Function

    Public Sub CreateListViewColumnHeader(ByVal pListView As ListView, ByVal pText As String, ByVal pAlignment As String, ByVal pSize As Integer)

        Dim cc As New ColumnHeader

        cc.Text = pText
        If (pAlignment = cALIGN_LEFT) Then
            cc.TextAlign = HorizontalAlignment.Left
        Else
            cc.TextAlign = HorizontalAlignment.Right
        End If

        cc.Width = pSize
        pListView.Columns.Add(cc)

    End Sub

    Public Sub InitializeListView_Matrix(ByVal pListView As ListView)

        '*** for accessing shared resources
        Dim fnt As New Font(cGLOBAL_FONT, 8)

        '*** set attributes for the column
        pListView.View = View.Details
        pListView.Font = fnt
        pListView.GridLines = True
        pListView.FullRowSelect = True
        pListView.BorderStyle = BorderStyle.FixedSingle
        pListView.LabelWrap = False
        pListView.MultiSelect = False
        pListView.Scrollable = True

        pListView.Items.Clear()
        pListView.Columns.Clear()

    End Sub
    Public Sub SetListViewHeader_Matrix(ByVal pListView As ListView)

        '*** set the listview header
        CreateListViewColumnHeader(pListView, "ID", cALIGN_RIGHT, 50)
        CreateListViewColumnHeader(pListView, "IsA", cALIGN_LEFT, 200)
        CreateListViewColumnHeader(pListView, cIS_NOT_CHR, cALIGN_LEFT, 200)

    End Sub

    '*** Load list view with categories
    Public Function LoadListView_Matrix(ByVal pList As ListView) As Boolean

        Try
            Dim ID As Integer
            Dim pIsACharacter As String
            Dim pIsNotACharacter As String

            Dim pListItem As ListViewItem
            Dim pMatrix As ExceptionMatrixClass

            Dim pMapItem As MapItem

            ID = 0
            pIsACharacter = ""
            pIsNotACharacter = ""

            '*** clearing the list is required to avoid duplicate
            pList.Items.Clear()

            '*** Read each exception matrix
            For Each pMatrix In EL.Exceptions

                '*** create a new list and populate the listview
                pListItem = New ListViewItem(ID.ToString)
                pIsACharacter = "" : pIsNotACharacter = ""

                '*** Read each character
                For Each Exp As ExceptionCharacterClass In pMatrix.CharacterList

                    pMapItem = MP.GetMapItem(Exp.CodeValue)

                    If (pMapItem.CodeValue > 0) Then
                        If (Exp.ISA_Status = ISA_StatusType.IsA) Then
                            pIsACharacter = pIsACharacter + " " + pMapItem.CodeChar
                        Else
                            pIsNotACharacter = pIsNotACharacter + " " + pMapItem.CodeChar

                        End If
                    End If

                Next

                pListItem.SubItems.Add(pIsACharacter)
                pListItem.SubItems.Add(pIsNotACharacter)

                pList.Items.Add(pListItem)
                ID = ID + 1

            Next

            '*** by default select the first item
            If pList.Items.Count > 0 Then
                pList.Items(0).Selected = True
            End If

            Return (True)
        Catch
            '*** operation failed
            Return (False)
        End Try

    End Function

    '=================================================================
    '*** list view functions for assigned characters 
    '=================================================================
    '*** initialize list view
    Public Sub InitializeListView_Assigned(ByVal pListView As ListView)

        '*** for accessing shared resources
        Dim fnt As New Font(cGLOBAL_FONT, 8)

        '*** set attributes for the column
        pListView.View = View.Details
        pListView.Font = fnt
        pListView.GridLines = True
        pListView.FullRowSelect = True
        pListView.BorderStyle = BorderStyle.FixedSingle
        pListView.LabelWrap = False
        pListView.MultiSelect = False
        pListView.Scrollable = True

        pListView.Items.Clear()
        pListView.Columns.Clear()

    End Sub

    '*** set list view header
    Public Sub SetListViewHeader_Assigned(ByVal pListView As ListView)

        '*** set the listview header
        CreateListViewColumnHeader(pListView, cCODE_VALUE, cALIGN_RIGHT, 50)
        CreateListViewColumnHeader(pListView, cCHARACTER, cALIGN_LEFT, 50)
        CreateListViewColumnHeader(pListView, cIS_A_NOT_A, cALIGN_LEFT, 70)
        CreateListViewColumnHeader(pListView, cCODE_DESCRIPTION, cALIGN_LEFT, 300)

    End Sub

    '*** Load list view 
    Public Function LoadListView_Assigned(ByVal pMatrixIndex As Integer, _
                    ByVal pList As ListView) As Boolean

        Try

            Dim pListItem As ListViewItem
            Dim pMatrix As ExceptionMatrixClass
            Dim pMapItem As MapItem

            '*** clearing the list is required to avoid duplicate
            pList.Items.Clear()
            pMatrix = CType(EL.Exceptions(pMatrixIndex), ExceptionMatrixClass)

            '*** Read each character
            For Each Exp As ExceptionCharacterClass In pMatrix.CharacterList
                pMapItem = MP.GetMapItem(Exp.CodeValue)
                If (pMapItem.CodeValue > 0) Then

                    pListItem = New ListViewItem(Exp.CodeValue.ToString)

                    pListItem.SubItems.Add(pMapItem.CodeChar)
                    pListItem.SubItems.Add(Exp.ISA_Status.ToString)
                    pListItem.SubItems.Add(pMapItem.CodeDescription)

                    pList.Items.Add(pListItem)
                End If
            Next

            '*** by default select the first item
            If pList.Items.Count > 0 Then
                pList.Items(0).Selected = True
            End If

            Return (True)
        Catch
            '*** operation failed
            Return (False)
        End Try

    End Function

    Public Function GetSampleString(ByVal pMatrixIndex As Integer) As String

        Dim r As String = ""
        Dim r2 As String = ""
        Dim Exp As ExceptionMatrixClass

        '*** check the range
        If (pMatrixIndex < 0) OrElse (pMatrixIndex >= EL.Exceptions.Count) Then
            Return ""
        End If

        '*** convert matrix into string
        Exp = CType(EL.Exceptions(pMatrixIndex), ExceptionMatrixClass)
        '*** get the matrix in string format
        r2 = ConvertBytesToString(Exp.Matrix)

        '*** sanity check
        If (r2.Length <> cBIT_COUNT_UNIQUE_CHARS) Then
            Return ""
        End If

        Dim i As Integer
        For i = 0 To cBIT_COUNT_UNIQUE_CHARS - 1
            '*** add characters
            If (r2.Substring(i, 1) = "1") Then
                r = r + "#"
            Else
                r = r + "."
            End If
            '*** add line feed
            If (i + 1) Mod 12 = 0 Then r = r + vbLf
        Next

        Return (r.Trim)


    End Function
End Class
