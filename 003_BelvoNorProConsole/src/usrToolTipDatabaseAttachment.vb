Imports BelvoNor.Engine.Pro

''' <summary>
''' Lists the server/database pairs that a maintenance rule is attached to, as the repository's
''' rule attachments hold them, for frmTooltip.
''' </summary>
Public Class usrToolTipDatabaseAttachment

    Public Sub New(ByVal objTooltip As frmTooltip, ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        InitializeComponent()

        Try
            For Each objAttachment As RuleAttachment In EnterpriseModule.Servers.SqlManageServer.MaintenanceRulesAttachments
                If objAttachment.RuleCategory = enuRuleCategory AndAlso objAttachment.RuleName = strRuleName Then
                    Me.lstDatabases.Items.Add(objAttachment.ServerName).SubItems.Add(objAttachment.DatabaseName)
                End If
            Next
            If Me.lstDatabases.Items.Count = 0 Then Me.lstDatabases.Items.Add("(none)")
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

End Class
