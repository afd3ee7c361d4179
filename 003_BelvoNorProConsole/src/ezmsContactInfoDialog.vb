Imports BelvoNor.Engine.Pro

''' <summary>
''' Edits the repository's contact details (sqlmanage..ET_SQLMANAGE through the repository's
''' AlneTroRepositoryDetails). Company name, country and contact e-mail are required: activation
''' asks for this dialog while any of them is empty.
''' </summary>
Public Class ezmsContactInfoDialog

    Private ReadOnly Property Details() As AlneTroRepositoryDetails
        Get
            Return EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails
        End Get
    End Property

    Private Sub ezmsContactInfoDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.txtCompanyName.Text = Details.CompanyName
            Me.txtContactName.Text = Details.ContactName
            Me.txtCountry.Text = Details.Country
            Me.txtState.Text = Details.State
            Me.txtPhoneNumber.Text = Details.PhoneNumber
            Me.txtContactEmail.Text = Details.ContactEmail
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Trim(Me.txtCompanyName.Text) = "" OrElse Trim(Me.txtCountry.Text) = "" OrElse Trim(Me.txtContactEmail.Text) = "" Then
                Throw New Exception("Please fill in the company name, the country and the contact e-mail")
            End If

            ' Each property writes its own column, so only what changed is written.
            If Me.txtCompanyName.Text <> Details.CompanyName Then Details.CompanyName = Me.txtCompanyName.Text
            If Me.txtContactName.Text <> Details.ContactName Then Details.ContactName = Me.txtContactName.Text
            If Me.txtCountry.Text <> Details.Country Then Details.Country = Me.txtCountry.Text
            If Me.txtState.Text <> Details.State Then Details.State = Me.txtState.Text
            If Me.txtPhoneNumber.Text <> Details.PhoneNumber Then Details.PhoneNumber = Me.txtPhoneNumber.Text
            If Me.txtContactEmail.Text <> Details.ContactEmail Then Details.ContactEmail = Me.txtContactEmail.Text

            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

End Class
