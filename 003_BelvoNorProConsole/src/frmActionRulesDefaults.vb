Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports BelvoNor.Engine.Pro

''' <summary>
''' Recreates every default rule listed in the settings and then re-attaches each recreated rule to
''' the databases that already carry it. Each step is reported through the base form's Start and
''' Finish progress calls.
''' </summary>
Public Class frmActionRulesDefaults

#Region "CTor"

    Public Sub New()
        MyBase.New(Nothing, "Restore BelvoNor Pro Defaults", False, False, True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Control.CheckForIllegalCrossThreadCalls = False

        Me.Text = " Executing: " & Me.ActionTitle

    End Sub

#End Region

#Region "Member functions"

    ''' <summary>
    ''' StartAll opens the run, and FinishAll in the Finally block closes it even when an exception
    ''' escapes. In between, each Start is answered by a Finish with True, or with False and the
    ''' error text.
    ''' </summary>
    Protected Overrides Sub StartExecution()

        Try

            Me.StartAll()

            'Loop on all default rules
            For Each ea As DefaultRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules
                'Verifying the rule is existed
                Me.Start("Verifying rule " & ea.Name & " (" & ea.Category.ToString & ")")
                ' A failure in one rule is reported against that rule, and the loop then goes on
                ' with the next default rule.
                Try

                    ea.Recreate()

                    Me.Finish(True)

                    ' Re-attaching is tried only when the recreated rule is found among the
                    ' maintenance rules under its category and name.
                    If EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(ea.Category)(ea.Name) IsNot Nothing Then

                        For Each svr As SQLServer In EnterpriseModule.Servers.Servers.Values
                            Try

                                Try
                                    ' Attachments are matched to the rule by category and name,
                                    ' but to a server only by database name. If a database of that
                                    ' name exists on several servers, it is re-attached on each of
                                    ' them.
                                    For Each ei As RuleAttachment In EnterpriseModule.Servers.SqlManageServer.MaintenanceRulesAttachments
                                        If ei.RuleCategory = ea.Category And ei.RuleName = ea.Name Then
                                            ' Errors from looking up a database, or from anything
                                            ' outside the inner re-attach step, are dropped here
                                            ' so that one attachment does not stop the rest.
                                            Try
                                                Dim db As BelvoNor.Engine.Pro.Database = svr.Databases(ei.DatabaseName)
                                                If db IsNot Nothing Then
                                                    ' Only a database that still holds an attachment for
                                                    ' this exact rule is re-attached. Other databases
                                                    ' are passed over without a progress step.
                                                    If db.RuleAttachment(ea.Category) IsNot Nothing Then
                                                        If db.RuleAttachment(ea.Category)(ea.Name) IsNot Nothing Then
                                                            'The database attached to the rule, then reattach
                                                            Me.Start("Reattaching rule " & ea.Name & " (" & ea.Category.ToString & ") to database " & ei.DatabaseName & " (" & svr.Name & ")")
                                                            Try
                                                                svr.Databases(ei.DatabaseName).RuleAttachment(ea.Category)(ea.Name).ReAttach()
                                                                Me.Finish(True)

                                                            Catch ex As Exception
                                                                Me.Finish(False, ex.Message)
                                                            End Try
                                                        End If
                                                    End If
                                                End If
                                            Catch
                                            End Try
                                        End If
                                    Next

                                Catch
                                End Try


                            Catch
                            End Try
                        Next


                    End If

                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                End Try
            Next


        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try

    End Sub

#End Region

End Class
