''' <summary>
''' Decodes the launch link that ParseCommandLineArguments reads.
''' </summary>
Public Class Crypto
    ''' <summary>
    ''' Turns each pair of hex digits into one character.
    ''' </summary>
    Public Shared Function HexDecode(ByVal szHex As String) As String
        Dim sb As New System.Text.StringBuilder(szHex.Length \ 2)
        For i As Integer = 0 To szHex.Length - 2 Step 2
            sb.Append(ChrW(Convert.ToInt32(szHex.Substring(i, 2), 16)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The link's keyed cipher: each character XORed with the key's characters in turn, so
    ''' encoding and decoding are the same call.
    ''' </summary>
    Public Shared Function f(ByVal szKey As String, ByVal bEncode As Boolean, ByVal szData As String) As String
        Dim sb As New System.Text.StringBuilder(szData.Length)
        For i As Integer = 0 To szData.Length - 1
            sb.Append(ChrW(AscW(szData(i)) Xor AscW(szKey(i Mod szKey.Length))))
        Next
        Return sb.ToString()
    End Function
End Class
