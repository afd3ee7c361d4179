' Removes the selected SQL Servers from the BelvoNor Pro repository, the in-memory server
' collection and the servers tree, optionally cleaning up each server first. StartExecution loops
' over the tree selections. For each server it runs either a full SQLManage teardown
' (DoRemoveSQLManage, which itself calls DoDetachRules and DoRemoveSQLAgent) or only rule
' detachment, and then the shared removal steps. Every step is bracketed by Start and Finish
' inside its own Try, so a failing step is recorded and the next step still runs.
#Region " Imports "


#End Region

Public Class frmActionRemoveServer

    ''' <summary>
    ''' colSelectedItems is handed to the base form and read back through SelectedItems;
    ''' bolRemoveSQLManage takes precedence over bolDetachRules.
    ''' </summary>
    Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByVal bolRemoveSQLManage As Boolean, ByVal bolDetachRules As Boolean)
        MyBase.New(colSelectedItems, "Remove SQL Server From Repository", False, False, True)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & Me.ActionTitle
        m_bolRemoveSQLManage = bolRemoveSQLManage
        m_bolDetachRules = bolDetachRules
    End Sub

#Region " Private Members "

    Private m_bolRemoveSQLManage As Boolean
    Private ReadOnly Property RemoveSQLManage() As Boolean
        Get
            Return m_bolRemoveSQLManage
        End Get
    End Property

    Private m_bolDetachRules As Boolean
    Private ReadOnly Property DetachRules() As Boolean
        Get
            Return m_bolDetachRules
        End Get
    End Property

#End Region

#Region " Overloads "

    Protected Overrides Sub StartExecution()

        Try

            StartAll()

            For Each objTreeSelection As TreeSelection In SelectedItems

                ' ElseIf keeps rules from being detached twice, because DoRemoveSQLManage already
                ' begins with DoDetachRules. With both flags False, no cleanup runs on the server
                ' itself.
                If RemoveSQLManage Then

                    DoRemoveSQLManage(objTreeSelection.ServerName)

                ElseIf DetachRules Then

                    DoDetachRules(objTreeSelection.ServerName)

                End If

                '''''''''''''' REMOVE FROM PRO REPOSITORY ''''''''''''''
                Start("Removing server " & objTreeSelection.ServerName & " from BelvoNor Pro")
                Try

                    ' The server is looked up in EnterpriseModule.Servers by the selection's name,
                    ' and its Name is used as the repository key. A server that is not in the
                    ' collection throws, and the throw is reported as a failed step.
                    EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryRegisteredServers(EnterpriseModule.Servers(objTreeSelection.ServerName).Name).Delete()

                    Finish(True)
                Catch ex As Exception
                    Finish(False, ex.Message)
                End Try

                ' The repository setting on the server is cleared only when the SQLManage objects
                ' were left in place; after a full teardown this step is skipped.
                If Not RemoveSQLManage Then

                    '''''''''''''' DISABLE REPOSITORY FROM SERVER '''''''''''''
                    Start("Removing repository registration from server " & objTreeSelection.ServerName)
                    Try
                        EnterpriseModule.Servers(objTreeSelection.ServerName).SQLManage.ServerDetails.UpdateRepository("")

                        Finish(True)
                    Catch ex As Exception
                        Finish(False, ex.Message)
                    End Try

                End If

                '''''''''''''' REMOVE FROM CURRENT COLLECTION '''''''''''''''
                Start("Removing server " & objTreeSelection.ServerName & " from current servers collection")
                Try
                    ' The key check lets this step succeed even when the server is already absent
                    ' from the collection.
                    If EnterpriseModule.Servers.Servers.ContainsKey(objTreeSelection.ServerName) Then
                        EnterpriseModule.Servers.Servers.Remove(objTreeSelection.ServerName)
                    End If

                    Finish(True)
                Catch ex As Exception
                    Finish(False, ex.Message)
                End Try

                '''''''''''''' REMOVE FROM TREE '''''''''''''''
                Start("Removing the server object from the servers tree")
                Try

                    ' Runs even when earlier steps failed, so the tree node is removed whatever
                    ' happened on the server.
                    EnterpriseModule.GlobalTreeServer.TreeRemoveServerNode(objTreeSelection.GroupName, objTreeSelection.ServerName)

                    Finish(True)
                Catch ex As Exception
                    Finish(False, ex.Message)
                End Try

            Next objTreeSelection


        Catch ex As Exception
            ' Only errors outside the per-step Try blocks reach this point, such as a failure
            ' while enumerating SelectedItems. FinishAll in Finally closes the run in every case.
            Finish(False, ex.Message)
        Finally
            FinishAll()
        End Try


    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Detaches every attached maintenance rule, category by category, from each database of the
    ''' server, and reports each detach as its own step.
    ''' </summary>
    Private Sub DoDetachRules(ByVal strServerName As String)

        ''''''''''''' GET SERVER DATABASES '''''''''''''''''''´´
        Dim colDatabases As BelvoNor.Engine.Pro.DatabaseCollection = Nothing
        Start("Collecting database information on server '" & strServerName & "'")
        Try
            colDatabases = EnterpriseModule.Servers(strServerName).Databases
            Finish(True)

            ' DirectCast requires the collection to be a Dictionary(Of String, Database) or
            ' derived from one; otherwise the outer Catch reports the failure.
            For Each objDatabase As BelvoNor.Engine.Pro.Database In DirectCast(colDatabases, System.Collections.Generic.Dictionary(Of String, BelvoNor.Engine.Pro.Database)).Values

                Try
                    ' Category values 0 through 4 are converted to RuleCategoryEnum, so each
                    ' database is checked once per category.
                    For intRuleCategory As Integer = 0 To 4

                        For Each objRuleAttach As BelvoNor.Engine.Pro.MaintenanceRuleAttach In objDatabase.RuleAttachment(CType(intRuleCategory, BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum))
                            Start("Removing rule """ & objRuleAttach.RuleName & """ (" & objRuleAttach.RuleCategory.ToString & ") from database " & objDatabase.Name & " (" & strServerName & ")")
                            Try

                                objRuleAttach.Detach()

                                Finish(True)
                            Catch ex As Exception
                                Finish(False, ex.Message)
                            End Try
                        Next objRuleAttach

                    Next intRuleCategory

                Catch ex As Exception
                    ' A failure while reading one database's attachments is written to the
                    ' activity log rather than shown as a step, and the loop moves on to the next
                    ' database.
                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try

            Next objDatabase

        Catch ex As Exception
            ' Reports the step as failed when the server lookup or its Databases property throws.
            Finish(False, ex.Message)
        End Try

        ''''''''''''''' GET SERVER DATABASES '''''''''''''''''


    End Sub

    ''' <summary>
    ''' Deletes the server's SQL Agent jobs whose names carry one of the listed prefixes, each
    ''' deletion as its own step.
    ''' </summary>
    Private Sub DoRemoveSQLAgent(ByVal strServerName As String)
        ''''''''''''' GET SERVER JOBS '''''''''''''''''''´´
        Dim colJobs As BelvoNor.Engine.Base.SqlJobCollection = Nothing
        Start("Collecting jobs information on server '" & strServerName & "'")
        Try
            colJobs = EnterpriseModule.Servers(strServerName).Agent.SqlJobs
            Finish(True)


            ''''''''''''''' DROP EZMAGESQL PRO JOBS ON SERVER '''''''''''''''''
            For Each objJob As BelvoNor.Engine.Base.SqlJob In colJobs

                ' Only names longer than 11 characters are tested, so no Substring call can run
                ' past the end of the name. ToUpper makes the prefix comparison case-insensitive.
                If objJob.Name.Length > 11 AndAlso (objJob.Name.Substring(0, 7).ToUpper() = "SQLMNG_" Or objJob.Name.Substring(0, 7).ToUpper() = "EZMENT_" Or objJob.Name.Substring(0, 11).ToUpper() = "BELVONOR") Then

                    Start("Removing BelvoNor Pro job: " & objJob.Name)
                    Try

                        objJob.Delete()

                        Finish(True)
                    Catch ex As Exception
                        Finish(False, ex.Message)
                    End Try

                End If

            Next objJob
            ''''''''''''''' DROP EZMAGESQL PRO JOBS ON SERVER '''''''''''''''''

        Catch ex As Exception
            Finish(False, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the full teardown in this order: detach rules, delete jobs, kill sqlmanage connections,
    ''' drop tables, unregister the extended procedures and remove their DLL, then possibly drop the
    ''' database.
    ''' </summary>
    Private Sub DoRemoveSQLManage(ByVal strServerName As String)

        DoDetachRules(strServerName)
        DoRemoveSQLAgent(strServerName)

        ''''''''''''''' KILL ALL CONNECTIONS ON SERVER '''''''''''''''''
        Dim colConnections As BelvoNor.Engine.Base.ConnectionCollection = Nothing
        Start("Collecting 'sqlmanage' connections from server '" & strServerName & "'")
        Try

            ' Open sessions on the sqlmanage database are killed first, because SQL Server refuses
            ' to drop a database that is still in use.
            colConnections = EnterpriseModule.Servers(strServerName).Databases("sqlmanage").Connections

            Finish(True)

            For Each objConnection As BelvoNor.Engine.Base.Connection In colConnections

                With Me
                    .Start("Killing connection " & objConnection.SPID.ToString() & " on server " & strServerName)
                    Try
                        objConnection.Kill()

                        .Finish(True)
                    Catch ex As Exception
                        .Finish(False, ex.Message)
                    End Try
                End With

            Next objConnection

        Catch ex As Exception
            Finish(False, ex.Message)
        End Try
        ''''''''''''''' KILL ALL CONNECTIONS ON SERVER '''''''''''''''''

        Try

            ' Starts True and turns False when the settings list contains a table that is not a
            ' user table and so is not dropped here. The check after the DLL removal can set it
            ' back to True.
            Dim bolDropDatabase As Boolean = True

            ''''''''''''''' DROP SQLMANAGE TABLES ON SERVER '''''''''''''''''
            For Each objTable As BelvoNor.Engine.Pro.Table In EnterpriseModule.Servers(strServerName).SQLManage.Settings.Tables

                If objTable.IsUserTable Then

                    If objTable.Exists Then
                        Start("Removing BelvoNor Pro table """ & objTable.Name & """ from server " & strServerName)
                        Try

                            objTable.Delete()

                            Finish(True)
                        Catch ex As Exception
                            Finish(False, ex.Message)
                        End Try
                    End If

                Else
                    bolDropDatabase = False
                End If

            Next objTable
            ''''''''''''''' DROP SQLMANAGE TABLES ON SERVER '''''''''''''''''

            ''''''''' DROP SQLMANAGE EXTENDED STORED PROCEDURES ''''''''''
            Start("Removing BelvoNor Pro extended stored procedures from server " & strServerName)
            Try

                EnterpriseModule.Servers(strServerName).Extended.UnRegisterMethods()

                Finish(True)
            Catch ex As Exception
                Finish(False, ex.Message)
            End Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            ''''''''' DROP SQLMANAGE EXTENDED SPROC DLL ''''''''´´
            Start("Removing BelvoNor Pro extended DLL file from server " & strServerName)
            Try

                EnterpriseModule.Servers(strServerName).Extended.RemoveExtention()

                Finish(True)
            Catch ex As Exception
                Finish(False, ex.Message)
            End Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If EnterpriseModule.Servers(strServerName).Databases("sqlmanage").SchemaUserTables.Count = 0 Then
                bolDropDatabase = True
            End If

            If bolDropDatabase Then
                '''''''''''''''' DROP SQLMANAGE DATABASE ON SERVER ''''''''''''''''
                Start("Removing BelvoNor Pro database from server " & strServerName)
                Try

                    EnterpriseModule.Servers(strServerName).SQLManage.RemoveDatabase()

                    Finish(True)
                Catch ex As Exception
                    Finish(False, ex.Message)
                End Try
                '''''''''''''''' DROP SQLMANAGE DATABASE ON SERVER ''''''''''''''''''
            End If

        Catch ex As Exception
            ' Errors outside the per-step Try blocks, such as a failed server lookup, go to the
            ' activity log instead of the progress list, and the rest of the teardown is
            ' abandoned.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

#End Region

End Class
