' Builds a tree of settings pages and shows the matching editor control in pnlContent whenever a
' node is picked. The root nodes hold defaults, and the Backup, SMTP, SNMP and TSM roots each get
' one child node per server in EnterpriseModule.Servers. After the tree is built, UpdateInherited
' starts one worker thread per category. Each worker looks up every child server in Servers and
' sets its icon through SetServerNodeIcon, which moves the icon change onto the tree's thread. The
' thread fields are shared between UpdateInherited and FormClosing, and both abort any running
' worker before it is replaced or the form goes away.
Imports BelvoNor.Engine.Pro

Public Class frmServerSettings

    ''' <summary>
    ''' Each field holds the most recent refresh thread for one category, or Nothing once it has
    ''' been aborted and cleared.
    ''' </summary>
    Private m_trdUpdateInheritBackup As Threading.Thread
    Private m_trdUpdateInheritSmtp As Threading.Thread
    Private m_trdUpdateInheritSnmp As Threading.Thread
    Private m_trdUpdateInheritTsm As Threading.Thread

    ''' <summary>
    ''' Key of the root node to select after loading; TreeSelectedNodeNav looks it up against the
    ''' root nodes' Name values.
    ''' </summary>
    Private m_strSelectNode As String
    ''' <summary>
    ''' These roots are kept so the refresh threads can walk their children; each stays Nothing
    ''' until InitializeSettingsTree runs, and the refresh methods check for that.
    ''' </summary>
    Private m_nodBackupSettings As TreeNode
    Private m_nodSmtpServer As TreeNode
    Private m_nodSnmpServer As TreeNode
    Private m_nodTsmServer As TreeNode

#Region "Init"
    ''' <summary>
    ''' The Save and Restore buttons start hidden and are only shown by treeSettings_AfterSelect
    ''' when a backup settings node is chosen.
    ''' </summary>
    Sub New(Optional ByVal SelectedNode As String = "Backup Settings")

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnSaveSettings.Visible = False
        btnRestoreDefaults.Visible = False
        m_strSelectNode = SelectedNode
    End Sub

    ''' <summary>
    ''' The Backup thread is aborted in its own Try, so a failure there is logged and the other
    ''' three are still aborted. SMTP, SNMP and TSM share one Try, so an exception while aborting
    ''' SMTP skips the remaining two.
    ''' </summary>
    Private Sub frmServerSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_trdUpdateInheritBackup IsNot Nothing Then
                m_trdUpdateInheritBackup.Abort()
                m_trdUpdateInheritBackup = Nothing
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            If m_trdUpdateInheritSmtp IsNot Nothing Then
                m_trdUpdateInheritSmtp.Abort()
                m_trdUpdateInheritSmtp = Nothing
            End If
            If m_trdUpdateInheritSnmp IsNot Nothing Then
                m_trdUpdateInheritSnmp.Abort()
                m_trdUpdateInheritSnmp = Nothing
            End If
            If m_trdUpdateInheritTsm IsNot Nothing Then
                m_trdUpdateInheritTsm.Abort()
                m_trdUpdateInheritTsm = Nothing
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The tree must be built before TreeSelectedNodeNav runs, or the requested key has no node to
    ''' match. With the default argument the requested node is the one InitializeSettingsTree
    ''' already selected.
    ''' </summary>
    Private Sub frmServerSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Show()
            InitializeSettingsTree()
            TreeSelectedNodeNav(m_strSelectNode)
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' For each category, any earlier refresh thread is aborted and replaced, so at most one thread
    ''' per category is held in a field. The four threads run concurrently, and each reaches the
    ''' tree only through SetServerNodeIcon.
    ''' </summary>
    Public Sub UpdateInherited()
        Try
            If m_trdUpdateInheritBackup IsNot Nothing Then
                m_trdUpdateInheritBackup.Abort()
                m_trdUpdateInheritBackup = Nothing
            End If
            m_trdUpdateInheritBackup = New Threading.Thread(AddressOf UpdateInheritedBackupSettings)
            m_trdUpdateInheritBackup.Start()

            If Not m_trdUpdateInheritSmtp Is Nothing Then
                m_trdUpdateInheritSmtp.Abort()
                m_trdUpdateInheritSmtp = Nothing
            End If
            m_trdUpdateInheritSmtp = New Threading.Thread(AddressOf UpdateInheritedSmtpServer)
            m_trdUpdateInheritSmtp.Start()

            If Not m_trdUpdateInheritSnmp Is Nothing Then
                m_trdUpdateInheritSnmp.Abort()
                m_trdUpdateInheritSnmp = Nothing
            End If
            m_trdUpdateInheritSnmp = New Threading.Thread(AddressOf UpdateInheritedSnmpServer)
            m_trdUpdateInheritSnmp.Start()

            If Not m_trdUpdateInheritTsm Is Nothing Then
                m_trdUpdateInheritTsm.Abort()
                m_trdUpdateInheritTsm = Nothing
            End If
            m_trdUpdateInheritTsm = New Threading.Thread(AddressOf UpdateInheritedTsmServer)
            m_trdUpdateInheritTsm.Start()
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each server node under the backup settings gets its icon from whether the server inherits
    ''' its advanced settings.
    ''' </summary>
    Private Sub UpdateInheritedBackupSettings()
        Try
            ' Guards against a call before InitializeSettingsTree has created the root node.
            If m_nodBackupSettings IsNot Nothing Then
                For Each node As TreeNode In m_nodBackupSettings.Nodes
                    ' Each server is handled in its own Try, so a lookup failure for one node text
                    ' is logged and the loop goes on to the next server.
                    Try
                        SetServerNodeIcon(node, Servers(node.Text.ToString).AdvancedSettings.InheritSettings = True)
                    Catch Ex As Exception
                        ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next

            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' An inheriting server shows "server_linked", and any other shows "server". The current key is
    ''' compared first so that an unchanged node is not reassigned. The refresh threads read the
    ''' settings and call this, so only the icon change runs on the tree's thread.
    ''' </summary>
    Private Sub SetServerNodeIcon(ByVal node As TreeNode, ByVal bolInherits As Boolean)
        ' A worker thread calls back into this same method through Invoke and then returns. Invoke
        ' waits until the tree's thread has applied the icon, so the worker's loop moves on one
        ' node at a time.
        If treeSettings.InvokeRequired Then
            treeSettings.Invoke(New MethodInvoker(Sub() SetServerNodeIcon(node, bolInherits)))
            Return
        End If
        Dim strImageKey As String = If(bolInherits, "server_linked", "server")
        If Not node.ImageKey = strImageKey Then node.ImageKey = strImageKey
        If Not node.SelectedImageKey = strImageKey Then node.SelectedImageKey = strImageKey
    End Sub

    ''' <summary>
    ''' Same walk as the backup refresh, but the icon follows SmtpSettings.InheritDefaults instead
    ''' of AdvancedSettings.InheritSettings.
    ''' </summary>
    Private Sub UpdateInheritedSmtpServer()
        Try
            If m_nodSmtpServer IsNot Nothing Then
                For Each node As TreeNode In m_nodSmtpServer.Nodes
                    Try
                        SetServerNodeIcon(node, Servers(node.Text.ToString).SmtpSettings.InheritDefaults = True)
                    Catch Ex As Exception
                        ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The TSM children take their icon from TsmSettings.InheritDefaults of the server found by the
    ''' node text.
    ''' </summary>
    Private Sub UpdateInheritedTsmServer()
        Try
            If m_nodTsmServer IsNot Nothing Then
                For Each node As TreeNode In m_nodTsmServer.Nodes
                    Try
                        SetServerNodeIcon(node, Servers(node.Text.ToString).TsmSettings.InheritDefaults = True)
                    Catch Ex As Exception
                        ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The SNMP children take their icon from SnmpSettings.InheritDefaults of the server found by
    ''' the node text.
    ''' </summary>
    Private Sub UpdateInheritedSnmpServer()
        Try
            If m_nodSnmpServer IsNot Nothing Then
                For Each node As TreeNode In m_nodSnmpServer.Nodes
                    Try
                        SetServerNodeIcon(node, Servers(node.Text.ToString).SnmpSettings.InheritDefaults = True)
                    Catch Ex As Exception
                        ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Root nodes use image indexes and server children use the "server" image key. Each root's
    ''' Name is set equal to its Text so the key lookup in TreeSelectedNodeNav finds it. AfterSelect
    ''' dispatches on Text, so both must keep matching the Case strings there.
    ''' </summary>
    Private Sub InitializeSettingsTree()
        Try
            treeSettings.Nodes.Clear()
            m_nodBackupSettings = New TreeNode("Backup Settings", 8, 8)
            m_nodSmtpServer = New TreeNode("SMTP Server Settings", 4, 4)
            m_nodSnmpServer = New TreeNode("SNMP Server Settings", 6, 6)
            m_nodTsmServer = New TreeNode("TSM Settings", 10, 10)
            Dim nodDefaultSMTPRecipients As New TreeNode("SMTP Recipients", 5, 5)
            Dim nodFtpTreeNode As New TreeNode("FTP Settings & Locations", 3, 3)
            nodFtpTreeNode.Name = "FTP Settings & Locations"
            m_nodSmtpServer.Name = "SMTP Server Settings"
            m_nodSnmpServer.Name = "SNMP Server Settings"
            m_nodTsmServer.Name = "TSM Settings"
            nodDefaultSMTPRecipients.Name = "SMTP Recipients"
            m_nodBackupSettings.Name = "Backup Settings"

            Try
                ' Every server adds four children with the same text, one under each category. A
                ' failure partway through one server is logged and the remaining servers are still
                ' added, but that server may appear under only some of the categories.
                For Each Server As SQLServer In EnterpriseModule.Servers.Servers.Values
                    Try
                        Dim nodBackupServer As New TreeNode(Server.Name)
                        ' Every server starts with the plain icon; the UpdateInherited call at the
                        ' end of this method switches the inheriting ones to "server_linked".
                        nodBackupServer.ImageKey = "server"
                        nodBackupServer.SelectedImageKey = "server"
                        m_nodBackupSettings.Nodes.Add(nodBackupServer)

                        Dim nodSmtpServer As New TreeNode(Server.Name)
                        nodSmtpServer.ImageKey = "server"
                        nodSmtpServer.SelectedImageKey = "server"
                        m_nodSmtpServer.Nodes.Add(nodSmtpServer)

                        Dim nodSnmpServer As New TreeNode(Server.Name)
                        nodSnmpServer.ImageKey = "server"
                        nodSnmpServer.SelectedImageKey = "server"
                        m_nodSnmpServer.Nodes.Add(nodSnmpServer)

                        Dim nodTsmServer As New TreeNode(Server.Name)
                        nodTsmServer.ImageKey = "server"
                        nodTsmServer.SelectedImageKey = "server"
                        m_nodTsmServer.Nodes.Add(nodTsmServer)
                    Catch Ex As Exception
                        ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            Catch Ex As Exception
                ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

            ' Roots are attached in the order Backup, TSM, SMTP, SNMP, Recipients, FTP, which
            ' differs from the order they were created in; index 0 is therefore Backup Settings.
            treeSettings.Nodes.Add(m_nodBackupSettings)
            treeSettings.Nodes.Add(m_nodTsmServer)
            treeSettings.Nodes.Add(m_nodSmtpServer)
            treeSettings.Nodes.Add(m_nodSnmpServer)

            treeSettings.Nodes.Add(nodDefaultSMTPRecipients)
            treeSettings.Nodes.Add(nodFtpTreeNode)

            ' Selecting the first root raises AfterSelect, so the backup defaults page is shown
            ' before any requested node is navigated to.
            If treeSettings.Nodes.Count > 0 Then
                treeSettings.SelectedNode = treeSettings.Nodes(0)
            End If

            ' Runs only after the roots are attached, so the workers find populated child
            ' collections.
            UpdateInherited()
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Tree Events"

    ''' <summary>
    ''' The old controls are copied into an array before Clear and disposed afterwards, so Dispose
    ''' never runs while the Controls collection is being walked. ResumeLayout sits in Finally, so
    ''' layout is resumed even when building the new page fails.
    ''' </summary>
    Private Sub treeSettings_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeSettings.AfterSelect
        Try
            pnlContent.SuspendLayout()
            ' The upper bound is Count - 1, so an empty panel gives a zero-length array and the
            ' dispose loop does nothing.
            Dim ctlOld(pnlContent.Controls.Count - 1) As Control
            pnlContent.Controls.CopyTo(ctlOld, 0)
            pnlContent.Controls.Clear()
            For Each ctl As Control In ctlOld
                ctl.Dispose()
            Next
            ' Level 0 pages edit defaults: an empty server name and False are passed to the
            ' editor. Level 1 pages pass the node text as the server name and True. Nodes at any
            ' other level, or with text matching no Case, leave the panel empty.
            Select Case e.Node.Level
                Case 0
                    Select Case e.Node.Text
                        Case "Backup Settings"
                            ' The backup editor is the only one handed the Save and Restore
                            ' buttons, and it is the only page that makes them visible.
                            Dim usrSettings As New usrAdvancedSettings(Me, "", False, btnSaveSettings, btnRestoreDefaults)
                            usrSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSettings)
                            lblActionTitle.Text = "Defaults: " + "Backup Settings"
                            btnSaveSettings.Visible = True
                            btnRestoreDefaults.Visible = True
                        Case "SMTP Server Settings"
                            Dim usrSmtpServerSettings As New usrSmtpServerSettings(Me, "", False)
                            usrSmtpServerSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSmtpServerSettings)
                            lblActionTitle.Text = "Defaults: " + "SMTP Server Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "TSM Settings"
                            Dim usrTsmSettings As New usrTsmConfiguration(Me, "", False)
                            usrTsmSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrTsmSettings)
                            lblActionTitle.Text = "Defaults: " + "TSM Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "SNMP Server Settings"
                            Dim usrSnmpServerSettings As New usrSnmpServerSettings(Me, "", False)
                            usrSnmpServerSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSnmpServerSettings)
                            lblActionTitle.Text = "Defaults: " + "SNMP Server Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "SMTP Recipients"
                            Dim usrSmtpRecepients As New usrSmtpRecepientSettings
                            usrSmtpRecepients.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSmtpRecepients)
                            lblActionTitle.Text = "SMTP Recipients"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "FTP Settings & Locations"
                            Dim usrFtpSettings As New usrFtpSettings()
                            usrFtpSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrFtpSettings)
                            ' A Label treats a single ampersand as a mnemonic marker, so it is
                            ' doubled to display a literal "&".
                            lblActionTitle.Text = "FTP Settings & Locations".Replace("&", "&&")
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                    End Select
                Case 1
                    Select Case e.Node.Parent.Text
                        Case "Backup Settings"
                            Dim usrSettings As New usrAdvancedSettings(Me, e.Node.Text, True, btnSaveSettings, btnRestoreDefaults)
                            usrSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSettings)
                            lblActionTitle.Text = e.Node.Text + ": " + "Backup Settings"
                            btnSaveSettings.Visible = True
                            btnRestoreDefaults.Visible = True
                        Case "SMTP Server Settings"
                            Dim usrSmtpServerSettings As New usrSmtpServerSettings(Me, e.Node.Text, True)
                            usrSmtpServerSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSmtpServerSettings)
                            lblActionTitle.Text = e.Node.Text + ": " + "SMTP Server Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "TSM Settings"
                            Dim usrTsmSettings As New usrTsmConfiguration(Me, e.Node.Text, True)
                            usrTsmSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrTsmSettings)
                            lblActionTitle.Text = e.Node.Text + ": " + "TSM Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                        Case "SNMP Server Settings"
                            Dim usrSnmpServerSettings As New usrSnmpServerSettings(Me, e.Node.Text, True)
                            usrSnmpServerSettings.Dock = DockStyle.Fill
                            pnlContent.Controls.Add(usrSnmpServerSettings)
                            lblActionTitle.Text = e.Node.Text + ": " + "SNMP Server Settings"
                            btnSaveSettings.Visible = False
                            btnRestoreDefaults.Visible = False
                    End Select
            End Select
        Catch Ex As Exception
            ' On failure, any control already added is removed so the panel does not show a
            ' half-built page.
            pnlContent.Controls.Clear()
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            pnlContent.ResumeLayout()
        End Try
    End Sub
#End Region

#Region "Form Controls - Buttons "
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The exact-type check means only a usrAdvancedSettings at index 0 is saved. An empty panel
    ''' does nothing, and any other page throws, which is then logged by the Catch below.
    ''' </summary>
    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        Try
            If pnlContent.Controls.Count > 0 Then
                If pnlContent.Controls(0).GetType Is GetType(usrAdvancedSettings) Then
                    DirectCast(pnlContent.Controls(0), usrAdvancedSettings).SaveSettings(True)
                Else
                    Throw New Exception("Cannot save using this button for these settings")
                End If
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same dispatch as Save: only an exact usrAdvancedSettings at index 0 is reset to defaults,
    ''' and any other page raises an exception that is logged.
    ''' </summary>
    Private Sub btnRestoreDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreDefaults.Click
        Try
            If pnlContent.Controls.Count > 0 Then
                If pnlContent.Controls(0).GetType Is GetType(usrAdvancedSettings) Then
                    DirectCast(pnlContent.Controls(0), usrAdvancedSettings).RestoreDefaults()
                Else
                    Throw New Exception("Cannot restore defaults using this button for these settings")
                End If
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Form Functions - Generic"
    ''' <summary>
    ''' Nodes(key) searches only the root collection by Name, and only the roots have a Name set. A
    ''' server name passed here therefore matches no node and does not select a child.
    ''' </summary>
    Private Sub TreeSelectedNodeNav(ByVal Selectednode As String)
        Try
            treeSettings.SelectedNode = treeSettings.Nodes(Selectednode)
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

End Class
