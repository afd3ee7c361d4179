Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' Contains a set of the possible different handlers that can be attached to the object when executing a query
''' </summary>
Public Class QueryHandler
    
#Region "Constructors"
    ''' <summary>
    ''' No checks are made: either handler may be Nothing and is returned as given.
    ''' </summary>
    Public Sub New(ByVal objSqlInfoMessageHandler As SqlInfoMessageEventHandler, ByVal objOleInfoMessageHandler As OleDbInfoMessageEventHandler)
        m_objSqlInfoMessageHandler = objSqlInfoMessageHandler
        m_objOleInfoMessageHandler = objOleInfoMessageHandler
    End Sub
#End Region

#Region "Private variables"

    Private m_objSqlInfoMessageHandler As SqlInfoMessageEventHandler
    Private m_objOleInfoMessageHandler As OleDbInfoMessageEventHandler

#End Region

#Region "Properties"

    Public ReadOnly Property SqlInfoMessageHandler() As SqlInfoMessageEventHandler
        Get
            Return m_objSqlInfoMessageHandler
        End Get
    End Property

    Public ReadOnly Property OleInfoMessageHandler() As OleDbInfoMessageEventHandler
        Get
            Return m_objOleInfoMessageHandler
        End Get
    End Property

#End Region

End Class
