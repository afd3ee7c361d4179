''' <summary>
''' Strips the maintenance rule attachments and matching agent jobs from every database on each
''' named server. StartExecution walks servers, then their databases. For each database it detaches
''' the attachments in rule-attachment lists 0 through 4, then deletes jobs whose names contain a
''' server-and-database tag. Each detach or delete is a Start/Finish step whose failure is reported
''' before the loop continues. Other failures within a database are logged, and the next database
''' follows.
''' </summary>
Public Class frmActionDetachServerRules
    Inherits ezmsActionBase

    Dim m_colServerNames As Collection '(Of String) All servers
   

    ''' <summary>
    ''' No tree selection is passed to the base class; a Nothing collection leaves only StartAll and
    ''' FinishAll to run.
    ''' </summary>
    Sub New(ByVal colServerNames As Collection)

        ' This call is required by the Windows Form Designer.
        MyBase.New(Nothing, "Remove Maintenance Rules", False, False, True)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & MyBase.ActionTitle

        m_colServerNames = colServerNames

    End Sub

    Private ReadOnly Property ServerNames() As Collection
        Get

            Return m_colServerNames
        End Get
    End Property
  
    Protected Overrides Sub StartExecution()
        Try
            StartAll()
            If ServerNames IsNot Nothing Then
                For Each strServer As String In ServerNames

                    For Each dbOne As Engine.Pro.Database In EnterpriseModule.Servers(strServer).Databases.Values

                        Try
                            Dim intTemp As Integer = 0
                            ' The Integer index is passed to RuleAttachment, the same member
                            ' frmActionDetachRules calls with category enum values.
                            For intTemp = 0 To 4
                                For Each attachOne As Engine.Pro.MaintenanceRuleAttach In dbOne.RuleAttachment(intTemp)

                                    Start("Removing rule """ & attachOne.RuleName & """ (" & attachOne.RuleCategory.ToString & ") from database " & dbOne.Name & " (" & strServer & ")")
                                    Try
                                        attachOne.Detach()
                                        Finish(True)
                                    Catch execDetach As Exception
                                        Finish(False, execDetach.Message)
                                    End Try
                                Next
                            Next
                            'Also Drop JOB for EACH DATABASE

                            Try
                                ' Server is trimmed and upper-cased but database only trimmed, and
                                ' IndexOf is case-sensitive; for server " sql01" and database
                                ' "Sales" the tag is "SQLMNG_SQL01_Sales", matched anywhere in the
                                ' name, so "SQLMNG_SQL01_SalesArchive" also matches. Or is not
                                ' short-circuiting, so both searches always run.
                                For Each oneJob As Engine.Base.SqlJob In EnterpriseModule.Servers(strServer).Agent.SqlJobsDatabase(dbOne.Name)
                                    If oneJob.Name.IndexOf("SQLMNG_" & Trim(strServer).ToUpper & "_" & Trim(dbOne.Name)) > -1 Or _
                                            oneJob.Name.IndexOf("EZMENT_" & Trim(strServer).ToUpper & "_" & Trim(dbOne.Name)) > -1 Then
                                        Start("Deleting job """ & oneJob.Name & """ from database " & dbOne.Name & " (" & strServer & ")")
                                        Try
                                            oneJob.Delete()
                                            Finish(True)
                                        Catch deljobEx As Exception
                                            Finish(False, deljobEx.Message)
                                        End Try
                                    End If

                                Next

                            Catch ex As Exception
                                ' Failing to list jobs is only logged; rules already detached for
                                ' this database stay detached.
                                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                            End Try



                        Catch ex As Exception
                            ' Catches failures outside the inner blocks, such as RuleAttachment
                            ' throwing, so the remaining databases are still processed.
                            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                        End Try
                    Next
                Next
            End If

        Catch ex As Exception
            Finish(False, ex.Message)
        Finally
            FinishAll()
        End Try
    End Sub

End Class
