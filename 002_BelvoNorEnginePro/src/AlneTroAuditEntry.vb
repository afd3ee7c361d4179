' Writes one audit row into sqlmanage..EZMPR_ACTION_AUDIT. The constructor stores the target
' server and five descriptive strings in private fields. Those fields are read only through
' private read-only properties, so an entry cannot change after it is constructed. Create combines
' the stored values with the local machine name, the login name from Server.AD.CurrentUser and the
' server's name into a single INSERT. It runs that INSERT on the SQL Manage server of the server's
' collection.
Option Explicit On 


Imports BelvoNor.Engine.Base


Public Class AlneTroAuditEntry

#Region "Class Level Variable Declarations"

    Private m_objServer As SQLServer

    Private m_strAuditCategory As String
    Private m_strExecutedAction As String
    Private m_strExecutedActionDescription As String
    Private m_strRelatedDatabaseName As String
    Private m_strRelatedObjectName As String

#End Region

#Region "Class Level Property Declarations"

    Private ReadOnly Property Server() As SQLServer

        Get

            Return (m_objServer)

        End Get

    End Property

    Private ReadOnly Property AuditCategory() As String
        Get

            Return (m_strAuditCategory)

        End Get

    End Property

    Private ReadOnly Property ExecutedAction() As String
        Get

            Return (m_strExecutedAction)

        End Get

    End Property

    Private ReadOnly Property ExecutedActionDescription() As String
        Get

            Return (m_strExecutedActionDescription)

        End Get

    End Property

    Private ReadOnly Property RelatedDatabaseName() As String
        Get

            Return (m_strRelatedDatabaseName)

        End Get

    End Property

    Private ReadOnly Property RelatedObjectName() As String
        Get

            Return (m_strRelatedObjectName)

        End Get

    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' ByRef only allows reassigning the caller's variable, which never happens here. The strings
    ''' are stored untrimmed and are trimmed later by Create.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strAuditCategory As String, ByVal strExecutedAction As String, ByVal strExecutedActionDescription As String, ByVal strRelatedDatabaseName As String, ByVal strRelatedObjectName As String)

        MyBase.New()

        m_objServer = objServer

        m_strAuditCategory = strAuditCategory
        m_strExecutedAction = strExecutedAction
        m_strExecutedActionDescription = strExecutedActionDescription
        m_strRelatedDatabaseName = strRelatedDatabaseName
        m_strRelatedObjectName = strRelatedObjectName

    End Sub

#End Region

#Region "Public Methods"

    Public Sub Create(ByVal state As Object)
        Try
            ' Nothing is written when the audited server is itself flagged as the SQL Manage
            ' server.
            If (Server.SQLManage.IsSQLManageServer) Then

                Exit Sub

            End If

            Dim v_strSQLCMD As String = ""

            ' Every value is wrapped in an N'...' literal with its single quotes doubled, so ab'c
            ' becomes N'ab''c'. All values except the machine and user names are also trimmed. The
            ' entry time comes from GETDATE() on the receiving server.
            v_strSQLCMD = "INSERT INTO sqlmanage..EZMPR_ACTION_AUDIT" & _
                " (entry_date, originating_machine_name, originating_user_name, audit_category, executed_action, executed_action_description, related_server_name, related_database_name, related_object_name)" & _
                " VALUES (GETDATE(), N'" & System.Environment.MachineName.ToString.Replace("'", "''") & "', N'" & "" & Replace(Server.AD.CurrentUser.UserLoginName, "'", "''") & "', N'" & Trim(AuditCategory).Replace("'", "''") & "', N'" & Trim(ExecutedAction).Replace("'", "''") & "', N'" & Trim(ExecutedActionDescription).Replace("'", "''") & "', N'" & Trim(Server.Name).Replace("'", "''") & "', N'" & Trim(RelatedDatabaseName).Replace("'", "''") & "', N'" & Trim(RelatedObjectName).Replace("'", "''") & "')"

            ' The statement is built first but only runs when the repository's AppAudit setting is
            ' true.
            If (Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.AppAudit) Then

                Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery(v_strSQLCMD, 60, "", Nothing)

            End If

        Catch v_objException As Exception

            'just swallow the exception as I don't want it to actually disrupt the application's going process

        End Try

    End Sub

#End Region

End Class
