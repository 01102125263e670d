Public Class CMD5
    'The MD5 digest of the string's bytes, as 32 hex digits.
    Public Function MD5(ByVal sText As String) As String
        Dim sHex As New System.Text.StringBuilder
        Using oMD5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            For Each b As Byte In oMD5.ComputeHash(System.Text.Encoding.Default.GetBytes(sText))
                sHex.Append(b.ToString("x2"))
            Next
        End Using
        Return sHex.ToString()
    End Function
End Class
