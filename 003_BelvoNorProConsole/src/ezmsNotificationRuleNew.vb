' Input dialog that asks for the name of a new notification rule of the AppliesTo kind given to
' the constructor. The OK handler rejects a blank name, or a name already used as a key in the
' existing alert rules of that kind. Only a valid name closes the dialog with DialogResult.OK. The
' caller then reads NewRuleName, which is the trimmed text.
Imports BelvoNor.Engine.Pro.CustomAlertDefinition

Public Class ezmsNotificationRuleNew : Inherits ezmsInputBox

    Private m_enuAppliesTo As BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum

    Public ReadOnly Property AppliesTo() As BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

    Public ReadOnly Property NewRuleName() As String
        Get
            Return Trim(Me.txtNewRuleName.Text)
        End Get
    End Property

    Public Sub New(ByVal enuAppliesTo As BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum)
        InitializeComponent()

        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        m_enuAppliesTo = enuAppliesTo
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Trim(Me.txtNewRuleName.Text) = "" Then
                Throw New System.Exception("Please supply a valid rule name")
            End If

            ' Both this duplicate check and NewRuleName use the trimmed text, so a name with extra
            ' spaces around it still matches an existing rule.
            If Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(Me.AppliesTo).ContainsKey(Trim(Me.txtNewRuleName.Text)) Then
                Throw New System.Exception("The " & Me.m_enuAppliesTo.ToString.ToLower & " notification rule '" & Trim(Me.txtNewRuleName.Text) & "' already exists, please provide a new name")
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' A failed check is logged, and DialogResult is left unset, so the dialog stays open
            ' for another try.
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try
    End Sub


End Class
