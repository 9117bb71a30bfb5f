' Stand-in for the IE browser control (AxSHDocVw.AxWebBrowser, SHDocVw enums, mshtml documents), a
' host program that does not exist here: a plain Control that shows the HTML source as text. With
' designMode "on" the text can be typed in; Navigate of a file loads that file's text; PRINT prints
' the text through a PrintDocument; the formatting commands change nothing visible.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO

Namespace Global.SHDocVw
    Public Enum OLECMDID
        OLECMDID_PRINT = 6
        OLECMDID_PRINTPREVIEW = 7
        OLECMDID_PAGESETUP = 8
    End Enum

    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
    End Enum

    Public Enum tagREADYSTATE
        READYSTATE_UNINITIALIZED = 0
        READYSTATE_LOADING = 1
        READYSTATE_LOADED = 2
        READYSTATE_INTERACTIVE = 3
        READYSTATE_COMPLETE = 4
    End Enum
End Namespace

Namespace Global.mshtml
    Public Interface IHTMLElement
        Property innerHTML() As String
        Sub insertAdjacentHTML(ByVal where As String, ByVal html As String)
    End Interface

    Public Interface IHTMLDocument2
        Property designMode() As String
        ReadOnly Property body() As IHTMLElement
        Function execCommand(ByVal cmdID As String, Optional ByVal showUI As Boolean = False, Optional ByVal value As Object = Nothing) As Boolean
        Sub Focus()
    End Interface

    ''' <summary>The document of one AxWebBrowser: its body is the text box's text.</summary>
    Public Class HTMLDocument
        Implements IHTMLDocument2, IHTMLElement

        Private ReadOnly m_Box As TextBox

        Friend Sub New(ByVal box As TextBox)
            m_Box = box
        End Sub

        Public Property designMode() As String Implements IHTMLDocument2.designMode
            Get
                Return If(m_Box.ReadOnly, "off", "on")
            End Get
            Set(ByVal value As String)
                m_Box.ReadOnly = Not String.Equals(value, "on", StringComparison.OrdinalIgnoreCase)
            End Set
        End Property

        Public ReadOnly Property body() As IHTMLElement Implements IHTMLDocument2.body
            Get
                Return Me
            End Get
        End Property

        Public Property innerHTML() As String Implements IHTMLElement.innerHTML
            Get
                Return m_Box.Text
            End Get
            Set(ByVal value As String)
                m_Box.Text = value
            End Set
        End Property

        Public Sub insertAdjacentHTML(ByVal where As String, ByVal html As String) Implements IHTMLElement.insertAdjacentHTML
            ' Here "beforebegin" puts the HTML at the start of the text, and every other position,
            ' "afterend" included, puts it at the end; in a browser "beforebegin" and "afterend"
            ' put it outside the element.
            Select Case LCase(where)
                Case "afterbegin", "beforebegin"
                    m_Box.Text = html & m_Box.Text
                Case Else
                    m_Box.Text = m_Box.Text & html
            End Select
        End Sub

        ''' <summary>
        ''' Commands other than print and InsertImage change nothing, yet True is still returned; in
        ''' a browser execCommand applies the command and returns False when it cannot.
        ''' </summary>
        Public Function execCommand(ByVal cmdID As String, Optional ByVal showUI As Boolean = False, Optional ByVal value As Object = Nothing) As Boolean Implements IHTMLDocument2.execCommand
            If String.Equals(cmdID, "print", StringComparison.OrdinalIgnoreCase) Then
                PrintText(m_Box.Text)
            ElseIf String.Equals(cmdID, "InsertImage", StringComparison.OrdinalIgnoreCase) AndAlso value IsNot Nothing Then
                m_Box.SelectedText = "<img src=""" & value.ToString & """>"
            End If
            Return True
        End Function

        Public Sub Focus() Implements IHTMLDocument2.Focus
            m_Box.Focus()
        End Sub

        Friend Shared Sub PrintText(ByVal text As String)
            Using doc As New PrintDocument()
                Dim lines() As String = text.Replace(vbCr, "").Split(CChar(vbLf))
                Dim pos As Integer = 0
                AddHandler doc.PrintPage, Sub(s, e)
                                              ' Mono's printer Graphics takes the page's 1/100-inch units as points, and keeps
                                              ' its transform from the page before, so each page starts from none.
                                              If Type.GetType("Mono.Runtime") IsNot Nothing Then e.Graphics.ResetTransform() : e.Graphics.ScaleTransform(0.72F, 0.72F)
                                              Using f As New Font("Tahoma", 9)
                                                  Dim y As Single = e.MarginBounds.Top
                                                  While pos < lines.Length AndAlso y < e.MarginBounds.Bottom
                                                      ' The longest start of the line that fits the width, cut after its last space if it has
                                                      ' one; the rest goes on in the next row.
                                                      Dim line As String = lines(pos), lo As Integer = 1, hi As Integer = Math.Max(1, line.Length)
                                                      While lo < hi
                                                          Dim m As Integer = (lo + hi + 1) \ 2
                                                          If e.Graphics.MeasureString(line.Substring(0, m), f).Width <= e.MarginBounds.Width Then lo = m Else hi = m - 1
                                                      End While
                                                      If lo < line.Length AndAlso line.LastIndexOf(" "c, lo - 1) > 0 Then lo = line.LastIndexOf(" "c, lo - 1) + 1
                                                      e.Graphics.DrawString(Left(line, lo), f, Brushes.Black, e.MarginBounds.Left, y)
                                                      If lo < line.Length Then lines(pos) = line.Substring(lo) Else pos += 1
                                                      y += f.GetHeight(e.Graphics)
                                                  End While
                                              End Using
                                              e.HasMorePages = pos < lines.Length
                                          End Sub
                doc.Print()
            End Using
        End Sub
    End Class
End Namespace

Namespace Global.AxSHDocVw
    Public Class DWebBrowserEvents2_NavigateComplete2Event
        Public pDisp As Object
        Public URL As Object

        Public Sub New(ByVal pDisp As Object, ByVal URL As Object)
            Me.pDisp = pDisp
            Me.URL = URL
        End Sub
    End Class

    Public Delegate Sub DWebBrowserEvents2_NavigateComplete2EventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_NavigateComplete2Event)

    Public Class AxWebBrowser
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly m_Box As New TextBox()
        Private ReadOnly m_Doc As mshtml.HTMLDocument
        Private m_Pending As Object

        Public Event NavigateComplete2 As DWebBrowserEvents2_NavigateComplete2EventHandler

        Public Sub New()
            m_Box.Multiline = True
            m_Box.ScrollBars = ScrollBars.Both
            m_Box.ReadOnly = True
            m_Box.Dock = DockStyle.Fill
            Controls.Add(m_Box)
            m_Doc = New mshtml.HTMLDocument(m_Box)
        End Sub

        Public Property OcxState() As AxHost.State
        Public Property ContainingControl() As ContainerControl

        Public ReadOnly Property Document() As Object
            Get
                Return m_Doc
            End Get
        End Property

        Public ReadOnly Property LocationURL() As String

        ''' <summary>Navigate loads at once, so the browser is never busy and always complete.</summary>
        Public ReadOnly Property Busy() As Boolean = False
        Public ReadOnly Property ReadyState() As SHDocVw.tagREADYSTATE = SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE

        ''' <summary>Loads about:blank (empty) or a file's text; NavigateComplete2 follows as a posted message, as in IE.</summary>
        Public Sub Navigate(ByVal URL As String, Optional ByRef Flags As Object = Nothing, Optional ByRef TargetFrameName As Object = Nothing, Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing)
            Dim path As String = URL
            If path.StartsWith("file:///", StringComparison.OrdinalIgnoreCase) Then path = path.Substring(8)
            If String.Equals(URL, "about:blank", StringComparison.OrdinalIgnoreCase) Then
                m_Box.Text = ""
            ElseIf File.Exists(path) Then
                m_Box.Text = File.ReadAllText(path)
            Else
                m_Box.Text = ""
            End If
            _LocationURL = URL
            m_Pending = URL
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf RaiseComplete))
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            If m_Pending IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf RaiseComplete))
        End Sub

        Private Sub RaiseComplete()
            If m_Pending Is Nothing Then Exit Sub
            Dim url As Object = m_Pending
            m_Pending = Nothing
            RaiseEvent NavigateComplete2(Me, New DWebBrowserEvents2_NavigateComplete2Event(Me, url))
        End Sub

        Public Sub ExecWB(ByVal cmdID As SHDocVw.OLECMDID, ByVal cmdexecopt As SHDocVw.OLECMDEXECOPT, Optional ByRef pvaIn As Object = Nothing, Optional ByRef pvaOut As Object = Nothing)
            ' Only print does anything, and it prints at once whatever cmdexecopt asks; in IE,
            ' print preview and page setup open their windows, and OLECMDEXECOPT_PROMPTUSER shows
            ' the print dialog first.
            If cmdID = SHDocVw.OLECMDID.OLECMDID_PRINT Then mshtml.HTMLDocument.PrintText(m_Box.Text)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
