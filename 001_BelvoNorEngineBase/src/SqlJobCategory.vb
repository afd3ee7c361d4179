''' <summary>
''' Holds the name and numeric id of one job category as read from the server. Nothing here changes
''' after construction. SqlJobCategoryCollection creates these entries and keys them by name.
''' </summary>
Public Class SqlJobCategory
    Private m_objServer As SQLServerBASE
    Private m_strCategoryName As String
    Private m_intCategoryId As Integer

#Region "Constructor"
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strCategoryName As String, ByVal intCategoryId As Integer)
        Me.m_objServer = objServer
        Me.m_strCategoryName = strCategoryName
        Me.m_intCategoryId = intCategoryId
    End Sub
#End Region

#Region "Property: Server"
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return Me.m_objServer
        End Get
    End Property
#End Region

#Region "Property: Name"
    Public ReadOnly Property Name() As String
        Get
            Return Me.m_strCategoryName
        End Get
    End Property
#End Region

#Region "Property: Id"
    Public ReadOnly Property Id() As Integer
        Get
            Return Me.m_intCategoryId
        End Get
    End Property
#End Region

End Class
