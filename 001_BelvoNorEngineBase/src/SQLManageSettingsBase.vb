'/*######################################################################### 
'###
'### Name:      SQLManageSettingsBASE
'### Purpose:   SQLManage managment settings collection base class
'### Created:   2008.01.01
'###
'#########################################################################*/
Public Class SQLManageSettingsBASE
#Region " Class Members "

    ' SQLServer object reference
    Private m_objServer As SQLServerBASE
    ' Tables collection variable
    Protected m_colTables As TableCollectionBASE
    ' Stored procedures collection variable
    Protected m_colSps As StoredProcedureCollectionBASE

#End Region

#Region " Class Constructor "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' New: Creates instance of SQLManageSettingsBASE object
    ''' </summary>
    ''' <param name="objServer">objServer: SQLServerBASE ojbect reference</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef objServer As SQLServerBASE)
        ' Only the reference is kept. The collections below reach the server through it.
        m_objServer = objServer
    End Sub

#End Region

#Region " Class Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Server: SQLServerBASE object reference property
    ''' </summary>
    ''' <returns>Return SQLServerBASE object connected to target server</returns>
    ''' -----------------------------------------------------------------------------
    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " Tables "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Tables: Tables collection object
    ''' </summary>
    ''' <returns>TableCollectionBASE object, sqlmanage database tables</returns>
    ''' -----------------------------------------------------------------------------
    Public Overridable ReadOnly Property Tables() As TableCollectionBASE
        Get
            ' Created on first read. m_colTables is set before CreateSQLManageTables runs, so an
            ' override can read Tables without recursing. If the override throws, the collection
            ' stays set and CreateSQLManageTables is not run again.
            If m_colTables Is Nothing Then
                m_colTables = New TableCollectionBASE(Me.Server, "sqlmanage")
                CreateSQLManageTables()
            End If
            Return m_colTables
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' CreateSQLManageTables: Creates sqlmanage database tables
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub CreateSQLManageTables()
    End Sub


#End Region

#Region " SP "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SP: Stored procedures collection object
    ''' </summary>
    ''' <returns>StoredProcedureCollectionBASE object, database stored procedures</returns>
    ''' -----------------------------------------------------------------------------
    Public Overridable ReadOnly Property SP() As StoredProcedureCollectionBASE
        Get
            ' Same lazy pattern as Tables. m_colSps is already set when
            ' CreateSQLManageStoredProcedures runs, and a failed run is not retried.
            If m_colSps Is Nothing Then
                m_colSps = New StoredProcedureCollectionBASE(Me.Server)
                CreateSQLManageStoredProcedures()
            End If
            Return m_colSps
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' CreateSQLManageStoredProcedures: Creates database stored procedures
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub CreateSQLManageStoredProcedures()
    End Sub

#End Region

End Class
