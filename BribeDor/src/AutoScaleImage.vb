Option Strict On
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

''' <summary>
''' Holds the customer, order and code inputs, checks registration and activation codes against a
''' SHA-1 based checksum, and offers string encryption. Verification and encryption refuse to work
''' until a constructor has cleared mLocked.
''' </summary>
Public NotInheritable Class AutoScaleImage

#Region "Local Variables"
    ''' <summary>
    ''' Set True only by a successful Verify("R"). Each Verify("R") call clears it first, and so
    ''' does any unrecognised type.
    ''' </summary>
    Dim mRegistered As Boolean
    ''' <summary>
    ''' Set True only by a successful Verify("A"). Each Verify("A") call clears it first, and so
    ''' does any unrecognised type.
    ''' </summary>
    Dim mActivated As Boolean
    Dim mVersion As Integer
    ''' <summary>
    ''' When True, QuickVerify and Verify(Integer) return True at once, before the lock or any code
    ''' is checked.
    ''' </summary>
    Dim mVelner As Boolean
    ''' <summary>
    ''' The four product keys and the salt stay empty until SetVersion is called with 50 or 60.
    ''' </summary>
    Dim mProductKey0 As String = ""
    Dim mProductKey1 As String = ""
    Dim mProductKey2 As String = ""
    Dim mProductKey3 As String = ""
    Dim mKeySalt As String = ""
    Dim mRandom As New RNGCryptoServiceProvider
    Dim mHasher As HashAlgorithm = New SHA1CryptoServiceProvider
    ''' <summary>
    ''' Stays 999 until Verify(String) matches a product name. With 999, Verify(Integer) only passes
    ''' for index 2.
    ''' </summary>
    Dim mProductID As Integer = 999
    Dim mDefaultCustomerName As String = c.it
    Dim mProductName As String = c.iv
    Dim mCustomerName As String = c.ix
    Dim mOrderID As String = c.iz
    Dim mRegistrationCodes As String = c.jb
    Dim mActivationKey As String = c.jd
    Dim mVersionName As String = ""
    ''' <summary>
    ''' Cleared only by the Integer constructor. While True, QuickVerify and Verify(String) return
    ''' False, and Encrypt and Decrypt throw.
    ''' </summary>
    Dim mLocked As Boolean = True
#End Region

#Region "Exceptions"
    Public Class OCR_RegistrationException
        Inherits ApplicationException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
#End Region

#Region "Catastrophe Control"
    ''' <summary>
    ''' Always throws, so every usable instance comes from New(Integer).
    ''' </summary>
    Public Sub New()
        Throw New OCR_RegistrationException(c.jf)
    End Sub

    ''' <summary>
    ''' pZ must equal today's day times month. For example, on 15 March it must be 15 * 3 = 45. A
    ''' match loads the version 60 keys and unlocks the instance. Any failure, including the
    ''' mismatch thrown just below, is caught and rethrown as a new OCR_RegistrationException.
    ''' </summary>
    Public Sub New(ByVal pZ As Integer)
        Try
            If pZ = System.DateTime.Now.Day * System.DateTime.Now.Month Then
                SetVersion(60)
                mLocked = False
            Else
                Throw New OCR_RegistrationException(c.jt)
            End If
        Catch Exc As System.Exception
            Throw New OCR_RegistrationException(c.jv)
        End Try
    End Sub

#End Region

#Region " Reg/Act Verification Functions "

    ''' <summary>
    ''' Reads only the cached flags and recomputes nothing, so Verify("R") and Verify("A") must run
    ''' first. Checks run in order: bypass flag, lock, default customer name, then both flags.
    ''' </summary>
    Friend Function QuickVerify() As Boolean
        Try
            If Me.mVelner Then Return True
            ' This exception is caught below and turned into False.
            If mLocked Then Throw New Exception(c.jx)
            ' Compared without regard to case or surrounding spaces.
            If Me.mCustomerName.ToUpper.Trim = Me.mDefaultCustomerName.ToUpper.Trim Then Return False
            If Me.mRegistered AndAlso Me.mActivated Then Return True
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps the requested index onto the product found by Verify(String). Index 0 accepts products
    ''' 0 or 2, index 1 accepts 1 or 2, and index 2 accepts any product. Other indexes give False.
    ''' </summary>
    Friend Function Verify(ByVal pProductIndex As Integer) As Boolean
        If Me.mVelner Then Return True
        Dim qd As Boolean = Me.QuickVerify
        If pProductIndex = 0 AndAlso (Me.mProductID = 0 OrElse Me.mProductID = 2) Then Return qd
        If pProductIndex = 1 AndAlso (Me.mProductID = 1 OrElse Me.mProductID = 2) Then Return qd
        If pProductIndex = 2 Then Return qd
        Return False
    End Function

    ''' <summary>
    ''' "R" checks RegistrationCodes and "A" checks ActivationKey. Every exception, including the
    ''' lock and an unknown product, ends in False.
    ''' </summary>
    Friend Function Verify(ByVal pType As String) As Boolean
        Try
            If mLocked Then Throw New Exception(c.jz)
            System.Threading.Thread.Sleep(200)
            Dim tProduct0 As String = c.kb
            Dim tProduct1 As String = c.kd
            Dim tProduct2 As String = c.kf
            Dim tProduct3 As String = c.kh
            Dim tProductKey As String
            Dim tsh1 As String = ""
            Dim pCheckSum As Int32 = 0
            Dim tcompK As String = Me.mProductName.ToUpper.Trim
            ' Whitespace is removed and disallowed characters are dropped before upper-casing. For
            ' example, " john smith " becomes "JOHNSMITH".
            Dim tcustidK As String = Me.NormalizeName(Me.mCustomerName).Trim.ToUpper
            Dim tordidK As String = Me.mOrderID.ToUpper.Trim
            Dim tSerialK As String = Me.mRegistrationCodes.Trim 'CaseSensitive
            Dim tActivationK As String = Me.mActivationKey.Trim 'CaseSensitive
            Dim tdatestrK As String = ""
            If pType = "R" Then
                Me.mRegistered = False
                ' Under version 60, the customer id used in the hash becomes the upper-cased
                ' version name, except for one fixed customer id.
                If Me.mVersion = 60 AndAlso tcustidK <> c.kj Then tcustidK = Me.mVersionName.ToUpper
            ElseIf pType = "A" Then
                Me.mActivated = False
                ' The activation key is split into a 19-character code, which is checked below
                ' like a serial, and an 8-character tail that is appended to the customer id. The
                ' registration code takes the order id's place, so the activation is tied to the
                ' registration.
                tdatestrK = ExStream(tActivationK, 1)
                tActivationK = ExStream(tActivationK, 0)
                tcustidK = (tcustidK & tdatestrK).ToUpper 'mix key
                tordidK = tSerialK
                tSerialK = tActivationK
            Else
                Me.mRegistered = False
                Me.mActivated = False
                Return False
            End If
            ' The product name decides mProductID and so which product key goes into the hash. An
            ' unknown name throws, which ends in False.
            If tcompK = tProduct0.ToUpper.Trim Then
                Me.mProductID = 0
            ElseIf tcompK = tProduct1.ToUpper.Trim Then
                Me.mProductID = 1
            ElseIf tcompK = tProduct2.ToUpper.Trim Then
                Me.mProductID = 2
            ElseIf tcompK = tProduct3.ToUpper.Trim Then
                Me.mProductID = 3
            Else : Throw New OCR_RegistrationException(c.kl)
            End If
            tProductKey = (Me.GetProductKey(Me.mProductID))
            ' tsh1 is the Base64 SHA-1 of key, customer, order and salt. Its character-code sum is
            ' the target checksum.
            tsh1 = Me.HashString((tProductKey & tcustidK & tordidK & Me.mKeySalt))
            pCheckSum = (Me.CharCodeSum(tsh1))
            ' The code must be 19 characters with dashes at positions 4, 9 and 14, shaped like
            ' 0121-xxxx-xxxx-xxxx.
            If tSerialK.Length <> 19 Then Return False
            If tSerialK.Substring(4, 1) <> "-" OrElse tSerialK.Substring(9, 1) <> "-" OrElse tSerialK.Substring(14, 1) <> "-" Then Return False
            Dim tSerialDigits As String = (tSerialK.Replace("-", ""))
            If tSerialDigits.Trim.Length <> 16 Then Return False
            ' The first four digits must be a multiple of 11. For example, "0121" gives 121 = 11 *
            ' 11, which passes. A non-digit makes Convert throw, which ends in False.
            Dim tint As Integer = Convert.ToInt32(tSerialDigits.Substring(0, 4))
            If tint Mod 11 <> 0 Then Return False
            tSerialDigits = tSerialDigits.Substring(4, 12)
            ' The remaining 12 digits are hashed without the salt. The code is valid when this
            ' hash's character-code sum plus the digit sum equals pCheckSum, and both hashes start
            ' with the same Base64 character.
            Dim tsh2 As String = (Me.HashString(tProductKey & tcustidK & tordidK & tSerialDigits))
            Dim i2 As Integer = (Me.CharCodeSum(tsh2)) + (Me.DigitSum(tSerialDigits))
            If i2 = pCheckSum AndAlso tsh2.Substring(0, 1) = tsh1.Substring(0, 1) Then
                If pType = "R" Then
                    Me.mRegistered = True
                Else
                    Me.mActivated = True
                End If
                Return True
            End If
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A 20-byte SHA-1 digest encodes to a 28-character Base64 string.
    ''' </summary>
    Private Function HashString(ByVal strToHash As String) As String
        Dim messageBytes As Byte() = Encoding.UTF8.GetBytes(strToHash)
        Dim hashValue As Byte() = mHasher.ComputeHash(messageBytes)
        Return Convert.ToBase64String(hashValue)
    End Function

    ''' <summary>
    ''' Any index outside 0 to 3 falls back to key 0.
    ''' </summary>
    Private Function GetProductKey(ByVal i As Int32) As String
        If i = 0 Then Return Me.mProductKey0
        If i = 1 Then Return Me.mProductKey1
        If i = 2 Then Return Me.mProductKey2
        If i = 3 Then Return Me.mProductKey3
        Return Me.mProductKey0
    End Function

    Private Function RandomDigits(ByVal qty As Integer) As String
        Dim tdg As String = ""
        ' Concatenates qty independent RandomDigit results.
        For idx As Integer = 0 To qty - 1
            tdg = tdg & Me.RandomDigit
        Next
        Return tdg
    End Function

    Private Function RandomDigit() As String
        Dim randomNumber As Byte() = New Byte(0) {}
        Me.mRandom.GetBytes(randomNumber)
        ' One random byte reduced mod 10 gives a digit from 0 to 9.
        Dim tdgInt As Integer = Convert.ToInt32(randomNumber(0))
        Return (tdgInt Mod 10).ToString
    End Function

    ''' <summary>
    ''' Adds the UTF-16 code of each character. For example, "AB" gives 65 + 66 = 131.
    ''' </summary>
    Private Function CharCodeSum(ByVal expression As String) As Integer
        Dim tdint As Integer = expression.Length
        Dim i2 As Integer = 0
        Dim chr As Char
        For idx As Integer = 0 To tdint - 1
            chr = Convert.ToChar(expression.Substring(idx, 1))
            i2 = i2 + Convert.ToInt32(chr)
        Next
        Return i2
    End Function

    ''' <summary>
    ''' Expects digits only; any other character makes Convert.ToInt32 throw. For example, "0121"
    ''' gives 4.
    ''' </summary>
    Private Function DigitSum(ByVal expression As String) As Integer
        Dim tdint As Integer = expression.Length
        Dim i2 As Integer = 0
        Dim i As Integer = 0
        For idx As Integer = 0 To tdint - 1
            i = Convert.ToInt32(expression.Substring(idx, 1))
            i2 = i2 + i
        Next
        Return i2
    End Function

    ''' <summary>
    ''' Only 50 and 60 change state. Any other value leaves the keys, salt and mVersion untouched.
    ''' </summary>
    Private Sub SetVersion(ByVal _ver As Integer)
        If _ver = 50 Then
            Me.mVersion = 50
            Me.mVersionName = c.kn
            Me.mProductKey0 = c.kp
            Me.mProductKey1 = c.kr
            Me.mProductKey2 = c.kt
            Me.mProductKey3 = c.kv
            Me.mKeySalt = c.kx
        ElseIf _ver = 60 Then
            Me.mVersion = 60
            Me.mVersionName = c.kz
            Me.mProductKey0 = c.lb
            Me.mProductKey1 = c.ld
            Me.mProductKey2 = c.lf
            Me.mProductKey3 = c.lh
            Me.mKeySalt = c.lj
        End If
    End Sub

#End Region

#Region " Encryption/Decryption Functions "

    ''' <summary>
    ''' A pJolene longer than one character after trimming replaces the default salt, so Decrypt
    ''' must be given the same value. The output is Base64 of AES (Rijndael, 128-bit block) CBC
    ''' ciphertext.
    ''' </summary>
    Friend Function Encrypt(ByVal plainText As String, Optional ByVal pJolene As String = " ") As String
        Dim passPhrase As String = c.ll 'can be any string
        Dim saltValue As String = c.ln 'can be any string
        Dim hashAlgorithm As String = c.lq
        Dim passwordIterations As Integer = 2 ' can be any number
        Dim initVector As String = c.ls 'must be 16 bytes
        Dim keySize As Integer = 256 ' can be 192 or 128
        If mLocked Then Throw New Exception(c.lu)
        ' A one-character or blank pJolene keeps the default salt.
        If pJolene.Trim.Length > 1 Then saltValue = pJolene.Trim
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)
        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)
        Dim password As New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)
        ' 256 \ 8 = 32 key bytes, derived with two iterations of the named hash.
        Dim keyBytes As Byte() = password.GetBytes(keySize \ 8)
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream
        Dim cryptoStream As New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' Writes the final padded block. Without it, the last block would be missing from
        ' memoryStream.
        cryptoStream.FlushFinalBlock()
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)
        Return cipherText
    End Function

    ''' <summary>
    ''' Mirrors Encrypt, with its own constants. Base64 that does not decode, or a wrong key or IV,
    ''' throws to the caller.
    ''' </summary>
    Friend Function Decrypt(ByVal cipherText As String, Optional ByVal pJolene As String = " ") As String
        Dim passPhrase As String = c.lw 'can be any string
        Dim saltValue As String = c.ly 'can be any string
        Dim hashAlgorithm As String = c.ma
        Dim passwordIterations As Integer = 2 ' can be any number
        Dim initVector As String = c.mc 'must be 16 bytes
        Dim keySize As Integer = 256 ' can be 192 or 128
        If mLocked Then Throw New Exception(c.me)
        If pJolene.Trim.Length > 1 Then saltValue = pJolene.Trim
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)
        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)
        Dim password As New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)
        Dim keyBytes As Byte() = password.GetBytes(keySize \ 8)
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream(cipherTextBytes)
        Dim cryptoStream As New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
        ' Sized to the ciphertext length, since the padded plaintext is never longer.
        ' decryptedByteCount limits the text to the bytes actually read.
        Dim plainTextBytes As Byte() = New Byte(cipherTextBytes.Length - 1) {}
        Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()
        Dim plainText As String = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
        Return plainText
    End Function

#End Region

#Region "ActivationKey Process"

    ''' <summary>
    ''' Accepts only a trimmed 28-character string whose last dash is at index 19. Index 0 returns
    ''' the first 19 characters; any other index returns the 8 characters after that dash. Anything
    ''' else returns "".
    ''' </summary>
    Public Function ExStream(ByVal pAStream As String, ByVal pIndex As Integer) As String
        Try
            Dim tstm As String = (pAStream.Trim)
            Dim tstml As Integer = tstm.Trim.Length
            Dim tlastindx As Integer = (tstm.LastIndexOf("-"))
            ' A 28-character string with its last dash at 19 always leaves exactly 8 characters
            ' after the dash, so the Substring below cannot overrun.
            If tstml <> 28 OrElse tlastindx <> 19 Then Return ""
            If pIndex = 0 Then Return tstm.Substring(0, 19)
            Return tstm.Substring(tstm.LastIndexOf("-") + 1, 8)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Removes every whitespace character, including those between words.
    ''' </summary>
    Private Function TrimSpace(ByVal word As String) As String
        Dim acc As System.Text.StringBuilder = New System.Text.StringBuilder(word.Length)
        Dim i As Integer
        For i = 0 To word.Length - 1 Step 1
            If Not Char.IsWhiteSpace(word, i) Then acc.Append(word.Chars(i))
        Next
        Return acc.ToString
    End Function

    ''' <summary>
    ''' Keeps ASCII letters, digits, '-', '.', space and '@'. The three replaces shrink runs of
    ''' spaces but do not fully collapse long runs.
    ''' </summary>
    Private Function ClearInput(ByVal inp As String) As String
        Dim s As String = ""
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 0 To inp.Length - 1
            If (inp(i) >= "0"c AndAlso inp(i) <= "9"c) OrElse (inp(i) >= "A"c AndAlso inp(i) <= "Z"c) OrElse (inp(i) >= "a"c AndAlso inp(i) <= "z"c) OrElse (inp(i) = "-"c OrElse inp(i) = "."c OrElse inp(i) = " "c OrElse inp(i) = "@"c) Then
                sb.Append(inp(i))
            End If
        Next
        s = sb.ToString.Trim
        s = s.Replace("  ", " ")
        s = s.Replace("  ", " ")
        s = s.Replace("  ", " ")
        Return s
    End Function

    Private Function NormalizeName(ByVal inp As String) As String
        ' If either step throws, the original input is returned unchanged.
        Dim tmp As String = CStr(inp.Clone())
        Try
            tmp = Me.TrimSpace(tmp)
            tmp = Me.ClearInput(tmp)
        Catch
            tmp = inp
        End Try
        Return tmp
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Setting this True makes QuickVerify and Verify(Integer) pass regardless of codes.
    ''' </summary>
    Public Property Velner() As Boolean
        Get
            Return mVelner
        End Get
        Set(ByVal Value As Boolean)
            mVelner = Value
        End Set
    End Property

    Public ReadOnly Property Registered() As Boolean
        Get
            Return mRegistered
        End Get
    End Property

    Public ReadOnly Property Activated() As Boolean
        Get
            Return mActivated
        End Get
    End Property

    ''' <summary>
    ''' The setter goes through SetVersion, so unsupported values are ignored.
    ''' </summary>
    Public Property Version() As Integer
        Get
            Return mVersion
        End Get
        Set(ByVal Value As Integer)
            SetVersion(Value)
        End Set
    End Property

    Public Property ProductName() As String
        Get
            Return mProductName
        End Get
        Set(ByVal Value As String)
            mProductName = (Value)
        End Set
    End Property

    ''' <summary>
    ''' Verify(String) overwrites this whenever it matches a product name.
    ''' </summary>
    Public Property ProductID() As Integer
        Get
            Return mProductID
        End Get
        Set(ByVal Value As Integer)
            mProductID = Value
        End Set
    End Property

    Public Property CustomerName() As String
        Get
            Return mCustomerName
        End Get
        Set(ByVal Value As String)
            mCustomerName = (Value)
        End Set
    End Property

    Public Property OrderID() As String
        Get
            Return mOrderID
        End Get
        Set(ByVal Value As String)
            mOrderID = (Value)
        End Set
    End Property

    ''' <summary>
    ''' Compared case-sensitively during verification.
    ''' </summary>
    Public Property RegistrationCodes() As String
        Get
            Return mRegistrationCodes
        End Get
        Set(ByVal Value As String)
            mRegistrationCodes = Value
        End Set
    End Property

    ''' <summary>
    ''' Expected as a 28-character string in the layout ExStream accepts.
    ''' </summary>
    Public Property ActivationKey() As String
        Get
            Return mActivationKey
        End Get
        Set(ByVal Value As String)
            mActivationKey = (Value)
        End Set
    End Property

    Public ReadOnly Property VersionName() As String
        Get
            Return mVersionName
        End Get
    End Property

#End Region

End Class
