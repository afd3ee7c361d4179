' Stand-in for the Encryption.Data class of the outside encryption library that
' SQLManageModule.SqlManageEncrypt/SqlManageDecrypt call (no registry serves it): a run of bytes
' that is read and written as text (UTF-8) or as Base64.
Imports System.Text

Namespace Encryption

    Public Class Data

        Private m_bytValue As Byte() = New Byte() {}

        Public Sub New(ByVal strText As String)
            Text = strText
        End Sub

        Friend Sub New(ByVal bytValue As Byte())
            m_bytValue = bytValue
        End Sub

        Friend ReadOnly Property Bytes() As Byte()
            Get
                Return m_bytValue
            End Get
        End Property

        Public Property Text() As String
            Get
                Return Encoding.UTF8.GetString(m_bytValue)
            End Get
            Set(ByVal Value As String)
                If Value Is Nothing Then Value = ""
                m_bytValue = Encoding.UTF8.GetBytes(Value)
            End Set
        End Property

        ''' <summary>
        ''' Setting it replaces the bytes with the decoded Base64 text; malformed text throws.
        ''' </summary>
        Public Property Base64() As String
            Get
                Return Convert.ToBase64String(m_bytValue)
            End Get
            Set(ByVal Value As String)
                m_bytValue = Convert.FromBase64String(Value)
            End Set
        End Property

        Public Function ToBase64() As String
            Return Base64
        End Function

        Public Overrides Function ToString() As String
            Return Text
        End Function

    End Class

End Namespace
