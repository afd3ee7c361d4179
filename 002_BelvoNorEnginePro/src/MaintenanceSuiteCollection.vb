' Suite names are read once, distinct and sorted, from sqlmanage..ET_RULES_SUITE when the
' collection is built, each becoming a MaintenanceSuite in the list, and the indexer finds a suite
' by name or creates one.
Imports BelvoNor.Engine.Base

Public Class MaintenanceSuiteCollection
    Inherits CollectionBase

#Region " Class Members "

    Private m_objServer As SQLServer

#End Region

#Region " Constructors "

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        CreateCollection()
    End Sub

#End Region

#Region " Properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Never returns Nothing. An unknown name becomes a new suite appended to the list in memory
    ''' only, with nothing written to the table, so a mistyped name grows the collection instead of
    ''' failing.
    ''' </summary>
    Default Public ReadOnly Property Suite(ByVal strSuiteName As String) As MaintenanceSuite
        Get
            Dim objSuite As MaintenanceSuite
            For Each objSuite In List
                If objSuite.Name = strSuiteName Then Return objSuite
            Next
            Return Add(strSuiteName)
        End Get
    End Property

#End Region

#Region " Functions "

    Private Sub CreateCollection()
        Dim drwSuite As DataRow
        For Each drwSuite In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT DISTINCT [suite_name] FROM sqlmanage..ET_RULES_SUITE ORDER BY [suite_name] ASC").Rows()
            Add(IgnoreNullString(drwSuite("suite_name")))
        Next
    End Sub

    ''' <summary>
    ''' Appends without checking for duplicates; DISTINCT in the load query and the indexer's scan
    ''' keep names unique.
    ''' </summary>
    Private Function Add(ByVal strSuiteName As String) As MaintenanceSuite
        Dim objSuite As MaintenanceSuite
        objSuite = New MaintenanceSuite(Server, strSuiteName)
        List.Add(objSuite)
        Return objSuite
    End Function

#End Region

End Class
