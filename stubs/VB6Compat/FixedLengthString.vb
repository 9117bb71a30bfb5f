' Stand-in for Microsoft.VisualBasic.Compatibility (VB6.FixedLengthString), which no registry serves:
' a string of fixed length; a value set is padded with spaces or cut to that length.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Class FixedLengthString
        Private ReadOnly m_Len As Integer
        Private m_Value As String

        Public Sub New(ByVal MaxChars As Integer)
            m_Len = MaxChars
            m_Value = New String(ChrW(0), MaxChars)
        End Sub

        Public Sub New(ByVal MaxChars As Integer, ByVal InitialValue As String)
            Me.New(MaxChars)
            Value = InitialValue
        End Sub

        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal s As String)
                If s Is Nothing Then s = ""
                m_Value = If(s.Length >= m_Len, s.Substring(0, m_Len), s.PadRight(m_Len))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_Value
        End Function
    End Class
End Namespace
