' A Windows Forms dialog for editing the connection settings of the servers selected in the global
' server tree. On Load it copies the first selected server's settings from
' EnterpriseModule.Servers into the controls through the properties below, or fills neutral values
' when several servers are selected. On OK it builds a SQLServer from the dialog's values for
' every selected tree item and calls the base OK handler only if every construction succeeded. The
' properties translate control state into values, inverting the integrated security checkbox and
' mapping the default-group placeholder to an empty string.
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

Public Class ezmsModifyServerDialog

#Region " Properties "

    Public Property ServerName() As String
        Get
            Return Trim(Me.txtServerName.Text)
        End Get
        Set(ByVal value As String)
            Me.txtServerName.Text = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Inverse of the integrated security checkbox: setting True unchecks it, and when the checked
    ''' state actually changes, CheckedChanged enables the credential fields.
    ''' </summary>
    Public Property SqlAuthentication() As Boolean
        Get
            Return Not Me.chkIntegratedSecurity.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkIntegratedSecurity.Checked = Not value
        End Set
    End Property
    Public Property UserName() As String
        Get
            ' Under integrated security the getter returns an empty string, so credentials left in
            ' the textbox are not passed on; the setter stores the text regardless of the mode.
            If Me.SqlAuthentication = True Then
                Return Trim(Me.txtUserName.Text)
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Me.txtUserName.Text = Trim(value)
        End Set
    End Property
    Public Property Password() As String
        Get
            ' Unlike the user name, the password is not trimmed, so leading and trailing spaces
            ' are kept.
            If Me.SqlAuthentication = True Then
                Return Me.txtPassword.Text
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Me.txtPassword.Text = value
        End Set
    End Property
    Public Property UseOleDb() As Boolean
        Get
            ' Matches the exact display string, so any other item, or no selection, reads as
            ' False.
            If Me.cmbConnectionMethod.SelectedItem = "Data Provider for OLE DB" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.cmbConnectionMethod.SelectedItem = "Data Provider for OLE DB"
            Else
                Me.cmbConnectionMethod.SelectedItem = "Data Provider for SQL Server"
            End If
        End Set
    End Property

    Public Property ServerGroupName() As String
        Get
            ' The placeholder item stands for the default group and reads back as an empty string.
            If Me.cmbAddToGroup.Text = "- Default Servers Group -" Then
                Return ""
            Else
                Return Trim(Me.cmbAddToGroup.Text)
            End If
        End Get
        Set(ByVal value As String)
            If value = "" Then
                If Me.cmbAddToGroup.Items.Contains("- Default Servers Group -") Then
                    Me.cmbAddToGroup.SelectedItem = "- Default Servers Group -"
                End If
            Else
                ' A name not in the list falls back to the placeholder, so a group missing from
                ' ServerGroupNames is dropped; this relies on PopulateServersGroupList having
                ' filled the items first.
                If Me.cmbAddToGroup.Items.Contains(value) Then
                    Me.cmbAddToGroup.SelectedItem = value
                Else
                    Me.cmbAddToGroup.SelectedItem = "- Default Servers Group -"
                End If
            End If
        End Set
    End Property

#End Region

#Region " Server Settings Handlers "

    Private Sub chkIntegratedSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
        ' Credential fields are editable only while SQL authentication is chosen.
        Me.lblUserName.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.lblPassword.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.txtUserName.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.txtPassword.Enabled = Not Me.chkIntegratedSecurity.Checked
    End Sub

#End Region

#Region " Behaviour "

    Private Sub ezmsModifyServerDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then _
               Throw New Exception("Please select at least one server to synchronize")

            ' Only the first selected item's type is checked; later items are not examined here.
            If EnterpriseModule.GlobalTreeServer.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then _
                Throw New Exception("Only server items can be used for this operation")

            Select Case EnterpriseModule.GlobalTreeServer.SelectedItems.Count

                Case Is = 0
                    Throw New Exception("Please select server(s) to synchronize")

                Case Is = 1
                    ' Settings are read from the Servers collection keyed by the tree item's
                    ' server name and cast to SQLServerBASE.
                    Me.txtServerName.Text = EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName
                    Me.SqlAuthentication = CType(EnterpriseModule.Servers(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName), Engine.Base.SQLServerBASE).SqlAuthentication
                    Me.UserName = CType(EnterpriseModule.Servers(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName), Engine.Base.SQLServerBASE).UserName
                    Me.Password = CType(EnterpriseModule.Servers(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName), Engine.Base.SQLServerBASE).UserPassword
                    Me.UseOleDb = CType(EnterpriseModule.Servers(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName), Engine.Base.SQLServerBASE).UseOleDb
                    Me.ServerGroupName = CType(EnterpriseModule.Servers(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName), SQLServerBASE).ServerGroupName

                Case Else
                    ' With several servers, for example three, the dialog shows a marker name and
                    ' defaults to integrated security, the SQL Server provider and the default
                    ' group, and OK applies these same values to all three.
                    Me.txtServerName.Text = "MULTIPLE SELECTION"
                    Me.SqlAuthentication = False
                    Me.UserName = ""
                    Me.Password = ""
                    Me.UseOleDb = False
                    Me.ServerGroupName = ""

            End Select

        Catch ex As Exception

            ' Any failure while loading is logged, and the dialog is closed with Cancel before the
            ' user can edit.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        End Try

    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            ' Each selected server is constructed with the same dialog values; the first failure
            ' stops the loop and skips the base OK handler.
            For Each treeItem As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems

                Dim server As SQLServer

                Try
                    server = New SQLServer(Nothing, treeItem.ServerName, Me.SqlAuthentication, Me.UserName, Me.Password, False, True, Me.UseOleDb, True, False, Me.ServerGroupName, EnterpriseModule.AD)
                Catch ex As Exception
                    ' The original error is replaced by a message that names the server which
                    ' failed.
                    Throw New Exception("Unable to connect to server '" & treeItem.ServerName & "' using the specified credentials")
                End Try

            Next

            ' Reached only when every selected server was constructed without an exception.
            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception

            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)

        End Try

    End Sub

    Private Sub PopulateServersGroupList()

        Try

            ' Rebuilds the list so the placeholder is always the first item, followed by the known
            ' group names.
            Me.cmbAddToGroup.Items.Clear()
            Me.cmbAddToGroup.Items.Add("- Default Servers Group -")

            Dim grp As String

            For Each grp In EnterpriseModule.Servers.ServerGroupNames
                Me.cmbAddToGroup.Items.Add(grp)
            Next

            Me.cmbAddToGroup.SelectedItem = "- Default Servers Group -"

        Catch ex As Exception

            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)

        End Try

    End Sub


#End Region

#Region " Misc "

    Private Sub cmbAddToGroup_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAddToGroup.GotFocus
        Try
            ' Selects the whole text on focus so typing replaces the current group name; errors
            ' here are ignored.
            Me.cmbAddToGroup.SelectionStart = 0
            Me.cmbAddToGroup.SelectionLength = Me.cmbAddToGroup.Text.Length
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Construction "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.PopulateServersGroupList()
    End Sub

#End Region

End Class
