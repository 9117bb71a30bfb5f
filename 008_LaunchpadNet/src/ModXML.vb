' InitProgramXML builds the list of launchable programs from ProgramInit.xml beside the executable
' and from the subfolders of the program folder. It then reads each listed folder's
' ProgramInfo.xml to fill the public g_ arrays, and rewrites ProgramInit.xml when an entry was
' dropped, added or renamed. The private l_ arrays are its working list, indexed in parallel from
' 1. The g_ arrays are what the rest of the program reads, also indexed in parallel from 1 up to
' g_ProgramPos. The remaining subs each open one fixed file in the startup folder with
' XmlTextReader or XmlTextWriter and share no state with the program list.
Option Strict Off
Option Explicit On

#Region "Namespaces"
Imports System.Xml
Imports System.Text
#End Region

Module ModXML

    'Program Info
    Private l_ProgramName() As String
    ''' <summary>
    ''' Parallel with l_ProgramName and l_ProgramAuto. Each entry is a folder path without the drive
    ''' letter that ends in a backslash, so CurrDriveLetter &amp; path &amp; a file name gives a
    ''' full path.
    ''' </summary>
    Private l_ProgramPath() As String
    ''' <summary>
    ''' Holds the AutoLaunch text as read, or "0" for newly found folders, and is copied unchanged
    ''' into g_ProgramAuto.
    ''' </summary>
    Private l_ProgramAuto() As String
    ''' <summary>
    ''' Highest filled index of the g_ arrays; 0 means no program was accepted.
    ''' </summary>
    Public g_ProgramPos As Integer
    ''' <summary>
    ''' Display name per program, at the same index as g_ProgramExe, g_ProgramIcon and
    ''' g_ProgramAuto.
    ''' </summary>
    Public g_ProgramName() As String
    ''' <summary>
    ''' Full executable path including the drive, kept only after the file was found to exist.
    ''' </summary>
    Public g_ProgramExe() As String
    ''' <summary>
    ''' Built the same way as the executable path, but the icon file itself is not checked.
    ''' </summary>
    Public g_ProgramIcon() As String
    Public g_ProgramAuto() As String

    ''' <summary>
    ''' Runs in three passes (read the saved list, scan folders, resolve executables) and keeps
    ''' l_LoadXML set whenever the saved file no longer matches what was found.
    ''' </summary>
    Public Sub InitProgramXML()
        Dim l_XMLFile As String
        Dim l_eReader As XmlTextReader
        Dim l_FInfo As System.IO.DirectoryInfo
        Dim l_DirInfo As System.IO.DirectoryInfo
        Dim l_ProgramFolder As String
        Dim l_ProgramXML As String
        Dim l_sPath As String
        Dim l_sAuto As String
        Dim l_Ex As Exception
        Dim l_DoSave As Boolean
        Dim l_Path As String
        Dim l_Pos As Integer
        Dim l_Pos1 As Integer
        Dim l_Pos2 As Integer
        Dim l_Pos3 As Integer
        Dim l_Dir As String
        Dim l_sExe As String
        Dim l_sIcon As String
        Dim l_sProgName As String
        Dim l_LoadXML As Boolean
        Dim l_XMLWrite As XmlTextWriter
        Dim l_Err As Exception

        Try
            ' The saved list is kept next to the application, not in the program folder.
            l_XMLFile = Application.StartupPath & "\ProgramInit.xml"
            l_LoadXML = False
            l_Pos = 0
            ' Both array sets are reset to a single unused slot 0, so a repeated call starts from
            ' an empty list and real entries begin at index 1.
            ReDim l_ProgramName(l_Pos)
            ReDim l_ProgramPath(l_Pos)
            ReDim l_ProgramAuto(l_Pos)
            g_ProgramPos = 0
            ReDim g_ProgramName(g_ProgramPos)
            ReDim g_ProgramExe(g_ProgramPos)
            ReDim g_ProgramIcon(g_ProgramPos)
            ReDim g_ProgramAuto(g_ProgramPos)

            If FileExists(l_XMLFile) = True Then
                Try
                    l_eReader = New XmlTextReader(l_XMLFile)
                    ' With no resolver, external DTDs and entities referenced by the file are not
                    ' fetched.
                    l_eReader.XmlResolver = Nothing
                    l_eReader.WhitespaceHandling = WhitespaceHandling.None
                    ' These two reads expect the layout this sub writes below: the XML declaration
                    ' first, then the Programs root.
                    l_eReader.Read()
                    l_eReader.Read()
                    Do While l_eReader.EOF <> True

                        Application.DoEvents()
                        l_eReader.Read()
                        ' The closing Programs tag or the end of the file is not a start element,
                        ' which ends the loop.
                        If l_eReader.IsStartElement = False Then Exit Do 'Done

                        l_sProgName = l_eReader.GetAttribute("Name")
                        ' Steps from the Program start tag to its first child, so ProgramPath and
                        ' then AutoLaunch must follow in exactly that order. ReadElementString
                        ' throws on any other name, and the catch below then marks the file for
                        ' rewriting.
                        l_eReader.Read()

                        l_sPath = ""
                        l_sPath = l_eReader.ReadElementString("ProgramPath")

                        l_sAuto = "0"
                        l_sAuto = l_eReader.ReadElementString("AutoLaunch")

                        l_sPath = Trim$(l_sPath)
                        ' Normalises the folder path, so "Apps\Foo" becomes "Apps\Foo\" and later
                        ' concatenation with a file name stays correct.
                        If Right(l_sPath, 1) <> "\" Then
                            l_sPath = l_sPath & "\"
                        End If

                        ' An entry is kept only if its folder still holds ProgramInfo.xml.
                        ' Otherwise it is left out and the rewrite flag removes it from the saved
                        ' file.
                        If FileExists(CurrDriveLetter & l_sPath & "ProgramInfo.xml") = True Then

                            l_Pos = l_Pos + 1
                            ReDim Preserve l_ProgramName(l_Pos)
                            ReDim Preserve l_ProgramPath(l_Pos)
                            ReDim Preserve l_ProgramAuto(l_Pos)

                            l_ProgramName(l_Pos) = l_sProgName
                            l_ProgramPath(l_Pos) = l_sPath
                            l_ProgramAuto(l_Pos) = l_sAuto
                        Else
                            'delete
                            l_LoadXML = True
                        End If
                    Loop

                Catch l_Ex
                    ' Entries collected before a read error are kept, and the whole file is
                    ' rewritten from them.
                    l_LoadXML = True
                End Try
                l_eReader.Close()
            Else
                ' A missing settings file forces it to be created after the scan.
                l_LoadXML = True
            End If

            'Search for folder anyway
            Application.DoEvents()
            ' Every direct subfolder of the program folder is checked, whether or not it is
            ' already in the saved list.
            l_DirInfo = New System.IO.DirectoryInfo(CurrDriveLetter & CurrProgFolder & "\")
            For Each l_FInfo In l_DirInfo.GetDirectories
                Application.DoEvents()
                l_ProgramFolder = CurrDriveLetter & CurrProgFolder & "\" & l_FInfo.Name
                l_ProgramXML = l_ProgramFolder & "\ProgramInfo.xml"
                If FileExists(l_ProgramXML) = True Then
                    l_DoSave = False
                    ' Built in the same form as stored paths (no drive, trailing backslash), so
                    ' the comparison below can match saved entries.
                    l_Dir = CurrProgFolder & "\" & l_FInfo.Name & "\"
                    For l_Pos1 = 1 To l_Pos
                        ' Case-insensitive, so "Apps\Foo\" and "apps\foo\" count as the same
                        ' folder. Here l_DoSave means "already listed".
                        If LCase$(l_ProgramPath(l_Pos1)) = LCase$(l_Dir) Then
                            l_DoSave = True
                            ' Pushing the counter past l_Pos ends the For loop at its next test.
                            l_Pos1 = l_Pos + 2  'found.. get out
                        End If
                    Next
                    If l_DoSave = False Then
                        l_Pos = l_Pos + 1
                        ReDim Preserve l_ProgramName(l_Pos)
                        ReDim Preserve l_ProgramPath(l_Pos)
                        ReDim Preserve l_ProgramAuto(l_Pos)
                        ' A folder seen for the first time gets the placeholder name "Unknown",
                        ' which the next pass replaces, and AutoLaunch "0".
                        l_ProgramName(l_Pos) = "Unknown"
                        l_ProgramPath(l_Pos) = l_Dir
                        l_ProgramAuto(l_Pos) = "0"
                        l_LoadXML = True
                    End If
                End If
            Next
            l_DirInfo = Nothing

            'Double posibile programs found
            For l_Pos3 = 1 To l_Pos

                Application.DoEvents()
                ' Second pass over saved and newly found entries alike; each folder's
                ' ProgramInfo.xml supplies the executable and icon file names.
                If FileExists(CurrDriveLetter & l_ProgramPath(l_Pos3) & "ProgramInfo.xml") = True Then
                    l_eReader = New XmlTextReader(CurrDriveLetter & l_ProgramPath(l_Pos3) & "ProgramInfo.xml")
                    Try
                    l_eReader.XmlResolver = Nothing
                    l_eReader.WhitespaceHandling = WhitespaceHandling.None
                    ' Three reads move past the declaration and the root to the first child
                    ' element, whose Name attribute is read. ExeName and then IconName must follow
                    ' inside it in that order.
                    l_eReader.Read()
                    l_eReader.Read()
                    l_eReader.Read()
                    If l_eReader.IsStartElement() = True Then
                        l_sProgName = l_eReader.GetAttribute("Name")
                        l_eReader.Read()
                        l_sExe = l_eReader.ReadElementString("ExeName")
                        l_sIcon = l_eReader.ReadElementString("IconName")

                        ' An entry with a blank ExeName stays in the saved list but is not offered
                        ' in the g_ arrays.
                        If Trim$(l_sExe) <> "" Then
                            l_Path = CurrDriveLetter & l_ProgramPath(l_Pos3) & l_sExe
                            ' Only programs whose executable file exists reach the public list,
                            ' and their index there can differ from l_Pos3.
                            If FileExists(l_Path) = True Then
                                'Included in list
                                g_ProgramPos = g_ProgramPos + 1
                                ReDim Preserve g_ProgramName(g_ProgramPos)
                                ReDim Preserve g_ProgramExe(g_ProgramPos)
                                ReDim Preserve g_ProgramIcon(g_ProgramPos)
                                ReDim Preserve g_ProgramAuto(g_ProgramPos)

                                g_ProgramExe(g_ProgramPos) = l_Path
                                g_ProgramIcon(g_ProgramPos) = CurrDriveLetter & l_ProgramPath(l_Pos3) & l_sIcon
                                g_ProgramAuto(g_ProgramPos) = l_ProgramAuto(l_Pos3)
                                ' A name in ProgramInfo.xml wins. For example, saved "Editor" with
                                ' info name "Text Editor" shows "Text Editor", updates the saved
                                ' name and marks a rewrite. A change of letter case alone does not
                                ' mark a rewrite.
                                If Trim$(l_sProgName) <> "" Then
                                    'User change some
                                    g_ProgramName(g_ProgramPos) = l_sProgName
                                    If LCase$(l_sProgName) <> LCase$(l_ProgramName(l_Pos3)) Then
                                        l_ProgramName(l_Pos3) = l_sProgName
                                        l_LoadXML = True
                                    End If
                                Else
                                    'else set one
                                    If l_ProgramName(l_Pos3) = "Unknown" Then
                                        'Time to some name for it
                                        l_ProgramName(l_Pos3) = l_sExe
                                        g_ProgramName(g_ProgramPos) = l_sExe
                                    Else
                                        g_ProgramName(g_ProgramPos) = l_ProgramName(l_Pos3)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Finally
                        ' The reader is closed even when parsing fails. The exception then reaches
                        ' the outer Try, which ends the sub without processing the remaining
                        ' entries or rewriting the file.
                        l_eReader.Close()
                    End Try
                End If
            Next

            ' The file is written only when something changed and at least one entry exists. With
            ' zero entries an existing file is left as it is.
            If l_LoadXML = True Then
                If l_Pos > 0 Then
                    ' Overwrites ProgramInit.xml completely from the l_ arrays.
                    l_XMLWrite = New XmlTextWriter(l_XMLFile, New UTF8Encoding())
                    l_XMLWrite.Formatting = Formatting.Indented
                    l_XMLWrite.Indentation = 4
                    l_XMLWrite.WriteStartDocument()
                    l_XMLWrite.WriteStartElement("Programs")
                    For l_Pos2 = 1 To l_Pos
                        Application.DoEvents()
                        l_XMLWrite.WriteStartElement("Program")
                        ' Writes the layout the first read loop expects: a Name attribute, then
                        ' ProgramPath, then AutoLaunch.
                        l_XMLWrite.WriteAttributeString("Name", l_ProgramName(l_Pos2))
                        l_XMLWrite.WriteElementString("ProgramPath", l_ProgramPath(l_Pos2))
                        l_XMLWrite.WriteElementString("AutoLaunch", l_ProgramAuto(l_Pos2))
                        l_XMLWrite.WriteEndElement()
                    Next
                    l_XMLWrite.WriteEndDocument()
                    l_XMLWrite.Close()
                End If
            End If

        Catch l_Err
        End Try

    End Sub
    'All Passed Stub
    Public Sub WriteXML()
        ' Writes a fixed sample document to myXmFile.xml. With a Nothing encoding, XmlTextWriter
        ' writes UTF-8.
        Dim mBuffXmlTextWriter As New XmlTextWriter(Application.StartupPath & "\myXmFile.xml", Nothing)
        Dim mCharArray() As Char = {"b"c, "l"c, "l"c}
        mBuffXmlTextWriter.WriteStartDocument()
        mBuffXmlTextWriter.WriteComment("First Comment XmlTextWriter Sample Example")
        mBuffXmlTextWriter.WriteComment("myXmlFile.xml in root dir")
        mBuffXmlTextWriter.WriteStartElement("Student")
        ' Binds the prefix r to urn:record, so the output element is r:RECORD with its own xmlns:r
        ' declaration.
        mBuffXmlTextWriter.WriteStartElement("r", "RECORD", "urn:record")

        ' The following elements are not in any namespace
        mBuffXmlTextWriter.WriteStartElement("Name", "")
        mBuffXmlTextWriter.WriteString("Student")
        mBuffXmlTextWriter.WriteEndElement()
        mBuffXmlTextWriter.WriteStartElement("Address", "")
        mBuffXmlTextWriter.WriteString("Colony")
        mBuffXmlTextWriter.WriteEndElement()
        ' Called without a namespace argument, so the element takes no namespace, like Name and
        ' Address.
        mBuffXmlTextWriter.WriteStartElement("Char")
        mBuffXmlTextWriter.WriteChars(mCharArray, 0, mCharArray.Length)
        mBuffXmlTextWriter.WriteEndElement()

        ' WriteEndDocument closes the still-open r:RECORD and Student elements before the writer
        ' is closed.
        mBuffXmlTextWriter.WriteEndDocument()
        mBuffXmlTextWriter.Close()
    End Sub
    'All Passed Stub
    Public Sub ReadXML()
        ' Reads only the first node of books.xml and prints its reader properties to the console.
        Dim mXmlTextReader As New XmlTextReader(Application.StartupPath & "\books.xml")
        mXmlTextReader.XmlResolver = Nothing
        mXmlTextReader.Read()
        ' Printing happens only if that first node carries a value, as an XML declaration does.
        If mXmlTextReader.HasValue Then
            mXmlTextReader.MoveToElement()
            Console.WriteLine("XmlTextReader Properties Test")
            Console.WriteLine("===================")
            Console.WriteLine(("Name:" + mXmlTextReader.Name))
            Console.WriteLine(("Base URI:" + mXmlTextReader.BaseURI))
            Console.WriteLine(("Local Name:" + mXmlTextReader.LocalName))
            Console.WriteLine(("Attribute Count:" + mXmlTextReader.AttributeCount.ToString()))
            Console.WriteLine(("Depth:" + mXmlTextReader.Depth.ToString()))
            Console.WriteLine(("Line Number:" + mXmlTextReader.LineNumber.ToString()))
            Console.WriteLine(("Node Type:" + mXmlTextReader.NodeType.ToString()))
            ' Prints the node's Value text.
            Console.WriteLine(("Attribute Count:" + mXmlTextReader.Value.ToString()))
        End If
        mXmlTextReader.Close()
    End Sub
    'All Passed Stub
    Public Sub ReadXMLTest()
        ' Reads the first node of testXML.xml and shows one attribute value in a message box.
        Dim mXmlTextReader As New XmlTextReader(Application.StartupPath & "\testXML.xml")
        mXmlTextReader.XmlResolver = Nothing
        mXmlTextReader.Read()
        If mXmlTextReader.HasValue Then
            mXmlTextReader.MoveToElement()
            ' The indexer returns the attribute at position 1, the second one, of the current
            ' node.
            MsgBox(mXmlTextReader(1).ToString)
        End If
        mXmlTextReader.Close()
    End Sub
    'All Passed Stub
    Public Sub WriteXMLFamily()

        ' Writes two Name records, each with a Gender attribute and firstname/lastname children,
        ' to family2.xml, indented by four spaces.
        Dim mXmlTextWriter As New XmlTextWriter(Application.StartupPath & "\family2.xml", New UTF8Encoding())
        mXmlTextWriter.Formatting = Formatting.Indented
        mXmlTextWriter.Indentation = 4
        mXmlTextWriter.WriteStartDocument()
        mXmlTextWriter.WriteStartElement("family")

        ' the first record.

        mXmlTextWriter.WriteStartElement("Name")
        ' The attribute has to be written right after WriteStartElement, before any child element.
        mXmlTextWriter.WriteAttributeString("Gender", "Male")
        mXmlTextWriter.WriteElementString("firstname", "Tom")
        mXmlTextWriter.WriteElementString("lastname", "Smith")
        mXmlTextWriter.WriteEndElement()

        ' the second record
        mXmlTextWriter.WriteStartElement("Name")
        mXmlTextWriter.WriteAttributeString("Gender", "Female")
        mXmlTextWriter.WriteElementString("firstname", "Dale")
        mXmlTextWriter.WriteElementString("lastname", "Smith")
        mXmlTextWriter.WriteEndElement()
        mXmlTextWriter.WriteEndDocument()
        mXmlTextWriter.Close()
    End Sub

    'All Passed Stub
    Public Sub ReadXMLFamily()
        ' create reader and indicate whitespace is not significant
        Dim mXmlTextReader As New XmlTextReader(Application.StartupPath & "\family.xml")
        ' Reads records shaped like those WriteXMLFamily writes and shows each one in a message
        ' box.
        mXmlTextReader.XmlResolver = Nothing

        ' PROPERTY WhitespaceHandling gets or sets a value that specifies how white space is handled.
        ' Possible values:
        '	All - Returns all White space and significant White space nodes. This is the default.
        '	None - Does not return any White space nodes.
        '	Significant - Returns only significant White space nodes.
        mXmlTextReader.WhitespaceHandling = WhitespaceHandling.None

        ' read root element
        mXmlTextReader.Read()
        ' The two reads step past the declaration to the root element, the same way as in
        ' InitProgramXML.
        mXmlTextReader.Read()
        ' while not EOF read each name
        Do While Not mXmlTextReader.EOF
            ' METHOD IsStartElement tests if the current content node is a start tag or empty element tag.
            ' This method calls MoveToContent  and tests if the current node is an XmlNodeType.Element  
            ' (If ns property is true , which it is by default) or XmlNodeType.Element  (if ns is false). 
            ' Returns true if the current node is an element (XmlNodeType.Element ). Otherwise, this method 
            ' returns false  and does not move the reader.
            mXmlTextReader.Read()
            ' The closing root tag ends the loop.
            If Not mXmlTextReader.IsStartElement() Then
                ' Return true if start tag or empty else false
                Exit Do
            End If
            ' Ok lets get the attribute name gender and read
            Dim mAttr As Object = mXmlTextReader.GetAttribute("gender")
            ' Moves into the record, so firstname and lastname must appear in that order or
            ' ReadElementString throws.
            mXmlTextReader.Read()
            Dim mName As Object = mXmlTextReader.ReadElementString("firstname")
            Dim mLastName As Object = mXmlTextReader.ReadElementString("lastname")
            MsgBox("Gender: " & mAttr & " FirstName: " & mName & " LastName: " & mLastName)
        Loop
        mXmlTextReader.Close()
    End Sub
    'All Passed Stub
    Public Sub ReadXML2()
        ' Walks every node of books.xml, prints each counted node type with its name, and then
        ' prints the totals.
        Dim mXmlTextReader As New XmlTextReader(Application.StartupPath & "\books.xml")
        Dim mAttr As Integer
        Dim mComm As Integer
        Dim mDoc As Integer
        Dim mEleme As Integer
        Dim mEntity As Integer
        Dim mProcessingIns As Integer
        Dim mDeclaration As Integer
        Dim mWhiteSpace As Integer
        mXmlTextReader.XmlResolver = Nothing
        ' read the document.

        While mXmlTextReader.Read()
            ' Node types not listed, such as Text and EndElement, are neither printed nor counted.
            Select Case mXmlTextReader.NodeType
                Case XmlNodeType.XmlDeclaration
                    Console.WriteLine(("Declaration:" + mXmlTextReader.Name.ToString()))
                    mDeclaration = (mDeclaration + 1)
                    Exit Select

                Case XmlNodeType.Comment
                    Console.WriteLine(("Comment:" + mXmlTextReader.Name.ToString()))
                    mComm = (mComm + 1)
                    Exit Select

                Case XmlNodeType.Attribute
                    Console.WriteLine(("Attribute:" + mXmlTextReader.Name.ToString()))
                    mAttr = (mAttr + 1)
                    Exit Select

                Case XmlNodeType.Element
                    Console.WriteLine(("Element:" + mXmlTextReader.Name.ToString()))
                    mEleme = (mEleme + 1)
                    Exit Select

                Case XmlNodeType.EntityReference
                    Console.WriteLine(("Entity:" + mXmlTextReader.Name.ToString()))
                    mEntity = (mEntity + 1)
                    Exit Select

                Case XmlNodeType.ProcessingInstruction
                    Console.WriteLine(("ProcessingInstruction:" + mXmlTextReader.Name.ToString()))
                    mProcessingIns = (mProcessingIns + 1)
                    Exit Select

                Case XmlNodeType.DocumentType
                    Console.WriteLine(("Document:" + mXmlTextReader.Name.ToString()))
                    mDoc = (mDoc + 1)
                    Exit Select

                ' The reader keeps its default whitespace handling here, so whitespace between
                ' tags arrives as nodes and is counted.
                Case XmlNodeType.Whitespace
                    Console.WriteLine(("WhiteSpace:" + mXmlTextReader.Name.ToString()))
                    mWhiteSpace = (mWhiteSpace + 1)
                    Exit Select
            End Select
        End While
        ' Totals go to the console after the whole document has been read.
        Console.WriteLine(("Total Comments:" + mComm.ToString()))
        Console.WriteLine(("Total Attributes:" + mAttr.ToString()))
        Console.WriteLine(("Total Elements:" + mEleme.ToString()))
        Console.WriteLine(("Total Entity:" + mEntity.ToString()))
        Console.WriteLine(("Total Process Instructions:" + mProcessingIns.ToString()))
        Console.WriteLine(("Total Declaration:" + mDeclaration.ToString()))
        Console.WriteLine(("Total DocumentType:" + mDoc.ToString()))
        Console.WriteLine(("Total WhiteSpaces:" + mWhiteSpace.ToString()))
        mXmlTextReader.Close()
    End Sub

End Module
