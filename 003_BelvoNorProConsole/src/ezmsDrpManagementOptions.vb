''' <summary>
''' Shows two DRP status settings in numeric controls when loaded, and on OK writes them back as
''' integers and saves them before the base OK handling runs.
''' </summary>
Public Class ezmsDrpManagementOptions


    Private Sub ezmsDrpManagementOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadValues()
    End Sub

    Private Sub LoadValues()
        Try
            ' An error on either setting is ignored and skips the rest.
            numSyncOk.Value = My.Settings.DrpStatusOk
            numSyncError.Value = My.Settings.DrpStatusError
        Catch ex As Exception

        End Try

    End Sub


#Region "Base Events"

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            My.Settings.DrpStatusOk = Convert.ToInt32(numSyncOk.Value)
            My.Settings.DrpStatusError = Convert.ToInt32(numSyncError.Value)
            My.Settings.Save()

            ' Runs only if saving succeeded; otherwise the error is shown instead.
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub
#End Region

End Class
