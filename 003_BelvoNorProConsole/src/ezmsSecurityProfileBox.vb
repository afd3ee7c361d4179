''' <summary>
''' Asks for a new security profile name and lets OK proceed only when the trimmed name is non-empty
''' and not already a key among the SQL manage server's security profiles. Otherwise the error is
''' logged and the base OK handler is not called. Cancel sets DialogResult before handing off to the
''' base handler.
''' </summary>
Public Class ezmsSecurityProfileBox

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Class Properties"

    Public ReadOnly Property NewSecurityProfileName() As String
        Get
            Return Trim(Me.txtSecurityProfileName.Text)
        End Get
    End Property

#End Region

    Protected Overrides Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        MyBase.BtnCancel_Click(sender, e)
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Whitespace-only input trims to an empty string, so it is rejected here too.
            If Me.NewSecurityProfileName = "" Then
                Throw New Exception("Please supply a valid rule name")
            Else
                ' The lookup uses the trimmed name, so " A " collides with an existing key "A".
                If Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(Me.NewSecurityProfileName) = True Then
                    Throw New Exception("The Security Profile '" & Trim(Me.NewSecurityProfileName) & "' already exists, please provide another security profile name")
                Else
                    MyBase.BtnOk_Click(sender, e)
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

End Class
