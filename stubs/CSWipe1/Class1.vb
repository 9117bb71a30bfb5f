' Stand-in for CSWipe1 (outside code, not available): Class1.Wipe overwrites a file's bytes with
' zeros, then random bytes, then deletes it; True when the file is gone afterwards.
Namespace Global.CSWipe1
    Public Class Class1
        Public Function Wipe(ByVal path As String) As Boolean
            Try
                If Not File.Exists(path) Then Return False
                File.SetAttributes(path, FileAttributes.Normal)
                Dim buf(65535) As Byte
                Dim rnd As New Random()
                Using fs As New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.None)
                    For pass As Integer = 0 To 1
                        If pass = 1 Then rnd.NextBytes(buf) Else Array.Clear(buf, 0, buf.Length)
                        fs.Position = 0
                        Dim left As Long = fs.Length
                        While left > 0
                            Dim n As Integer = CInt(Math.Min(left, buf.Length))
                            fs.Write(buf, 0, n)
                            left -= n
                        End While
                        fs.Flush(True)
                    Next
                End Using
                File.Delete(path)
                Return Not File.Exists(path)
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace
