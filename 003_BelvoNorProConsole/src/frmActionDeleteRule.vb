' Deletes one maintenance rule, identified by category and name, after detaching it from each
' database that has it attached. StartExecution walks every server in EnterpriseModule.Servers and
' every database on it, detaching the rule wherever the attachment lookup finds it. It then
' deletes the rule itself through SqlManageServer, even if detaching failed on some servers.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine

Public Class frmActionDeleteRule
    Inherits ezmsActionBase

#Region " - MEMBER(S) - "
    Private m_enuCategory As MaintenanceRule.RuleCategoryEnum
    Private m_strRuleName As String
#End Region

#Region " - PROPERTIE(S) - "
    Private ReadOnly Property RuleCategory() As MaintenanceRule.RuleCategoryEnum
        Get
            Return Me.m_enuCategory
        End Get
    End Property

    Private ReadOnly Property RuleName() As String
        Get
            Return Me.m_strRuleName
        End Get
    End Property
#End Region

#Region " - INITIALIZE COMPONENTS - "
    Public Sub New(ByVal enuCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String)
        ' No tree selection is passed to the base, because the work is driven by the rule's
        ' category and name rather than by selected items.
        MyBase.New(Nothing, "Delete Maintenance Rules")
        'Initialize Designer Components
        Me.InitializeComponent()
        'Allow cross thread calls
        Control.CheckForIllegalCrossThreadCalls = False
        'Form caption modification
        Me.Text = " Executing: " & Me.ActionTitle
        Me.m_enuCategory = enuCategory
        Me.m_strRuleName = strRuleName
    End Sub
#End Region

#Region " - METHOD(s) - "
    Protected Overrides Sub StartExecution()
        Try
            'Start execution
            Me.StartAll()
            'Create servers reference
            Dim objServers As SQLServerCollection = EnterpriseModule.Servers
            'Loop through each server
            For Each objSQLServer As SQLServer In EnterpriseModule.Servers.Servers.Values
                'Collect maintenance rules
                Try
                    ' If reading a server's databases throws, this step is closed as failed with a
                    ' note that those databases stay attached, and the loop moves to the next
                    ' server.
                    Me.Start("Collecting databases information for remove (server '" & objSQLServer.Name & "')")
                    'Read databases information
                    Dim objDatabases As DatabaseCollection = objSQLServer.Databases
                    Me.Finish(True)
                    'Delete all attached databases to this category rule (for safe remove)
                    For Each objDb As Database In objDatabases.Values
                        'Does the database exists in this rule attachment ?
                        If objDb.RuleAttachment(Me.RuleCategory)(Me.RuleName) IsNot Nothing Then
                            Me.Start("Removing rule """ & Me.RuleName & """ from database " & objDb.Name & " (" & objSQLServer.Name & ")")
                            Try
                                'Detach rule
                                objDb.RuleAttachment(Me.RuleCategory)(Me.RuleName).Detach()
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        End If
                    Next
                Catch ex As Exception
                    Me.Finish(False, ex.Message & ". Attached databases will not be detached from this rule!")
                End Try
            Next
            'Delete maintenance rule
            Me.Start("Deleting rule """ & Me.RuleName & """")
            Try
                ' The rule is found in SqlManageServer.MaintenanceRules by the same category and
                ' name used for the attachments. A failure here is reported as the last step
                ' before FinishAll.
                EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(Me.RuleCategory)(Me.RuleName).Delete()
                Me.Finish(True)
            Catch ex As Exception
                Me.Finish(False, ex.Message)
            End Try
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub
#End Region

End Class
