''' <summary>
''' Attaches an MDF data file as a new database on the SQL Server named in the constructor, then
''' sets the new database's owner. On load, the owner combo is filled with that server's logins. The
''' user browses for or types a file path, and verifying it checks the file through the server
''' object and fills in the database name that the file reports. OK repeats the file check, attaches
''' under the name in txtAttachAs, changes the owner if needed, refreshes that server in the tree,
''' and only then runs the base OK handler. Every server call looks up Servers.Item(ServerName), so
''' that name must be a key there.
''' </summary>
Public Class ezmsAttachDatabaseDialog
    ''' <summary>
    ''' Set only by the constructor. It is the key into Servers and the server handed to the browse
    ''' dialog.
    ''' </summary>
    Private m_strServerName As String
    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Private Sub btnAttachBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachBrowse.Click
        Try
            Dim dlg As New dlgBrowse
            dlg.SelectedServerName = ServerName
            dlg.ShowFiles = True
            dlg.StartLocation = Trim$(txtAttachFile.Text)
            dlg.ShowDialog(Me)
            ' When a file is chosen, its path is copied in and verified straight away, so the name
            ' box is filled or cleared without a second click.
            If dlg.Cancelled = False Then
                txtAttachFile.Text = dlg.SelectedPath
                btnVerify_Click(sender, e)             'Determined logically name of database 
            End If
            dlg.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAttachFile.TextChanged
        ' The name, owner and verify controls are usable only while a path is present. A path made
        ' only of spaces counts as empty after Trim$.
        If Trim$(txtAttachFile.Text) = "" Then
            lblAttachAsTitle.Enabled = False
            txtAttachAs.Enabled = False
            lblDatabaseOwnerTitle.Enabled = False
            cmbDatabaseOwner.Enabled = False
            btnVerify.Enabled = False
        Else
            lblAttachAsTitle.Enabled = True
            txtAttachAs.Enabled = True
            lblDatabaseOwnerTitle.Enabled = True
            cmbDatabaseOwner.Enabled = True
            btnVerify.Enabled = True
        End If
    End Sub

    Private Sub PopulateOwnerCombo()
        Try

            Dim tmpLogin As BelvoNor.Engine.Base.SqlLogin

            Me.cmbDatabaseOwner.Items.Clear()
            For Each tmpLogin In CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).SqlLogins
                Me.cmbDatabaseOwner.Items.Add(tmpLogin.Name)
            Next

            ' 'sa' is preferred as the owner. If it sits at index 0 the test fails, but the else
            ' branch selects index 0 anyway. With no logins, nothing is selected.
            If Me.cmbDatabaseOwner.Items.Count > 0 Then
                'Determine if sa is available
                If Me.cmbDatabaseOwner.Items.IndexOf("sa") > 0 Then
                    Me.cmbDatabaseOwner.SelectedItem = "sa"
                Else
                    Me.cmbDatabaseOwner.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub New(ByVal strServerName As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        m_strServerName = strServerName
    End Sub

    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Try
            If Trim$(txtAttachFile.Text) = "" Then
                Throw New System.Exception("Please supply a valid data file (mdf)")
            End If

            If CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).IsMdfFile(Trim$(txtAttachFile.Text)) = False Then
                Throw New System.Exception("The specified file is not a valid data (MDF) file")
            End If

            ' On success, the database name the server reads from the file replaces whatever was
            ' typed in the attach-as box.
            txtAttachAs.Text = CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).MdfFileDatabase(Trim$(txtAttachFile.Text))
            MsgBox("The specified file is a VALID data (mdf) file", MsgBoxStyle.Information)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            ' A failed check, including one triggered from the browse button, empties the name so
            ' that a name from an earlier file is not kept.
            txtAttachAs.Text = ""

        End Try
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The checks are repeated because the path may have been typed or edited after
            ' verification, or never verified at all.
            If Trim$(txtAttachFile.Text) = "" Then
                Throw New System.Exception("Please supply a valid data file (mdf)")
            End If

            If CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).IsMdfFile(Trim$(txtAttachFile.Text)) = False Then
                Throw New System.Exception("The specified file is not a valid data (MDF) file, or is not accessable")
            End If

            ' The database is attached under the trimmed attach-as text, and the same text is used
            ' below to open the new database for the owner step.
            CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE).AttachMdfFile(Trim$(txtAttachAs.Text), Trim$(txtAttachFile.Text))
            ' The attaching login becomes the owner, so the chosen owner is set afterwards when it
            ' differs.
            Dim objAttached As New BelvoNor.Engine.Base.DatabaseBASE(CType(Servers.Item(Me.ServerName), BelvoNor.Engine.Base.SQLServerBASE), Trim$(txtAttachAs.Text))
            ' No owner change is made when the combo has no selection, for example when the server
            ' returned no logins.
            If Not cmbDatabaseOwner.SelectedItem Is Nothing AndAlso objAttached.Owner <> cmbDatabaseOwner.SelectedItem.ToString Then
                objAttached.ChangeOwner(cmbDatabaseOwner.SelectedItem.ToString)
            End If
            MsgBox("Database " & Trim$(txtAttachAs.Text) & " was SUCCESSFULLY attached to server " & Me.ServerName, MsgBoxStyle.Information)

            'Refresh tree
            Try
                ' A refresh failure is swallowed so it cannot turn the already reported success
                ' into an error or stop the base handler.
                GlobalTreeServer.TreeServerRefreshSpecific(Me.ServerName)
            Catch ex As Exception
                'Wasn't a problem
            End Try

            ' The base OK handler runs only after the attach succeeds. Any earlier exception is
            ' logged and this call is skipped.
            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ezmsAttachDatabaseDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call PopulateOwnerCombo()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
