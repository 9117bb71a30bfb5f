' The helpers in this module work with password-protected ZIP archives that hold a single file:
' creating one next to a source file, checking whether an archive is encrypted, and extracting one
' to a folder. CompressRun ties them together. Depending on its action flag, it moves a .eml file
' between plain form, an encrypted zip and an unencrypted zip, using the shared g_LoginPass. A
' source file is removed only after the replacement file has been confirmed on disk. STWipe
' removes files through a separate wipe object and reports whether the file is really gone. Every
' archive is opened with UTF-8 file names.
Imports EACompression
Imports EACompression.Utility

Module ModZip
    '功能：压缩为加密ZIP压缩包。加密成功返回True，失败返回False
    'strFilePath是要加密的文件的文件路径,strPassword为密码
    Public g_LoginPass As String
    ''' <summary>
    ''' The archive is named after the source file without its extension and placed in the same
    ''' folder, so C:\mail\a.eml becomes C:\mail\a.zip. Success is judged only by whether that zip
    ''' file exists afterwards.
    ''' </summary>
    Public Function zipfile(ByVal strFilePath As String, ByVal strPassword As String) As Boolean
        Try
            Dim zip As New EACompression.ZipArchive("EC-YOUR-LICENSE-KEY")

            zip.FileNameCharset = "utf-8"

            Dim strDir As String = System.IO.Path.GetDirectoryName(strFilePath)
            Dim strFileName As String = System.IO.Path.GetFileNameWithoutExtension(strFilePath)
            zip.Create(strDir & "\" & strFileName & ".zip", True)
            zip.AddFile(strFilePath, "", strPassword)
            zip = Nothing

            If FileExists(strDir & "\" & strFileName & ".zip") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '功能：把加密的ZIP压缩包解压到压缩包所在文件夹，returncode = 1解压成功，returncode = 2未提供密码，returncode = 3密码错误，returncode = 4其他错误
    '参数：strFilePath要解压缩文件文件路径；password为解压密码，如果为""则解压没有加密的压缩包.
    Public Function extractfile(ByVal strFilePath As String, ByVal password As String) As Short
        Dim ReturnCode As Short
        Try
            Dim zip As New EACompression.ZipArchive("EC-YOUR-LICENSE-KEY")

            Dim strDir As String = System.IO.Path.GetDirectoryName(strFilePath)

            zip.FileNameCharset = "utf-8"

            zip.Load(strFilePath)

            For Each file As ZipFile In zip.Files

                If file.Encrypted = True Then
                    If password = "" Then
                        ReturnCode = 2
                    Else
                        zip.ExtractAll(strDir, password)
                        ReturnCode = 1
                    End If
                Else
                    zip.ExtractAll(strDir, "")
                    ReturnCode = 1
                End If
                Exit For

            Next

        Catch invalidPass As InvalidZipPasswordException
            ReturnCode = 3
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ExtractZip")
            ReturnCode = 4
        End Try
        Return ReturnCode
    End Function

    ''' <summary>
    ''' Same logic and return codes as extractfile, except that the files go to DestFolderPath
    ''' instead of the archive's own folder.
    ''' </summary>
    Public Function extractfileTo(ByVal strFilePath As String, ByVal password As String, ByVal DestFolderPath As String) As Short
        Dim ReturnCode As Short
        Try
            Dim zip As New EACompression.ZipArchive("EC-YOUR-LICENSE-KEY")

            zip.FileNameCharset = "utf-8"
            zip.Load(strFilePath)

            For Each file As ZipFile In zip.Files

                If file.Encrypted = True Then
                    If password = "" Then
                        ReturnCode = 2
                    Else
                        zip.ExtractAll(DestFolderPath, password)
                        ReturnCode = 1
                    End If
                Else
                    zip.ExtractAll(DestFolderPath, "")
                    ReturnCode = 1
                End If
                Exit For

            Next

        Catch invalidPass As InvalidZipPasswordException
            ReturnCode = 3
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ExtractZip")
            ReturnCode = 4
        End Try
        Return ReturnCode
    End Function

    '功能：判断ZIP压缩包是否用密码加密，用密码加密则返回True，反之返回False
    '参数：strFilePath为压缩包文件路径
    Public Function IsZipEncrypt(ByVal strFilePath As String) As Boolean
        Try
            Dim zip As New EACompression.ZipArchive("EC-YOUR-LICENSE-KEY")

            zip.FileNameCharset = "utf-8"
            zip.Load(strFilePath)

            For Each file As ZipFile In zip.Files
                If file.Encrypted = True Then
                    zip = Nothing
                    Return True
                Else
                    zip = Nothing
                    Return False
                End If
                Exit For
            Next

        Catch invalidPass As EACompression.InvalidZipPasswordException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The action flag selects the work: 1 produces a password-protected zip, 2 an unprotected zip,
    ''' and 3 the plain .eml. No return type is declared and no value is ever assigned, and any
    ''' exception is swallowed.
    ''' </summary>
    Public Function CompressRun(ByVal FilePathNoExt As String, ByVal ActionFlag As Short)
        Try
            Dim Filepath As String
            Select Case ActionFlag
                ' If the .eml exists, it is zipped with the password and then wiped. Otherwise an
                ' unencrypted zip is extracted, wiped, rebuilt under the same name with the
                ' password, and the extracted .eml is wiped too.
                Case 1
                    Filepath = FilePathNoExt & ".eml"
                    If FileExists(Filepath) Then
                        If zipfile(Filepath, g_LoginPass) = True Then
                            STWipe(Filepath)
                        Else
                            Exit Function
                        End If
                    ElseIf FileExists(FilePathNoExt & ".zip") Then
                        If IsZipEncrypt(FilePathNoExt & ".zip") = False Then
                            If extractfile(FilePathNoExt & ".zip", "") = 1 Then
                                If FileExists(Filepath) Then
                                    STWipe(FilePathNoExt & ".zip")
                                    If zipfile(Filepath, g_LoginPass) = True Then
                                        STWipe(Filepath)
                                    End If
                                End If
                            End If
                        End If
                    End If
                ' This mirrors case 1 in reverse: an encrypted zip is opened with g_LoginPass and
                ' rebuilt without a password. Sources are removed with File.Delete rather than
                ' STWipe.
                Case 2
                    Filepath = FilePathNoExt & ".eml"
                    If FileExists(Filepath) Then
                        If zipfile(Filepath, "") = True Then
                            System.IO.File.Delete(Filepath)
                        Else
                            Exit Function
                        End If
                    ElseIf FileExists(FilePathNoExt & ".zip") Then
                        If IsZipEncrypt(FilePathNoExt & ".zip") = True Then
                            If extractfile(FilePathNoExt & ".zip", g_LoginPass) = 1 Then
                                If FileExists(Filepath) Then
                                    System.IO.File.Delete(FilePathNoExt & ".zip")
                                    If zipfile(Filepath, "") = True Then
                                        System.IO.File.Delete(Filepath)
                                    End If
                                End If
                            End If
                        End If
                    End If
                ' This runs only when no .eml is present. The zip is deleted only if extraction
                ' returns 1, which also covers an unencrypted zip, since extractfile then ignores
                ' the password.
                Case 3
                    Filepath = FilePathNoExt & ".eml"
                    If Not FileExists(Filepath) Then
                        If FileExists(FilePathNoExt & ".zip") Then
                            If extractfile(FilePathNoExt & ".zip", g_LoginPass) = 1 Then
                                System.IO.File.Delete(FilePathNoExt & ".zip")
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns True only when Wipe reports success and the file has really disappeared. A file that
    ''' is missing at the start returns False.
    ''' </summary>
    Public Function STWipe(ByVal filename As String) As Boolean
        On Error Resume Next
        If FileExists(filename) Then
            Dim objWipe As CSWipe1.Class1
            objWipe = New CSWipe1.Class1
            If objWipe.Wipe(filename) Then
                If FileExists(filename) Then
                    STWipe = False
                Else
                    STWipe = True
                End If
            Else
                STWipe = False
            End If
            objWipe = Nothing
        Else
            STWipe = False
        End If
    End Function

End Module
