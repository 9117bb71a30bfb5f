Imports System.Threading

''' <summary>Drives a window of another process on the X display with xdotool (no window manager: window = client area).</summary>
Public Module XWindow
    Public Function XDo(args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s.Trim()
    End Function

    ''' <summary>The id of the visible window titled title (waits up to 20 s).</summary>
    Public Function FindWindow(title As String) As String
        Dim t As Date = Now.AddSeconds(20)
        Dim w As String = ""
        Do While w = "" AndAlso Now < t
            Thread.Sleep(300)
            w = XDo("search --onlyvisible --name ""^" & title & "$""").Split(ChrW(10)).Last()
        Loop
        Assert.NotEqual("", w)
        Thread.Sleep(1000)
        Return w
    End Function

    ''' <summary>Clicks at (fx, fy) as fractions of the window's width and height.</summary>
    Public Sub Click(w As String, fx As Double, fy As Double)
        Dim g = XDo("getwindowgeometry --shell " & w).Split(ChrW(10)).Select(Function(l) l.Split("="c)).ToDictionary(Function(a) a(0), Function(a) CInt(a(1)))
        XDo("mousemove --window " & w & " " & CInt(fx * g("WIDTH")) & " " & CInt(fy * g("HEIGHT")) & " click 1")
        Thread.Sleep(400)
    End Sub

    Public Sub Keys(ParamArray k() As String)
        XDo("key --delay 150 " & String.Join(" ", k))
        Thread.Sleep(400)
    End Sub
End Module
