''' <summary>
''' Holds one server login's name, default database and sysadmin flag as read-only values fixed at
''' construction, along with a reference to the server it came from.
''' </summary>
Public Class SqlLogin
    Private m_objServer As SQLServerBASE
    Private m_strName As String
    Private m_strDefaultDatabase As String
    Private m_bolIsSysAdmin As Boolean

    ''' <summary>
    ''' The values are stored as given, without checks, so a null name or database stays null.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, _
        ByVal strName As String, _
        ByVal strDefaultDatabase As String, _
        ByVal bolIsSysAdmin As Boolean)
        m_objServer = objServer
        m_strName = strName
        m_strDefaultDatabase = strDefaultDatabase
        m_bolIsSysAdmin = bolIsSysAdmin
    End Sub

    ''' <summary>
    ''' Internal function that returns an instance 
    ''' to the parent server
    ''' </summary>
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property DefaultDatabase() As String
        Get
            Return m_strDefaultDatabase
        End Get
    End Property

    Public ReadOnly Property IsSysAdmin() As Boolean
        Get
            Return m_bolIsSysAdmin
        End Get
    End Property

End Class
