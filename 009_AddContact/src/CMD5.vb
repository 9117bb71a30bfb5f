''' <summary>
''' The MD5 digest of a string, as 32 uppercase hexadecimal digits.
''' </summary>
Friend Class CMD5

    Public Function MD5(ByVal sText As String) As String
        Dim oMD5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim bHash() As Byte = oMD5.ComputeHash(System.Text.Encoding.Default.GetBytes(sText))
        Return BitConverter.ToString(bHash).Replace("-", "")
    End Function

End Class
