''' <summary>
''' One item selected in the server tree: a group, a server, a database or a table, with the
''' engine object behind it (the node's Tag: a SQLServer or a Database) where there is one.
''' </summary>
Public Class TreeSelection

    ''' <summary>
    ''' Members take implicit values from Group = 0 through SystemTable = 4. Inserting or
    ''' reordering members changes the number behind any value stored or compared as an integer.
    ''' </summary>
    Public Enum TreeSelectionTypeEnum
        Group
        Server
        Database
        Table
        SystemTable
    End Enum

    Private m_enuSelectionType As TreeSelectionTypeEnum
    Private m_strGroupName As String
    Private m_strServerName As String
    Private m_strDatabaseName As String
    Private m_strTableName As String
    Private m_objItemObject As Object

    Public Sub New(ByVal enuSelectionType As TreeSelectionTypeEnum, ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strTableName As String, ByVal objItemObject As Object)
        m_enuSelectionType = enuSelectionType
        m_strGroupName = strGroupName
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
        m_strTableName = strTableName
        m_objItemObject = objItemObject
    End Sub

    Public ReadOnly Property SelectionType() As TreeSelectionTypeEnum
        Get
            Return m_enuSelectionType
        End Get
    End Property

    Public ReadOnly Property GroupName() As String
        Get
            Return m_strGroupName
        End Get
    End Property

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Public ReadOnly Property TableName() As String
        Get
            Return m_strTableName
        End Get
    End Property

    Public ReadOnly Property ItemObject() As Object
        Get
            Return m_objItemObject
        End Get
    End Property

End Class
