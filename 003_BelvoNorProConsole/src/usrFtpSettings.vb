' Lets the user maintain named FTP locations: it lists the names held by
' Servers.SqlManageServer.FtpSettings, shows the selected entry's server, user, password and
' upload folder, saves or deletes an entry, and test-uploads a chosen file. Saves and deletes are
' applied to SqlManageServer first, then copied to or removed from each server in Servers.Servers
' on a background thread. Selecting a list entry drives LoadFtpValues through
' SelectedIndexChanged, and each save or delete ends by reloading the list. Every handler catches
' its own exceptions and passes them to ActivityLogger, so validation failures surface as thrown
' exceptions carrying the user message.
Imports System.Reflection
Imports BelvoNor.Engine.Pro

Public Class usrFtpSettings

#Region " Events "

    Private Sub usrFtpSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadFtpLocations()
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
              MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region 'End of Events

#Region " Public Methods "

    Public Sub New()
        InitializeComponent()
        ' btnTestFtp_Click has no Handles clause, so this AddHandler is its only wiring; adding a
        ' Handles clause as well would run it twice per click.
        AddHandler btnTestFtp.Click, AddressOf btnTestFtp_Click
    End Sub

#End Region 'End of Public Methods

#Region " Private Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the FTP locations.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadFtpLocations()
        Try
            ' The selection is captured before ClearDisplay and Items.Clear wipe both the list and
            ' the name box. When nothing is selected, the typed name is kept instead, so after
            ' saving a new location "Backup" the reload reselects "Backup".
            Dim colSelected As New Collection
            If lstFtpLocations.SelectedItems.Count > 0 Then
                For Each oItem As String In lstFtpLocations.SelectedItems
                    colSelected.Add(oItem)
                Next
            Else
                If txtFtpLocationName.Text <> "" Then
                    colSelected.Add(txtFtpLocationName.Text)
                End If
            End If

            ClearDisplay()
            lstFtpLocations.Items.Clear()
            For Each oFtp As FtpSettings In Servers.SqlManageServer.FtpSettings
                lstFtpLocations.Items.Add(oFtp.SettingsName)
            Next
            If lstFtpLocations.Items.Count > 0 Then
                If colSelected.Count > 0 Then
                    ' Setting SelectedItem raises SelectedIndexChanged, which loads that entry's
                    ' details; names no longer listed, such as one just deleted, fail the IndexOf
                    ' test and are skipped.
                    For Each oItem As String In colSelected
                        If lstFtpLocations.Items.IndexOf(oItem) <> -1 Then
                            lstFtpLocations.SelectedItem = oItem
                        End If
                    Next
                Else
                    ' With no remembered selection, the first entry is selected so its details are
                    ' shown.
                    lstFtpLocations.SelectedIndex = 0
                End If
            End If
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Sets the display into disabled state.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ClearDisplay()
        Try
            ' LoadFtpValues also calls this as its reset, so the details group stays disabled
            ' after an entry is loaded; only btnNewFtp_Click enables it.
            grpFtpDetails.Enabled = False
            txtFtpLocationName.Text = ""
            txtFtpServer.Text = ""
            txtFtpUserName.Text = ""
            txtFtpPassword.Text = ""
            txtUploadFolder.Text = ""
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
              MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the FTP values.
    ''' </summary>
    ''' <param name="strFtpName"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadFtpValues(ByVal strFtpName As String)
        Try
            ClearDisplay()
            txtFtpLocationName.Text = strFtpName
            ' Each box fetches the entry by name again. If Item yields Nothing for the name, this
            ' first access throws and the exception is logged, leaving every box empty because
            ' ClearDisplay has already run.
            txtFtpServer.Text = Servers.SqlManageServer.FtpSettings.Item(strFtpName).FtpServer
            txtFtpUserName.Text = Servers.SqlManageServer.FtpSettings.Item(strFtpName).UserName
            txtFtpPassword.Text = Servers.SqlManageServer.FtpSettings.Item(strFtpName).Password
            txtUploadFolder.Text = Servers.SqlManageServer.FtpSettings.Item(strFtpName).UploadFolder
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
              MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lstFtpLocations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFtpLocations.SelectedIndexChanged
        Try
            If lstFtpLocations.SelectedItems.Count > 0 Then
                LoadFtpValues(lstFtpLocations.SelectedItem.ToString)
            End If
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnNewFtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFtp.Click
        Try
            ' The fields are cleared unless a server is filled in and the name is empty. For
            ' example, a loaded entry (name set) is cleared, while a server typed with no name is
            ' kept.
            If txtFtpServer.Text = "" Or txtFtpLocationName.Text <> "" Then
                ClearDisplay()
            End If
            If lstFtpLocations.SelectedItems.Count > 0 Then
                ' ClearSelected raises SelectedIndexChanged with nothing selected, which that
                ' handler ignores, so the cleared fields are not refilled.
                lstFtpLocations.ClearSelected()
            End If
            grpFtpDetails.Enabled = True
            txtFtpLocationName.Focus()
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor. Uploads the test file through the saved location
    ''' shown in the details, so unsaved edits are not what is tested.
    ''' </summary>
    Private Sub btnTestFtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' OrElse keeps Item from being called with an empty name. The name is trimmed to match
            ' how btnSaveFtp_Click stores it.
            If Trim(txtFtpLocationName.Text) = "" OrElse Servers.SqlManageServer.FtpSettings.Item(Trim(txtFtpLocationName.Text)) Is Nothing Then Throw New Exception("Please select a saved FTP location to test")
            If Trim(txtTextFileUpload.Text) = "" Then Throw New Exception("Please select a file to upload")
            Servers.SqlManageServer.FtpSettings.Item(Trim(txtFtpLocationName.Text)).UploadFile(Trim(txtTextFileUpload.Text))
            MsgBox("The file was uploaded SUCCESSFULLY to FTP location '" & Trim(txtFtpLocationName.Text) & "'.", MsgBoxStyle.Information)
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
              MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnTestFileUploadBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestFileUploadBrowse.Click
        Try
            Dim dlgFD As OpenFileDialog = New OpenFileDialog
            Dim dlgRes As DialogResult = dlgFD.ShowDialog(Me)

            If dlgRes = DialogResult.OK Then
                txtTextFileUpload.Text = dlgFD.FileName
            End If
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
              MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    Private Sub btnSaveFtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFtp.Click
        Try
            ' Both checks test the untrimmed text, while SetFtp below receives trimmed values.
            If txtFtpLocationName.Text = "" Then Throw New Exception("FTP Location name is invalid")
            If txtFtpServer.Text = "" Then Throw New Exception("FTP Server name is invalid")
            ' The entry is stored on the manage server first because SaveFtpThread reads it back
            ' from there.
            Servers.SqlManageServer.FtpSettings.SetFtp(Trim(txtFtpLocationName.Text), Trim(txtFtpServer.Text), Trim(txtUploadFolder.Text), Trim(txtFtpUserName.Text), Trim(txtFtpPassword.Text))
            '------------------------------------------
            '--- Add the ftp on all the servers
            Try
                ' The name goes through Thread.Start as an Object because the thread method takes
                ' a single Object. The thread is not joined, so the success message and reload can
                ' come before the copies finish, and failures there reach only the log.
                Dim thdAddFtp As New System.Threading.Thread(AddressOf SaveFtpThread)
                thdAddFtp.Start(Trim(txtFtpLocationName.Text))
            Catch exp As System.Exception
                ActivityLogger.Exception(exp, Me.GetType.Name, _
                 MethodInfo.GetCurrentMethod.Name)
            End Try
            '------------------------------------------
            MsgBox("FTP Settings were SUCCESSFULLY saved.", MsgBoxStyle.Information)
            ' The name box still holds the saved name. After New nothing is selected, so the
            ' reload reselects the saved entry.
            LoadFtpLocations()
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub SaveFtpThread(ByVal objValue As Object)
        Try
            Dim strFtpName As String = CType(objValue, String)
            ' Each server gets the values as SetFtp stored them rather than the raw text box
            ' contents. This method touches no controls, which lets it run off the UI thread.
            Dim oFtp As FtpSettings = Servers.SqlManageServer.FtpSettings.Item(strFtpName)
            For Each oSrv As BelvoNor.Engine.Pro.SQLServer In Servers.Servers.Values
                ' The try is per server, so one failing server does not stop the rest from being
                ' updated.
                Try
                    oSrv.FtpSettings.SetFtp(oFtp.SettingsName, oFtp.FtpServer, oFtp.UploadFolder, oFtp.UserName, oFtp.Password)
                Catch exp As System.Exception
                    ActivityLogger.Exception(exp, Me.GetType.Name, _
                     MethodInfo.GetCurrentMethod.Name)
                End Try
            Next
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnDeleteFtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFtp.Click
        Try
            ' Together these checks require exactly one selected location.
            If lstFtpLocations.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one FTP location to delete")
            If lstFtpLocations.SelectedItems.Count <> 1 Then Throw New Exception("Please select only one FTP location to delete")
            ' MsgBox returns MsgBoxResult, whose No value equals DialogResult.No, so the cast
            ' comparison holds. Any answer other than No proceeds with the delete.
            Dim dlgRes As DialogResult = CType(MsgBox("Are you sure you wish to delete the selected FTP locations?", MsgBoxStyle.YesNo), DialogResult)
            If dlgRes <> DialogResult.No Then
                ' The delete uses the name box, which LoadFtpValues filled from the selected item,
                ' rather than reading the selection directly.
                If Servers.SqlManageServer.FtpSettings.Item(Trim(txtFtpLocationName.Text)) IsNot Nothing Then Servers.SqlManageServer.FtpSettings.Item(Trim(txtFtpLocationName.Text)).Delete()
                '------------------------------------------
                '--- Delete the ftp on all the servers
                Try
                    Dim thdAddFtp As New System.Threading.Thread(AddressOf DeleteFtpThread)
                    ' The removal from the other servers runs unjoined, like the save, so the
                    ' confirmation below does not wait for it.
                    thdAddFtp.Start(Trim(txtFtpLocationName.Text))
                Catch exp As System.Exception
                    ActivityLogger.Exception(exp, Me.GetType.Name, _
                     MethodInfo.GetCurrentMethod.Name)
                End Try
                '------------------------------------------
                MsgBox("FTP Location '" & lstFtpLocations.SelectedItem.ToString & "' was deleted SUCCESSFULLY.", MsgBoxStyle.Information)
                ' The message above reads SelectedItem before this reload. The deleted name is
                ' still the remembered selection, so it is not found and the details are left
                ' cleared.
                LoadFtpLocations()
            End If
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub DeleteFtpThread(ByVal objValue As Object)
        Try
            Dim strFtpName As String = CType(objValue, String)
            For Each oSrv As BelvoNor.Engine.Pro.SQLServer In Servers.Servers.Values
                Try
                    ' Existence is checked per server, so servers that never received the entry
                    ' are skipped without raising an error.
                    If oSrv.FtpSettings.Item(strFtpName) IsNot Nothing Then oSrv.FtpSettings.Item(strFtpName).Delete()
                Catch exp As System.Exception
                    ActivityLogger.Exception(exp, Me.GetType.Name, _
                     MethodInfo.GetCurrentMethod.Name)
                End Try
            Next
        Catch exp As System.Exception
            ActivityLogger.Exception(exp, Me.GetType.Name, _
             MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region 'End of Private Methods

End Class
