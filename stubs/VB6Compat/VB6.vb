' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not
' to be had here. It holds only the members that Module1 and Form1 call.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>A string that always keeps the length it was made with.</summary>
    Public Class FixedLengthString
        Private m_value As String

        Public Sub New(ByVal length As Integer)
            m_value = New String(ChrW(0), length)
        End Sub

        Public Property Value() As String
            Get
                Return m_value
            End Get
            Set(ByVal text As String)
                If text Is Nothing Then text = ""
                If text.Length >= m_value.Length Then
                    m_value = text.Substring(0, m_value.Length)
                Else
                    m_value = text & New String(" "c, m_value.Length - text.Length)
                End If
            End Set
        End Property
    End Class

    Public Module Support
        Public Function Format(ByVal expression As Object, Optional ByVal style As String = "") As String
            Return Global.Microsoft.VisualBasic.Strings.Format(expression, style)
        End Function
    End Module

End Namespace
