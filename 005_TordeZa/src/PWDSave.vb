Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports PGK.Extensions
Public Class PWDSave

    ''' <summary>
    ''' Both Encrypt and Decrypt turn this text into the key bytes with ASCII, so text from Encrypt
    ''' only decrypts while the constant is unchanged.
    ''' </summary>
    Private Const privateKey As String =
        "PLACEHOLDER-KEY-32-CHARACTERS-XX"

    ''' <summary>
    ''' Returns the base64 ciphertext, then the GetPCID() text, then the base64 IV, joined with
    ''' nothing between them. Decrypt splits on GetPCID() again, so the result only decrypts where
    ''' that call returns the same text. On any exception the error goes to Logging.Save and Nothing
    ''' is returned.
    ''' </summary>
    Public Shared Function Encrypt(pwd As String) As String
        Try
            Dim utfKey As Byte() = Encoding.ASCII.GetBytes(privateKey)
            Dim cryptoAlgorithm As Rijndael = New RijndaelManaged()
            cryptoAlgorithm.Mode = CipherMode.CBC
            If Not utfKey.IsNullOrEmpty() Then
                cryptoAlgorithm.Key = utfKey
            End If
            ' The IV is read before CreateEncryptor, so the IV written into the output is the one
            ' the encryptor uses.
            Dim ivBytes As Byte() = cryptoAlgorithm.IV
            Dim cryptor As System.Security.Cryptography.ICryptoTransform = cryptoAlgorithm.CreateEncryptor()
            Dim encstream As MemoryStream = New MemoryStream()
            Dim cryptStream As System.Security.Cryptography.CryptoStream = New CryptoStream(encstream, cryptor, CryptoStreamMode.Write)
            Dim cryptWriter As StreamWriter = New StreamWriter(cryptStream)
            ' WriteLine adds a line break and Decrypt reads back a single line, so a password that
            ' contains a line break comes back cut at the first one.
            cryptWriter.WriteLine(pwd)
            ' Closing flushes the final padded block into encstream, and MemoryStream.ToArray
            ' still works after the stream is closed.
            cryptWriter.Close()
            cryptStream.Close()
            Dim ivBase64String As String = Convert.ToBase64String(ivBytes)
            Dim encrpytedBytes As Byte() = encstream.ToArray()
            encstream.Close()
            Dim encryptedBase64String As String = Convert.ToBase64String(encrpytedBytes)
            Return $"{encryptedBase64String}{GetPCID()}{ivBase64String}"
        Catch ex As Exception
            Logging.Save(ex, "PWD-Save", CType(-1, MsgBoxStyle), Nothing)
        End Try
        Return Nothing
    End Function

    Public Shared Function Decrypt(cryptedString As String) As String
        Try
            ' Element 1 is the IV text and element 0 the ciphertext. Input without the separator
            ' has no element 1 and fails into the catch.
            Dim ivBase64String As String = StringExtensions.Split(cryptedString, GetPCID())(1)
            Dim encryptedBase64String As String = StringExtensions.Split(cryptedString, GetPCID())(0)
            Dim ivBytes As Byte() = Convert.FromBase64String(ivBase64String)
            Dim encryptedBytes As Byte() = Convert.FromBase64String(encryptedBase64String.Trim())
            Dim encstream As MemoryStream = New MemoryStream(encryptedBytes)
            Dim cryptoAlgorithm As Rijndael = New RijndaelManaged()
            If privateKey.IsNotEmptyOrWhiteSpace() Then
                cryptoAlgorithm.Key = Encoding.ASCII.GetBytes(privateKey)
            End If
            If ivBytes.IsNotNull Then
                cryptoAlgorithm.IV = ivBytes
            End If
            cryptoAlgorithm.Mode = CipherMode.CBC
            Dim decryptor As System.Security.Cryptography.ICryptoTransform = cryptoAlgorithm.CreateDecryptor()
            Dim cryptStream As System.Security.Cryptography.CryptoStream = New CryptoStream(encstream, decryptor, CryptoStreamMode.Read)
            Dim cryptReader As StreamReader = New StreamReader(cryptStream)
            Dim decryptedString As String = cryptReader.ReadLine()
            cryptReader.Close()
            cryptStream.Close()
            encstream.Close()
            Return decryptedString
        Catch ex As Exception
            Logging.Save(ex, "PWD-Save", CType(-1, MsgBoxStyle), Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the ProcessorID of the first Win32_Processor instance. If there are no instances, the
    ''' value is missing or the query fails, the fixed string below is returned.
    ''' </summary>
    Public Shared Function GetPCID() As String
        Try
            Dim mc As ManagementClass = New ManagementClass("Win32_Processor")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                Return mo("ProcessorID").ToString()
            Next

        Catch ex As Exception
            Logging.Save(ex, "PWD-Save", CType(-1, MsgBoxStyle), Nothing)
        End Try

        Return "####PelviRen####"
    End Function
End Class
