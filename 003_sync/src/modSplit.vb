''' <summary>
''' MySplit, which syncOE calls and no part held: splits one line of the address-book text into
''' its comma-separated fields; a comma inside double quotes stays in the field, and the quotes
''' around a field are dropped.
''' </summary>
Module modSplit
    Public Function MySplit(ByVal szLine As String) As String()
        Dim ar As New List(Of String)
        Dim sb As New System.Text.StringBuilder
        Dim bQuote As Boolean
        For Each c As Char In szLine
            If c = """"c Then
                bQuote = Not bQuote
            ElseIf c = ","c And Not bQuote Then
                ar.Add(sb.ToString())
                sb.Length = 0
            Else
                sb.Append(c)
            End If
        Next
        ar.Add(sb.ToString())
        Return ar.ToArray()
    End Function
End Module
