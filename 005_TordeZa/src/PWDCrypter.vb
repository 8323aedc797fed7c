Imports System.Security.Cryptography
Module PWDCrypter
    ''' <summary>
    ''' Verschlüsselt ein Passwort in Eine zufällige Reihenfolge von Zahlen
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Crypt(str As String) As String
        Dim cryptStr As String = [String].Empty
        Dim c As Char() = str.ToCharArray()
        Dim generator As New Random()
        Dim salt As Integer
        ' No character may become a line break, which would split the line the password is saved on.
        Do
            salt = generator.[Next](0, 256)
        Loop While c.Any(Function(ch) (Asc(ch) Xor salt) = 10 OrElse (Asc(ch) Xor salt) = 13)
        For Each ch As Char In c
            Dim i As Integer = Asc(ch)
            Dim val As Char = Chr(i Xor salt)
            cryptStr += val.ToString() & "\"
        Next
        cryptStr += salt.ToString()
        Return cryptStr
    End Function

    ''' <summary>
    '''  Entschlüsselt das Passwort malt ein CrtpoData String
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Decrypt(str As String) As String
        Dim cryptStr As String = [String].Empty
        Dim salt As Integer = Integer.Parse(str.Substring(str.LastIndexOf("\") + 1))
        str = str.Substring(0, str.LastIndexOf("\"))
        ' Each character is followed by its separator, so the characters stand at the even places
        ' (a character that is itself the separator included).
        For n As Integer = 0 To str.Length - 1 Step 2
            Dim i As Integer = Asc(str(n))
            Dim val As Char = Chr(i Xor salt)
            cryptStr += val.ToString()
        Next
        Return cryptStr
    End Function
End Module
