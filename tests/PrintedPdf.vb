Imports System.Threading

''' <summary>Pages printed to the PDF printer stand-in (stubs/print): each job becomes a PDF file in ~/PDF.</summary>
Public Module PrintedPdf
    Private ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Function Run(ByVal exe As String, ByVal args As String) As String
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out
    End Function

    Private Function Pdfs() As String()
        Return If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf"), New String() {})
    End Function

    ''' <summary>Runs print, waits up to 60 s for the PDF it made and its job's end, and returns the PDF's text, its rows joined by single spaces ("" when none came); the PDF is deleted.</summary>
    Public Function PrintedText(ByVal print As Action) As String
        Dim before() As String = Pdfs()
        print()
        Dim deadline As Date = Now.AddSeconds(60)
        Do
            Dim made() As String = Pdfs().Except(before).ToArray()
            If made.Length > 0 AndAlso Run("lpstat", "-o").Trim() = "" Then      ' lpstat -o lists the jobs not done
                Dim printed As String = String.Join(vbLf, made.Select(Function(f) Run("pdftotext", """" & f & """ -")))
                Array.ForEach(made, AddressOf File.Delete)
                Return Text.RegularExpressions.Regex.Replace(printed, "\s+", " ")        ' rows wrap at spaces
            End If
            If Now > deadline Then Return ""
            Thread.Sleep(200)
        Loop
    End Function
End Module
