' Stand-in for Outlook (a host program that is not here): the application, its MAPI session, folders
' and items, kept as plain files. The store root is the folder named by the environment variable
' OUTLOOK_STORE (default: <My Documents>/OutlookStore). Each folder under the root is a store
' (created as "Personal Folders" when there is none), each folder below it a MAPI folder, each .eml
' file in a folder a mail item whose EntryID is the file's name, and each .vcf file a contact item.
' A folder named Contacts holds contacts; every other folder holds mail.
Namespace Global.Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
    End Enum

    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderContacts = 10
        olFolderDrafts = 16
    End Enum

    Public Class _Application
        ''' <summary>The store root: OUTLOOK_STORE, or OutlookStore in My Documents.</summary>
        Friend Shared ReadOnly Property StoreRoot As String
            Get
                Dim root = Environment.GetEnvironmentVariable("OUTLOOK_STORE")
                If String.IsNullOrEmpty(root) Then root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "OutlookStore")
                Return root
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return New [NameSpace]()
            End Get
        End Property

        Public Function GetNamespace(ByVal type As String) As [NameSpace]
            Return Session
        End Function

        ''' <summary>A new, unsaved item; Save puts a mail item in the Drafts folder, a contact in Contacts.</summary>
        Public Function CreateItem(ByVal itemType As OlItemType) As Object
            If itemType = OlItemType.olContactItem Then Return New ContactItem()
            Return New MailItem()
        End Function
    End Class

    Public Class Application
        Inherits _Application
    End Class

    Public Class ApplicationClass
        Inherits _Application
    End Class

    Public Class _NameSpace
        ''' <summary>The stores (top-level folders).</summary>
        Public ReadOnly Property Folders As Folders
            Get
                Directory.CreateDirectory(_Application.StoreRoot)
                If Directory.GetDirectories(_Application.StoreRoot).Length = 0 Then
                    Directory.CreateDirectory(Path.Combine(_Application.StoreRoot, "Personal Folders"))
                End If
                Return New Folders(_Application.StoreRoot, "\")
            End Get
        End Property

        ''' <summary>The folder of that kind in the first store, made when missing.</summary>
        Public Function GetDefaultFolder(ByVal folderType As OlDefaultFolders) As MAPIFolder
            Dim name As String
            Select Case folderType
                Case OlDefaultFolders.olFolderDeletedItems : name = "Deleted Items"
                Case OlDefaultFolders.olFolderOutbox : name = "Outbox"
                Case OlDefaultFolders.olFolderSentMail : name = "Sent Items"
                Case OlDefaultFolders.olFolderContacts : name = "Contacts"
                Case OlDefaultFolders.olFolderDrafts : name = "Drafts"
                Case Else : name = "Inbox"
            End Select
            Dim store = Folders.GetFirst()
            Directory.CreateDirectory(Path.Combine(store.Dir, name))
            Return store.Folders(name)
        End Function
    End Class

    Public Class [NameSpace]
        Inherits _NameSpace
    End Class

    ''' <summary>The subfolders of a folder (or the stores), in name order; Item takes a 1-based index or a name.</summary>
    Public Class Folders
        Implements IEnumerable
        Private ReadOnly m_Dir, m_Path As String
        Friend Sub New(ByVal dir As String, ByVal folderPath As String)
            m_Dir = dir : m_Path = folderPath
        End Sub
        Private Function List() As List(Of MAPIFolder)
            Return Directory.GetDirectories(m_Dir).OrderBy(Function(d) d, StringComparer.Ordinal).Select(Function(d) New MAPIFolder(d, m_Path & "\" & Path.GetFileName(d))).ToList()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Object) As MAPIFolder
            Get
                If TypeOf index Is String Then
                    Dim f = List().FirstOrDefault(Function(x) String.Equals(x.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If f Is Nothing Then Throw New ArgumentException("The folder " & CStr(index) & " does not exist.")
                    Return f
                End If
                Return List()(CInt(index) - 1)
            End Get
        End Property
        Public Function GetFirst() As MAPIFolder
            Return List().FirstOrDefault()
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().GetEnumerator()
        End Function
    End Class

    Public Class MAPIFolder
        Friend ReadOnly Dir As String
        Friend Sub New(ByVal dir As String, ByVal folderPath As String)
            Me.Dir = dir : Me.FolderPath = folderPath
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(Dir)
            End Get
        End Property
        ''' <summary>"\\Store\Folder\Subfolder".</summary>
        Public ReadOnly Property FolderPath As String
        Public ReadOnly Property DefaultItemType As OlItemType
            Get
                Return If(String.Equals(Name, "Contacts", StringComparison.OrdinalIgnoreCase), OlItemType.olContactItem, OlItemType.olMailItem)
            End Get
        End Property
        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Dir, FolderPath)
            End Get
        End Property
        Public ReadOnly Property Items As _Items
            Get
                Return New _Items(Dir)
            End Get
        End Property
    End Class

    ''' <summary>The items of a folder (.eml and .vcf files, in name order); Item is 1-based.</summary>
    Public Class _Items
        Implements IEnumerable
        Private ReadOnly m_Files As String()
        Private ReadOnly m_Items As Object()
        Friend Sub New(ByVal dir As String)
            m_Files = Directory.GetFiles(dir).Where(Function(f) f.EndsWith(".eml", StringComparison.OrdinalIgnoreCase) OrElse f.EndsWith(".vcf", StringComparison.OrdinalIgnoreCase)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
            ReDim m_Items(m_Files.Length - 1)
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_Files.Length
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Object) As Object
            Get
                Dim i = CInt(index) - 1
                If m_Items(i) Is Nothing Then
                    If m_Files(i).EndsWith(".vcf", StringComparison.OrdinalIgnoreCase) Then m_Items(i) = New ContactItem(m_Files(i)) Else m_Items(i) = New MailItem(m_Files(i))
                End If
                Return m_Items(i)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(1, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class
End Namespace
