''' <summary>
''' File and data helpers with no shared state. FileInUse probes for a lock by trying an exclusive
''' open. The text routines read and write through stream readers and writers, and report failure
''' through a ByRef message. The binary routines store a single length-prefixed string. The
''' conversion routines turn a string into bytes either one per character or by parsing
''' space-separated decimal numbers. byteArrayToString writes that same space-separated form, so for
''' a non-empty array stringToByteArray(byteArrayToString(b)) gives back b.
''' </summary>
Module ModFileIO

    '   ========================================================================
    '   Function:   FileInUse
    '
    '   Purpose:    Tests if a file (specified by szFName) is in use by another 
    '               one or not.
    '   ========================================================================
    Public Function FileInUse(ByVal FN As String) As Boolean
        Dim FS As IO.FileStream = Nothing
        Try
            ' FileShare.None makes the open fail with an IOException while another handle holds
            ' the file. A missing file also gives True, because FileNotFoundException is an
            ' IOException. Other exceptions, such as access denied, reach the caller.
            FS = IO.File.Open(FN, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            Return False
        Catch ex As IO.IOException
            Return True
        Finally
            ' The probe handle is closed here so the check itself does not leave the file locked.
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Function

    Public Function CheckFileInUse(ByVal FileName_In As String, Optional ByVal ErrMsgHeader As String = "") As Boolean

        Return False

    End Function


    Public Function ReadTextFile(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
        Try
            Dim sr As New IO.StreamReader(FullPath)
            Dim Content As String = sr.ReadToEnd
            sr.Close()
            Return Content
        Catch ex As Exception
            ' On failure the caller gets Nothing plus the exception message in ErrInfo.
            ErrInfo = ex.Message
            Return Nothing
        End Try
    End Function

    Public Function WriteTextToFile(ByVal strData As String, ByVal FullPath As String, ByVal Append As Boolean, Optional ByRef ErrInfo As String = "") As Boolean
        Dim bAns As Boolean = False
        Try
            ' With Append False, any existing file is overwritten. WriteLine adds a line break
            ' after strData.
            Dim objReader As New IO.StreamWriter(FullPath, Append)
            objReader.WriteLine(strData)
            objReader.Close()
            bAns = True
        Catch ex As Exception
            ErrInfo = ex.Message
        End Try
        Return bAns
    End Function
    Public Function ReadBinFile(ByVal FullPath As String) As String

        On Error Resume Next
        Dim fsImage As New IO.FileStream(FullPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim brImageData As New IO.BinaryReader(fsImage)
        Dim strUDT As String
        ' ReadString expects the length prefix that BinaryWriter.Write(String) in WriteBinFile
        ' puts first. If any step fails under Resume Next, strUDT stays Nothing.
        strUDT = brImageData.ReadString
        brImageData.Close()
        Return strUDT

    End Function
    Public Function WriteBinFile(ByVal strData As String, ByVal FullPath As String, ByVal Append As Boolean) As Boolean

        On Error Resume Next
        Dim fsSelFile As IO.FileStream
        If Append Then
            ' Append mode adds another prefixed string after the existing ones, but ReadBinFile
            ' returns only the first.
            fsSelFile = New IO.FileStream(FullPath, IO.FileMode.Append, IO.FileAccess.Write)
        Else
            fsSelFile = New IO.FileStream(FullPath, IO.FileMode.Create, IO.FileAccess.ReadWrite)
        End If
        Dim brWriteData As New IO.BinaryWriter(fsSelFile)
        brWriteData.Write(strData)
        brWriteData.Close()
        ' Under Resume Next, Err keeps the last error, so any failed step gives False.
        Return Err.Number = 0

    End Function

    Public Function stringcharToByteArray(ByVal str As String) As Byte()
        Dim array() As Char = str.ToCharArray()
        Dim bytearr(array.Length - 1) As Byte
        For i As Integer = 0 To array.Length - 1
            ' Each character must have a code of 255 or less, so 'A' becomes 65, and a higher code
            ' raises an OverflowException.
            bytearr(i) = Convert.ToByte(array(i))
        Next
        Return bytearr
    End Function

    Public Function stringToByteArray(ByVal str As String) As Byte()
        ' For example, "65 66" becomes {65, 66}. Each token must parse as a number from 0 to 255.
        Dim splits() As String = str.Split(" ")
        Dim count As Integer
        Dim bytearr(splits.Length - 1) As Byte
        For count = 0 To splits.Length - 1
            bytearr(count) = Convert.ToByte(splits(count))
        Next
        Return bytearr
    End Function


    Public Function byteArrayToString(ByVal b() As Byte) As String
        Dim sb As New Text.StringBuilder()
        Dim count As Integer
        For count = 0 To b.Length - 1
            Console.WriteLine(CInt(b(count)))
            ' Only the last byte is appended without a space, so the result has no trailing
            ' separator.
            If count <> b.Length - 1 Then
                sb.Append(b(count).ToString & " ")
            Else
                sb.Append(b(count))
            End If
        Next
        Return sb.ToString()
    End Function

End Module
