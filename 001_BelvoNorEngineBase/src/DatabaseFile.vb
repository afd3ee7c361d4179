' Holds the details of one database file as they came from a query: logical name, physical file
' name, size, file group name and id, plus the server and database it belongs to. All values are
' set once in the constructor and never change. The string properties return trimmed text, while
' the fields keep the raw values they were given.
Imports System.Data.SqlClient

Public Class DatabaseFile

#Region "Variables"

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String

    Private m_strLogicalName As String
    Private m_strFileName As String
    ''' <summary>
    ''' Size in bytes as the caller passes it. DatabaseFileCollection has already turned the page
    ''' count into bytes before it constructs this object.
    ''' </summary>
    Private m_lngSize As Long
    Private m_strFileGroupName As String
    ''' <summary>
    ''' This is 0 when the query found no group id for the file.
    ''' </summary>
    Private m_intFileGroupId As Integer

#End Region

#Region "Init"

    Public Sub New( _
        ByRef objServer As SQLServerBASE, _
        ByVal strDatabaseName As String, _
        ByVal strLogicalName As String, _
        ByVal strFileName As String, _
        ByVal lngSize As Long, _
        ByVal strFileGroupName As String, _
        ByVal intFileGroupId As Integer _
        )

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName

        m_strLogicalName = strLogicalName
        m_strFileName = strFileName
        m_lngSize = lngSize
        m_strFileGroupName = strFileGroupName
        m_intFileGroupId = intFileGroupId

    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Public ReadOnly Property LogicalName() As String
        Get
            ' Trim removes leading and trailing spaces. The Visual Basic Trim returns an empty
            ' string for Nothing, so this property never returns Nothing.
            Return Trim(m_strLogicalName)
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return Trim(m_strFileName)
        End Get
    End Property

    Public ReadOnly Property Size() As Long
        Get
            ' Returned unchanged, with no conversion of units.
            Return m_lngSize
        End Get
    End Property

    Public ReadOnly Property FileGroupName() As String
        Get
            Return Trim(m_strFileGroupName)
        End Get
    End Property

    Public ReadOnly Property FileGroupId() As Integer
        Get
            Return m_intFileGroupId
        End Get
    End Property

#End Region

End Class
