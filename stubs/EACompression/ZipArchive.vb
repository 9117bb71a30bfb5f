' Stand-in for EACompression (outside code, not available): a password zip archive done with
' DotNetZip (Ionic.Zip). Only the members the suite calls.
Imports System.Text

Namespace Global.EACompression
    ''' <summary>Thrown when an encrypted entry is extracted with a missing or wrong password.</summary>
    Public Class InvalidZipPasswordException
        Inherits Exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>An entry of a loaded archive.</summary>
    Public Class ZipFile
        Public ReadOnly Property Name As String
        Public ReadOnly Property Encrypted As Boolean
        Friend Sub New(ByVal entry As Ionic.Zip.ZipEntry)
            Name = entry.FileName
            Encrypted = entry.UsesEncryption
        End Sub
    End Class

    Public Class ZipArchive
        Private m_Path As String
        Private m_Files As ZipFile() = New ZipFile() {}

        Public Sub New(ByVal licenseCode As String)
        End Sub

        ''' <summary>Charset of the file names stored in the archive.</summary>
        Public Property FileNameCharset As String = ""

        Public ReadOnly Property Files As ZipFile()
            Get
                Return m_Files
            End Get
        End Property

        ''' <summary>Starts a new archive at path (an existing file is replaced when overwrite is True).</summary>
        Public Sub Create(ByVal path As String, ByVal overwrite As Boolean)
            If File.Exists(path) Then
                If Not overwrite Then Throw New IOException(path & " already exists.")
                File.Delete(path)
            End If
            m_Path = path
            m_Files = New ZipFile() {}
            Using zip = Open(False)
                zip.Save(path)
            End Using
        End Sub

        ''' <summary>Adds a file under folder dirInZip, encrypted when password is not empty; the archive is written at once.</summary>
        Public Sub AddFile(ByVal path As String, ByVal dirInZip As String, ByVal password As String)
            Using zip = Open(True)
                zip.Password = If(String.IsNullOrEmpty(password), Nothing, password)
                zip.Encryption = If(String.IsNullOrEmpty(password), Ionic.Zip.EncryptionAlgorithm.None, Ionic.Zip.EncryptionAlgorithm.PkzipWeak)
                zip.UpdateFile(path, If(dirInZip, ""))
                zip.Save()
                m_Files = zip.Entries.Select(Function(e) New ZipFile(e)).ToArray()
            End Using
        End Sub

        Public Sub Load(ByVal path As String)
            m_Path = path
            Using zip = Open(True)
                m_Files = zip.Entries.Select(Function(e) New ZipFile(e)).ToArray()
            End Using
        End Sub

        ''' <summary>Extracts every entry into dir (replacing files there); a wrong or missing password throws InvalidZipPasswordException.</summary>
        Public Sub ExtractAll(ByVal dir As String, ByVal password As String)
            Directory.CreateDirectory(dir)
            Using zip = Open(True)
                For Each entry In zip.Entries
                    Try
                        If entry.UsesEncryption Then
                            entry.ExtractWithPassword(dir, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently, password)
                        Else
                            entry.Extract(dir, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        End If
                    Catch ex As Ionic.Zip.BadPasswordException
                        Throw New InvalidZipPasswordException("Invalid password for " & entry.FileName, ex)
                    End Try
                Next
            End Using
        End Sub

        Private Function Open(ByVal existing As Boolean) As Ionic.Zip.ZipFile
            Dim zip As Ionic.Zip.ZipFile
            If existing AndAlso File.Exists(m_Path) Then
                zip = Ionic.Zip.ZipFile.Read(m_Path)
            Else
                zip = New Ionic.Zip.ZipFile(m_Path)
            End If
            If FileNameCharset <> "" Then
                zip.AlternateEncoding = Encoding.GetEncoding(FileNameCharset)
                zip.AlternateEncodingUsage = Ionic.Zip.ZipOption.AsNecessary
            End If
            Return zip
        End Function
    End Class
End Namespace
