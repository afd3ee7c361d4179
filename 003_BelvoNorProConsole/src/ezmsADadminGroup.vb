Public Class ezmsADadminGroup
    Public ReadOnly Property AdministratorGroupName() As String
        Get
            Return cmbMemberOf.Text.ToString
        End Get
    End Property
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub


    Private Sub PopulateGroupsMembership()
        Try
            cmbMemberOf.Items.Clear()

            ' Only the group names (the dictionary values) are listed; a failure is logged and
            ' leaves whatever was added before it.
            For Each strGroupName As String In EnterpriseModule.AD.CurrentUser.GroupsMembership.Values
                cmbMemberOf.Items.Add(strGroupName)
            Next


        Catch ex As System.Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ezmsADadminGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateGroupsMembership()
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The exception only skips the base OK handler; the catch below logs and shows the error,
            ' then moves focus back to the group list.
            If AdministratorGroupName = "" Then
                Throw New Exception("Please assign an Active Directory group")
            End If

            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            cmbMemberOf.Focus()
        End Try

    End Sub
End Class
