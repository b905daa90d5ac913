' Reads and writes settings under a fixed subkey of HKEY_CURRENT_USER, either as plain strings,
' integers and byte arrays or encrypted with Rijndael. Each public shared overload creates a fresh
' private helper and uses the Encrypted flag to choose the plain or the encrypted routine;
' integers travel as their string form through the string routines. An encrypted write generates a
' new key on every call and stores the ciphertext under the value name and the key under that name
' prefixed with "_". Encrypted reads fetch the "_" value to decrypt, and failures come back as
' False rather than exceptions.
Option Strict On
Option Explicit On 

Imports System
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32

Public Class RegFunctions


#Region "Wrapper Funtions"


    ''' <summary>
    ''' KeyName passes ByRef all the way into the helper. An encrypted read that gets as far as the
    ''' key lookup therefore returns with the caller's variable prefixed by "_", and reusing that
    ''' variable for another call would target a different value.
    ''' </summary>
    Public Shared Function GetKey(ByRef KeyName As String, ByRef Data As String, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry

        If Encrypted = True Then
            blnCheck = objRegistry.GetRegEncStr(KeyName, Data)
        Else
            blnCheck = objRegistry.GetRegStr(KeyName, Data)
        End If

        Return blnCheck

    End Function

    ''' <summary>
    ''' The current Data is turned into text first, so a failed read leaves strData, and then Data,
    ''' at the caller's value. With Data = 5 and no stored value, strData stays "5", CInt gives 5
    ''' and the method returns False. Stored text that CInt cannot convert, such as "abc", returns
    ''' False with Data unchanged.
    ''' </summary>
    Public Shared Function GetKey(ByRef KeyName As String, ByRef Data As Integer, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry
        Dim strData As String = ""

        strData = CStr(Data)

        If Encrypted = True Then
            blnCheck = objRegistry.GetRegEncStr(KeyName, strData)
        Else
            blnCheck = objRegistry.GetRegStr(KeyName, strData)
        End If

        Try

            Data = CInt(strData)

        Catch ex As Exception

            Return False

        End Try

        Return blnCheck

    End Function

    ''' <summary>
    ''' On the plain route Data receives the array GetValue returns. On the encrypted route it is
    ''' rebuilt byte by byte from the decrypted output.
    ''' </summary>
    Public Shared Function GetKey(ByRef KeyName As String, ByRef Data() As Byte, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry

        If Encrypted = True Then
            blnCheck = objRegistry.GetRegEncBin(KeyName, Data)
        Else
            blnCheck = objRegistry.GetRegBin(KeyName, Data)
        End If

        Return blnCheck

    End Function

    ''' <summary>
    ''' Plain strings are stored as REG_SZ. Encrypted ones are stored as a REG_BINARY ciphertext
    ''' plus a REG_BINARY "_" key value.
    ''' </summary>
    Public Shared Function SetKey(ByRef KeyName As String, ByRef Data As String, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry

        If Encrypted = True Then
            blnCheck = objRegistry.SetRegEncStr(KeyName, Data)
        Else
            blnCheck = objRegistry.SetRegStr(KeyName, Data)
        End If

        Return blnCheck

    End Function

    ''' <summary>
    ''' Stores the integer as its CStr text, so 42 becomes "42". It reads back through the Integer
    ''' GetKey overload when the same Encrypted setting is used.
    ''' </summary>
    Public Shared Function SetKey(ByRef KeyName As String, ByRef Data As Integer, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry
        Dim strData As String = ""

        strData = CStr(Data)

        If Encrypted = True Then
            blnCheck = objRegistry.SetRegEncStr(KeyName, strData)
        Else
            blnCheck = objRegistry.SetRegStr(KeyName, strData)
        End If

        Return blnCheck

    End Function

    ''' <summary>
    ''' Encrypted arrays are padded up to a multiple of 16 bytes, so the stored ciphertext is longer
    ''' than Data. The plain route needs the subkey to exist already, because SetRegBin does not
    ''' create it.
    ''' </summary>
    Public Shared Function SetKey(ByRef KeyName As String, ByRef Data() As Byte, Optional ByVal Encrypted As Boolean = False) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistry As New WURegistry

        If Encrypted = True Then
            blnCheck = objRegistry.SetRegEncBin(KeyName, Data)
        Else
            blnCheck = objRegistry.SetRegBin(KeyName, Data)
        End If

        Return blnCheck

    End Function

#End Region

#Region "Actual registry functions"


    ''' <summary>
    ''' Holds the subkey path and does the registry and crypto work. Every method opens and closes
    ''' its own RegistryKey rather than keeping one open.
    ''' </summary>
    Private Class WURegistry

        Private m_PrimaryKey As String


#Region "Get Registry Funtions"


        ''' <summary>
        ''' Converts whatever value is stored with ToString, so a REG_DWORD comes back as its
        ''' decimal text. A missing value makes ToString throw, and the method returns False without
        ''' assigning Data.
        ''' </summary>
        Public Function GetRegStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim blnOK As Boolean = True

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey)

                Data = objRegKey.GetValue(KeyName).ToString

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                blnOK = False
                Return blnOK

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            If Data Is Nothing Then
                blnOK = False
            End If

            Return blnOK

        End Function


        ''' <summary>
        ''' CType throws for a value of another registry type, and that is caught. A missing value
        ''' gives Nothing instead, which overwrites the caller's array and makes the check below
        ''' return False.
        ''' </summary>
        Public Function GetRegBin(ByRef KeyName As String, ByRef Data() As Byte) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim blnOK As Boolean = True

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey)

                Data = CType(objRegKey.GetValue(KeyName), Byte())


            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If
                blnOK = False
                Return blnOK

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            If Data Is Nothing Then
                blnOK = False
            End If

            Return blnOK

        End Function


        ''' <summary>
        ''' Follows the plain reader's steps but over encrypted data. The ciphertext is copied into
        ''' a memory stream, the "_" value supplies the key, the fixed array supplies the IV, and a
        ''' StreamReader decodes the decrypted bytes as text.
        ''' </summary>
        Public Function GetRegEncStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim stmReader As System.IO.StreamReader
            Dim stmCryptoStream As System.Security.Cryptography.CryptoStream
            Dim baIV() As Byte
            Dim baKey() As Byte
            Dim baData(-1) As Byte
            Dim msMemory As MemoryStream
            Dim bwWriter As BinaryWriter

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey)
                ' A missing value leaves baData as Nothing without an exception here; the failure
                ' comes at bwWriter.Write below, which rejects Nothing.
                baData = CType(objRegKey.GetValue(KeyName), Byte())

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If
                Return False

            End Try

            msMemory = New MemoryStream()
            bwWriter = New BinaryWriter(msMemory)

            Try

                ' The rewind after the write is required because the CryptoStream reads from the
                ' stream's current position.
                bwWriter.Write(baData)
                bwWriter.Flush()
                msMemory.Seek(0, SeekOrigin.Begin)

            Catch Ex As Exception

                If Not bwWriter Is Nothing Then

                    bwWriter.Close()
                    bwWriter = Nothing

                End If

                If Not msMemory Is Nothing Then

                    msMemory.Close()
                    msMemory = Nothing

                End If

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            ' The IV must stay identical to the one used when the value was written. Its 16
            ' bytes match the default 128-bit block size.
            baIV = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

            'Read the crypto key used to decrypt the vaule.  Stored under the same value name with a "_" prefix
            Try

                KeyName = "_" & KeyName
                baKey = CType(objRegKey.GetValue(KeyName), Byte())

                ' This instance only builds the decryptor. The explicit key and IV arguments take
                ' the place of the ones it generates.
                Dim objRM As New RijndaelManaged


                ' A missing "_" value leaves baKey as Nothing, and this throws, which returns
                ' False.
                stmCryptoStream = New CryptoStream(msMemory, objRM.CreateDecryptor(baKey, baIV), CryptoStreamMode.Read)

            Catch Ex As Exception

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not bwWriter Is Nothing Then

                    bwWriter.Close()
                    bwWriter = Nothing

                End If

                If Not msMemory Is Nothing Then

                    msMemory.Close()
                    msMemory = Nothing

                End If

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            ' Both values are in memory by now, so the registry handle is released before
            ' decryption runs.
            objRegKey.Close()
            objRegKey = Nothing

            Try

                stmReader = New StreamReader(stmCryptoStream)

                ' Decryption happens during ReadToEnd. A cryptographic error such as bad padding,
                ' from mismatched key material or damaged ciphertext, is raised here and returns
                ' False.
                Data = stmReader.ReadToEnd

            Catch Ex As Exception

                If Not stmReader Is Nothing Then

                    stmReader.Close()
                    stmReader = Nothing

                End If

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not bwWriter Is Nothing Then

                    bwWriter.Close()
                    bwWriter = Nothing

                End If

                If Not msMemory Is Nothing Then

                    msMemory.Close()
                    msMemory = Nothing

                End If

                Return False

            End Try

            stmReader.Close()
            stmReader = Nothing
            stmCryptoStream.Close()
            stmCryptoStream = Nothing
            bwWriter.Close()
            bwWriter = Nothing
            msMemory.Close()
            msMemory = Nothing

            If Data Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Decrypts into the caller's Data array, growing it one byte at a time. The CryptoStream
        ''' and reader are set up the same way as in GetRegEncStr, but raw bytes are kept instead of
        ''' being decoded as text.
        ''' </summary>
        Public Function GetRegEncBin(ByRef KeyName As String, ByRef Data() As Byte) As Boolean


            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim stmReader As System.IO.BinaryReader
            Dim stmCryptoStream As System.Security.Cryptography.CryptoStream
            Dim bIV() As Byte
            Dim bKey() As Byte
            Dim bData(-1) As Byte
            Dim MyMemory As MemoryStream
            Dim Writer As BinaryWriter

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey)
                bData = CType(objRegKey.GetValue(KeyName), Byte())

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try


            MyMemory = New MemoryStream()
            Writer = New BinaryWriter(MyMemory)

            Try

                ' Raw copy of the ciphertext with no length prefix, followed by a rewind so the
                ' decrypting stream starts at the first byte.
                Writer.Write(bData)
                Writer.Flush()
                MyMemory.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            bIV = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

            'Read the crypto key used to decrypt the vaule.  Stored under the same value name with a "_" prefix
            Try

                KeyName = "_" & KeyName
                bKey = CType(objRegKey.GetValue(KeyName), Byte())

                Dim objRM As New RijndaelManaged

                ' CreateDecryptor takes the key first and the IV second. The stored key length
                ' must be one Rijndael accepts (16, 24 or 32 bytes), or this throws and the method
                ' returns False.
                stmCryptoStream = New CryptoStream(MyMemory, objRM.CreateDecryptor(bKey, bIV), CryptoStreamMode.Read)

            Catch Ex As Exception

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            objRegKey.Close()

            Dim bValue(0) As Byte
            Dim lngBytesRead As Integer
            Dim lngPosition As Integer = 0


            Try


                stmReader = New BinaryReader(stmCryptoStream)
                ' Each Read returns one decrypted byte, or 0 once the plaintext is exhausted, and
                ' a 0 ends the loop.
                lngBytesRead = stmReader.Read(bValue, 0, 1)


                While (lngBytesRead > 0)

                    lngPosition = lngPosition + 1
                    ' ReDim Preserve resizes Data to exactly lngPosition elements and keeps the
                    ' earlier bytes. After three decrypted bytes Data has length 3, whatever its
                    ' size on entry.
                    ReDim Preserve Data(lngPosition - 1)
                    Data(lngPosition - 1) = bValue(0)
                    Array.Clear(bValue, 0, 1)
                    lngBytesRead = stmReader.Read(bValue, 0, 1)

                End While

            Catch Ex As Exception

                If Not stmReader Is Nothing Then

                    stmReader.Close()
                    stmReader = Nothing

                End If

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                Return False

            End Try

            stmReader.Close()
            stmReader = Nothing
            stmCryptoStream.Close()
            stmCryptoStream = Nothing
            MyMemory.Close()
            MyMemory = Nothing
            Writer.Close()
            Writer = Nothing

            ' When the plaintext was empty the loop never ran, so Data is still the caller's
            ' array. If that was Nothing, the method returns False even though decryption
            ' succeeded.
            If Data Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Function


#End Region

#Region "Set Registry Funtions"


        ''' <summary>
        ''' Creates the subkey when it is missing: the handle CreateSubKey returns is closed and the
        ''' subkey is opened again with write access. Data is stored as REG_SZ.
        ''' </summary>
        Public Function SetRegStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey, True)

                If objRegKey Is Nothing Then

                    Registry.CurrentUser.CreateSubKey(Me.PrimaryKey).Close()

                    objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey, True)

                End If

                objRegKey.SetValue(KeyName, Data)

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            Return True

        End Function


        ''' <summary>
        ''' Unlike SetRegStr this does not create the subkey. If the subkey is absent, OpenSubKey
        ''' returns Nothing, SetValue throws and the method returns False.
        ''' </summary>
        Public Function SetRegBin(ByRef KeyName As String, ByRef Data() As Byte) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey, True)
                objRegKey.SetValue(KeyName, Data)

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            Return True

        End Function


        ''' <summary>
        ''' Writes Data into a memory stream as UTF-8 text, rewinds it, and pulls ciphertext back
        ''' out through a CryptoStream that has an encryptor in Read mode. The ciphertext and the
        ''' generated key are then stored as two binary values.
        ''' </summary>
        Public Function SetRegEncStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim stmCryptoStream As System.Security.Cryptography.CryptoStream
            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim stmWriter As System.IO.StreamWriter
            Dim bIV() As Byte
            Dim bKey() As Byte
            Dim bValue() As Byte
            Dim bData() As Byte
            Dim lngCount As Integer = 0
            Dim lngPosition As Integer = 0
            Dim MyMemory As MemoryStream
            Dim Reader As BinaryReader


            Try
                MyMemory = New MemoryStream()
                stmWriter = New StreamWriter(MyMemory)
                stmWriter.Write(Data)
                ' Flush pushes the encoded text into MyMemory before the rewind; without it the
                ' CryptoStream could see an empty stream.
                stmWriter.Flush()
                MyMemory.Seek(0, SeekOrigin.Begin)
            Catch Ex As Exception

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not stmWriter Is Nothing Then

                    stmWriter.Close()
                    stmWriter = Nothing

                End If

                Return False

            End Try

            bIV = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
            Try

                Dim objRM As New RijndaelManaged

                ' First access to Key on a new RijndaelManaged generates random bytes at the
                ' default 256-bit size, so each call stores a different 32-byte "_" value.
                bKey = objRM.Key
                ' The readers decrypt with the same fixed IV.
                Dim objICE As ICryptoTransform = objRM.CreateEncryptor(bKey, bIV)
                ' Read mode with an encryptor returns ciphertext as the stream is read, and PKCS7
                ' padding is added at the end. For example, "abc" becomes 3 UTF-8 bytes and one
                ' 16-byte block, while 16 bytes of text become 32 because PKCS7 then adds a whole
                ' block.
                stmCryptoStream = New CryptoStream(MyMemory, objICE, CryptoStreamMode.Read)

            Catch Ex As Exception

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not stmWriter Is Nothing Then

                    stmWriter.Close()
                    stmWriter = Nothing

                End If

                Return False

            End Try

            ' One-byte buffer for the loop below, which appends each ciphertext byte to bData with
            ' ReDim Preserve so bData ends exactly as long as the ciphertext.
            ReDim bValue(0)

            Try

                Reader = New BinaryReader(stmCryptoStream)
                ReDim bData(-1)
                lngCount = Reader.Read(bValue, 0, 1)

                While (lngCount > 0)

                    lngPosition = lngPosition + 1
                    ReDim Preserve bData(lngPosition - 1)
                    bData(lngPosition - 1) = bValue(0)
                    Array.Clear(bValue, 0, 1)
                    lngCount = Reader.Read(bValue, 0, 1)

                End While

            Catch Ex As Exception

                If Not Reader Is Nothing Then

                    Reader.Close()
                    Reader = Nothing

                End If

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not stmWriter Is Nothing Then

                    stmWriter.Close()
                    stmWriter = Nothing

                End If

                Return False

            End Try

            ' The streams are closed before the registry write because bData and bKey are
            ' already complete in memory.
            Reader.Close()
            Reader = Nothing
            stmCryptoStream.Close()
            stmCryptoStream = Nothing
            MyMemory.Close()
            MyMemory = Nothing
            stmWriter.Close()
            stmWriter = Nothing

            ' The subkey must already exist, since this path only opens it. When it is missing,
            ' OpenSubKey returns Nothing, SetValue throws and the method returns False.
            Try
                'Open the Key under HKCU, this is where all settings are stored.
                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey, True)
                'Set the encrypted value.
                objRegKey.SetValue(KeyName, bData)

                'Set the crypto key used to decrypt the vaule.  Stored under the same value name with a "_" prefix
                KeyName = "_" & KeyName
                ' The ciphertext is written first, so a failure here returns False with the
                ' ciphertext already stored and no matching key value.
                objRegKey.SetValue(KeyName, bKey)

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            Return True

        End Function

        ''' <summary>
        ''' Uses the same encryption steps as SetRegEncStr, but the input goes in through a
        ''' BinaryWriter. That writes the bytes raw, without a length prefix, so decrypting gives
        ''' back exactly Data.
        ''' </summary>
        Public Function SetRegEncBin(ByRef KeyName As String, ByRef Data() As Byte) As Boolean

            Dim stmCryptoStream As System.Security.Cryptography.CryptoStream
            Dim objRegKey As Microsoft.Win32.RegistryKey
            Dim bIV() As Byte
            Dim bKey() As Byte
            Dim bValue() As Byte
            Dim bData() As Byte
            Dim lngCount As Integer = 0
            Dim lngPosition As Integer = 0
            Dim MyMemory As MemoryStream
            Dim Writer As BinaryWriter
            Dim Reader As BinaryReader

            Try

                MyMemory = New MemoryStream()
                Writer = New BinaryWriter(MyMemory)
                ' A Nothing Data array makes this Write throw, which returns False before any
                ' registry access.
                Writer.Write(Data)
                Writer.Flush()
                MyMemory.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                Return False

            End Try


            bIV = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}


            Try

                Dim objRM As New RijndaelManaged

                bKey = objRM.Key
                Dim objICE As ICryptoTransform = objRM.CreateEncryptor(bKey, bIV)
                stmCryptoStream = New CryptoStream(MyMemory, objICE, CryptoStreamMode.Read)

            Catch Ex As Exception

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                Return False

            End Try


            ' One-byte buffer; the loop appends each ciphertext byte to bData, so for a 20-byte
            ' Data the padded result and bData are 32 bytes long.
            ReDim bValue(0)

            Try

                Reader = New BinaryReader(stmCryptoStream)
                ReDim bData(-1)
                lngCount = Reader.Read(bValue, 0, 1)

                While (lngCount > 0)

                    lngPosition = lngPosition + 1
                    ReDim Preserve bData(lngPosition - 1)
                    bData(lngPosition - 1) = bValue(0)
                    Array.Clear(bValue, 0, 1)
                    lngCount = Reader.Read(bValue, 0, 1)

                End While

            Catch Ex As Exception

                If Not Reader Is Nothing Then

                    Reader.Close()
                    Reader = Nothing

                End If

                If Not stmCryptoStream Is Nothing Then

                    stmCryptoStream.Close()
                    stmCryptoStream = Nothing

                End If

                If Not MyMemory Is Nothing Then

                    MyMemory.Close()
                    MyMemory = Nothing

                End If

                If Not Writer Is Nothing Then

                    Writer.Close()
                    Writer = Nothing

                End If

                Return False

            End Try

            Reader.Close()
            Reader = Nothing
            stmCryptoStream.Close()
            stmCryptoStream = Nothing
            MyMemory.Close()
            MyMemory = Nothing
            Writer.Close()
            Writer = Nothing

            Try

                objRegKey = Registry.CurrentUser.OpenSubKey(Me.PrimaryKey, True)
                ' Writes into an existing subkey only. The ciphertext goes first and the "_" key
                ' value second, and GetRegEncBin needs both.
                objRegKey.SetValue(KeyName, bData)
                KeyName = "_" & KeyName
                objRegKey.SetValue(KeyName, bKey)

            Catch Ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try

            objRegKey.Close()
            objRegKey = Nothing

            Return True

        End Function

#End Region

#Region "Properties"


        ''' <summary>
        ''' Returns the default path while nothing is assigned. The wrappers create a new instance
        ''' per call and never assign it, so all their calls use the default subkey.
        ''' </summary>
        Public Property PrimaryKey() As String
            Get
                'This is the path where all settings are stored.
                If m_PrimaryKey Is Nothing Then
                    Return "SOFTWARE\355Monitor"
                End If
                Return m_PrimaryKey
            End Get
            Set(ByVal Value As String)
                m_PrimaryKey = Value
            End Set
        End Property


#End Region

    End Class


#End Region

End Class
