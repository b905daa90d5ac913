' Stores and reads encrypted string settings as binary values under a fixed subkey of
' HKEY_LOCAL_MACHINE. The two shared methods each create a new private helper instance and pass
' the call to it, so the helper's default subkey path is always the one they use. A write encrypts
' the text with a freshly generated Rijndael key. It stores the ciphertext under the given value
' name and the key bytes under the same name prefixed with "_". A read fetches both values and
' reverses the process, and failures along the way are caught and reported as a False return.
Option Strict On
Option Explicit On 

Imports System
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography

Imports Microsoft.Win32

Public Class AppRegistration


    ''' <summary>
    ''' Data is ByRef and is replaced only when decryption reads through; on failure it keeps
    ''' whatever the caller passed in and the method returns False. KeyName is ByVal here, so the
    ''' "_" prefix the helper adds never reaches the caller's variable.
    ''' </summary>
    Public Shared Function GetKey(ByVal KeyName As String, ByRef Data As String) As Boolean


        Dim blnCheck As Boolean
        Dim objRegistration As New NORBEDORRegistration

        blnCheck = objRegistration.GetRegEncStr(KeyName, Data)

        Return blnCheck

    End Function

    ''' <summary>
    ''' Returns True only after both the ciphertext value and its "_" key value have been written.
    ''' The ciphertext goes first, so a False return can come after it is already stored.
    ''' </summary>
    Public Shared Function SetKey(ByVal KeyName As String, ByVal Data As String) As Boolean

        Dim blnCheck As Boolean
        Dim objRegistration As New NORBEDORRegistration

        blnCheck = objRegistration.SetRegEncStr(KeyName, Data)

        Return blnCheck

    End Function


    ''' <summary>
    ''' Does the registry and crypto work and holds only the subkey path, which every method reads
    ''' through PrimaryKey. Each method opens and closes its own registry handle.
    ''' </summary>
    Private Class NORBEDORRegistration

        Private m_PrimaryKey As String


#Region "Get Registry Funtions"


        ''' <summary>
        ''' Copies the stored ciphertext into a memory stream and builds a Rijndael decryptor whose
        ''' key is the "_"-prefixed value and whose IV is the fixed 16-byte array. It then reads the
        ''' plaintext through a StreamReader. KeyName is ByRef and comes back with the "_" prefix
        ''' once the key lookup has been reached.
        ''' </summary>
        Public Function GetRegEncStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey = Nothing
            Dim stmReader As StreamReader = Nothing
            Dim stmCryptoStream As CryptoStream = Nothing
            Dim baKey() As Byte
            Dim baKeyIV() As Byte
            Dim baData(-1) As Byte
            Dim msMemory As MemoryStream = Nothing
            Dim bwWriter As BinaryWriter = Nothing

            Try

                ' A missing subkey makes OpenSubKey return Nothing, so GetValue throws and the
                ' method returns False. A missing value only gives Nothing here; that fails later,
                ' when the BinaryWriter rejects it.
                objRegKey = Registry.LocalMachine.OpenSubKey(Me.PrimaryKey)
                baData = CType(objRegKey.GetValue(KeyName), Byte())

            Catch ex As Exception

                If Not objRegKey Is Nothing Then

                    objRegKey.Close()
                    objRegKey = Nothing

                End If

                Return False

            End Try


            msMemory = New MemoryStream()
            bwWriter = New BinaryWriter(msMemory)


            Try

                ' Write(Byte()) copies the raw bytes with no length prefix, so the stream holds
                ' exactly the stored ciphertext. Rewinding is required because the CryptoStream
                ' reads from the current position, which would otherwise be at the end.
                bwWriter.Write(baData)
                bwWriter.Flush()
                msMemory.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception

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

            ' This array is passed as the IV argument of CreateDecryptor. It must match the array
            ' SetRegEncStr passes to CreateEncryptor, and its 16 bytes fit the default 128-bit
            ' block size.
            baKey = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
            'Read the crypto key used to decrypt the vaule.  Stored under the same value name with a "_" prefix

            Try

                ' Changes the ByRef parameter so the next lookup reads the companion value holding
                ' the key bytes.
                KeyName = "_" & KeyName
                baKeyIV = CType(objRegKey.GetValue(KeyName), Byte())

                ' This instance is used only to build the decryptor; explicit key and IV are
                ' passed, so its own generated ones play no part.
                Dim objRM As New RijndaelManaged

                ' CreateDecryptor takes the key first and the IV second, so the stored random
                ' bytes act as the key. A missing "_" value leaves baKeyIV as Nothing, the call
                ' throws and the method returns False.
                stmCryptoStream = New CryptoStream(msMemory, objRM.CreateDecryptor(baKeyIV, baKey), CryptoStreamMode.Read)

            Catch ex As Exception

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

            ' Both values are already in memory, so the registry handle is released before
            ' decryption starts.
            objRegKey.Close()
            objRegKey = Nothing


            Try

                ' Decryption runs lazily as ReadToEnd pulls from the CryptoStream. A cryptographic
                ' error such as bad padding from mismatched key material is raised here and
                ' returns False.
                stmReader = New StreamReader(stmCryptoStream)
                Data = CType(stmReader.ReadToEnd, String)

            Catch ex As Exception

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


#End Region

#Region "Set Registry Funtions"


        ''' <summary>
        ''' Encrypts Data and writes two binary values: the ciphertext under KeyName and the
        ''' generated key under "_" &amp; KeyName. The plaintext is written into a memory stream and
        ''' then pulled back out through a CryptoStream that has an encryptor in Read mode, which
        ''' yields ciphertext as it is read.
        ''' </summary>
        Public Function SetRegEncStr(ByRef KeyName As String, ByRef Data As String) As Boolean

            Dim objRegKey As Microsoft.Win32.RegistryKey = Nothing
            Dim stmWriter As StreamWriter = Nothing
            Dim stmCryptoStream As CryptoStream = Nothing
            Dim bKey() As Byte
            Dim bKeyIV() As Byte
            Dim bValue() As Byte
            Dim bData() As Byte
            Dim lngCount As Integer = 0
            Dim lngPosition As Integer = 0
            Dim MyMemory As MemoryStream = Nothing
            Dim Reader As BinaryReader = Nothing

            Try

                MyMemory = New MemoryStream()
                ' StreamWriter defaults to UTF-8 without a byte-order mark, which the reader's
                ' StreamReader decodes. Flush is needed so the bytes reach MyMemory before the
                ' rewind.
                stmWriter = New StreamWriter(MyMemory)
                stmWriter.Write(Data)
                stmWriter.Flush()
                MyMemory.Seek(0, SeekOrigin.Begin)

            Catch ex As Exception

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

            bKey = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

            Try

                Dim objRM As New RijndaelManaged

                ' Reading Key on a new RijndaelManaged generates random bytes at the default
                ' 256-bit size, so each write gets a fresh 32-byte key that must be stored for the
                ' reader.
                bKeyIV = objRM.Key

                Dim objICE As ICryptoTransform = objRM.CreateEncryptor(bKeyIV, bKey)

                ' Each read from this stream returns ciphertext, and the last read adds PKCS7
                ' padding. For example, "abc" is 3 UTF-8 bytes and comes out as one 16-byte block,
                ' while 16 input bytes come out as 32.
                stmCryptoStream = New CryptoStream(MyMemory, objICE, CryptoStreamMode.Read)

            Catch ex As Exception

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

            ' One-byte buffer for the loop below. The loop reads a byte at a time and grows bData
            ' by one element per byte with ReDim Preserve, so bData ends exactly as long as the
            ' ciphertext.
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

            Catch ex As Exception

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

            ' The ciphertext is already copied into bData, so every stream can be closed before
            ' the registry is touched.
            Reader.Close()
            Reader = Nothing

            stmCryptoStream.Close()
            stmCryptoStream = Nothing

            MyMemory.Close()
            MyMemory = Nothing

            stmWriter.Close()
            stmWriter = Nothing

            Try

                'Open or create the Key under HKLM, this is where all settings are stored.
                objRegKey = Registry.LocalMachine.OpenSubKey(Me.PrimaryKey, True)

                ' CreateSubKey's returned handle is not kept; the subkey is opened again with
                ' write access so SetValue can be used.
                If objRegKey Is Nothing Then

                    Registry.LocalMachine.CreateSubKey(Me.PrimaryKey)

                    objRegKey = Registry.LocalMachine.OpenSubKey(Me.PrimaryKey, True)

                End If

                'Set the encrypted value.
                objRegKey.SetValue(KeyName, bData)

                'Set the crypto key used to decrypt the vaule.  Stored under the same value name with a "_" prefix
                KeyName = "_" & KeyName
                ' The ciphertext was written first, so if this write fails the method returns
                ' False with the ciphertext stored and no matching key value.
                objRegKey.SetValue(KeyName, bKeyIV)

            Catch ex As Exception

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
        ''' Falls back to the fixed subkey path while nothing has been assigned. The shared wrappers
        ''' never assign it, so their calls always use the default.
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


End Class
