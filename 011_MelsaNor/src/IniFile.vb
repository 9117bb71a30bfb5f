Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes one INI file the way the Windows profile API does: section and key names
''' match without regard to case, a missing file, section or key gives the default, and a write
''' replaces the key in place, adds it at the end of its section, or adds the section at the end.
''' </summary>
Public Class IniFile

    Private m_sFileName As String

    Public Sub New(ByVal sFileName As String)
        m_sFileName = sFileName
    End Sub

    Public Function GetString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Dim l_Lines As List(Of String) = ReadLines()
        Dim l_Pos As Integer = FindKey(l_Lines, sSection, sKey)
        Dim sValue As String

        If l_Pos < 0 Then Return sDefault
        sValue = l_Lines(l_Pos).Substring(l_Lines(l_Pos).IndexOf("="c) + 1).Trim()
        ' As the profile API does, one pair of surrounding quotes is dropped.
        If sValue.Length >= 2 AndAlso ((sValue.StartsWith("""") AndAlso sValue.EndsWith("""")) OrElse (sValue.StartsWith("'") AndAlso sValue.EndsWith("'"))) Then
            sValue = sValue.Substring(1, sValue.Length - 2)
        End If
        Return sValue
    End Function

    Public Sub WriteString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim l_Lines As List(Of String) = ReadLines()
        Dim l_Pos As Integer = FindKey(l_Lines, sSection, sKey)
        Dim l_Start As Integer

        If l_Pos >= 0 Then
            l_Lines(l_Pos) = sKey & "=" & sValue
        Else
            l_Start = FindSection(l_Lines, sSection)
            If l_Start < 0 Then
                l_Lines.Add("[" & sSection & "]")
                l_Lines.Add(sKey & "=" & sValue)
            Else
                ' After the section's last non-blank line.
                l_Pos = l_Start
                For l_Start = l_Start + 1 To l_Lines.Count - 1
                    If l_Lines(l_Start).Trim().StartsWith("[") Then Exit For
                    If l_Lines(l_Start).Trim() <> "" Then l_Pos = l_Start
                Next
                l_Lines.Insert(l_Pos + 1, sKey & "=" & sValue)
            End If
        End If
        File.WriteAllLines(m_sFileName, l_Lines.ToArray(), Encoding.Default)
    End Sub

    Private Function ReadLines() As List(Of String)
        If File.Exists(m_sFileName) = False Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(m_sFileName, Encoding.Default))
    End Function

    Private Function FindSection(ByVal l_Lines As List(Of String), ByVal sSection As String) As Integer
        Dim l_Pos As Integer
        For l_Pos = 0 To l_Lines.Count - 1
            If String.Compare(l_Lines(l_Pos).Trim(), "[" & sSection.Trim() & "]", True) = 0 Then Return l_Pos
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal l_Lines As List(Of String), ByVal sSection As String, ByVal sKey As String) As Integer
        Dim l_Pos As Integer = FindSection(l_Lines, sSection)
        Dim sLine As String

        If l_Pos < 0 Then Return -1
        For l_Pos = l_Pos + 1 To l_Lines.Count - 1
            sLine = l_Lines(l_Pos).Trim()
            If sLine.StartsWith("[") Then Exit For
            If sLine.IndexOf("="c) > 0 AndAlso String.Compare(sLine.Substring(0, sLine.IndexOf("="c)).Trim(), sKey.Trim(), True) = 0 Then Return l_Pos
        Next
        Return -1
    End Function

End Class
