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
        Dim random__1 As New Random()
        Dim salt As Integer = random__1.[Next](0, 256)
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
        Dim cArray As String() = str.Split("\"c)
        For Each s In cArray
            Dim i As Integer = Asc(CChar(s))
            Dim val As Char = Chr(i Xor salt)
            cryptStr += val.ToString()
        Next
        Return cryptStr
    End Function
End Module
