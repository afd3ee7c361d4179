Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Pro.Defs

Public Class ezmsCustomAlertManager

    Private Const LIST_COLUMN_ENABLED As Integer = 1
    Private Const LIST_COLUMN_DEFAULT As Integer = 2
    Private Const LIST_COLUMN_ALERTNAME As Integer = 3
    Private Const LIST_COLUMN_CATEGORY As Integer = 4
    Private Const LIST_COLUMN_DESCRIPTION As Integer = 5

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateAppliesToList()
        chkAlertCategoryFilter_CheckedChanged(Me, Nothing)
        RefreshAlertList()

    End Sub

    Private ReadOnly Property AlertAppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Select Case cmbAppliesTo.SelectedItem.ToString()
                Case CustomAlertDefinition.AlertAppliesToEnum.SERVER.ToString()
                    Return CustomAlertDefinition.AlertAppliesToEnum.SERVER
                Case CustomAlertDefinition.AlertAppliesToEnum.DATABASE.ToString()
                    Return CustomAlertDefinition.AlertAppliesToEnum.DATABASE
                Case Else
                    Return CustomAlertDefinition.AlertAppliesToEnum.SERVER
            End Select
        End Get
    End Property

    Private Sub PopulateAppliesToList()
        Try
            cmbAppliesTo.Items.Clear()
            cmbAppliesTo.Items.Add(CustomAlertDefinition.AlertAppliesToEnum.SERVER.ToString())
            cmbAppliesTo.Items.Add(CustomAlertDefinition.AlertAppliesToEnum.DATABASE.ToString())
            If cmbAppliesTo.Items.Count > 0 Then
                cmbAppliesTo.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RefreshCategoriesList()
        Try
            Dim strSelectedCategory As String = ""
            If chkAlertCategoryFilter.Checked = True Then
                strSelectedCategory = cmbAlertCategory.SelectedItem.ToString
            End If
            cmbAlertCategory.Items.Clear()
            For Each objCategory As CustomAlertDefinitionCategory In Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).Values
                cmbAlertCategory.Items.Add(objCategory.Name)
            Next
            If strSelectedCategory <> "" Then
                If cmbAlertCategory.Items.Contains(strSelectedCategory) Then
                    cmbAlertCategory.SelectedItem = strSelectedCategory
                Else
                    If cmbAlertCategory.Items.Count > 0 Then
                        cmbAlertCategory.SelectedIndex = 0
                    End If
                End If
            Else
                If cmbAlertCategory.Items.Count > 0 Then
                    cmbAlertCategory.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbAppliesTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAppliesTo.SelectedIndexChanged
        RefreshCategoriesList()
        RefreshAlertList()
    End Sub

    Private Sub RefreshAlertList()
        RefreshAlertList("", "")
    End Sub

    Private Sub RefreshAlertList(ByVal strAlertName As String, ByVal strCategoryName As String)
        Try
            lstAlerts.SuspendLayout()
            lstAlerts.Items.Clear()
            Dim lstNewAlerts As New List(Of ListViewItem)
            Dim objNewAlert As ListViewItem = Nothing
            For Each objCategory As CustomAlertDefinitionCategory In Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).Values
                If chkAlertCategoryFilter.Checked AndAlso cmbAlertCategory.SelectedItem.ToString <> objCategory.Name Then
                    Continue For
                End If
                For Each objAlert As CustomAlertDefinition In objCategory.Alerts.Values
                    objNewAlert = New ListViewItem()
                    If objAlert.Active = True Then
                        objNewAlert.ForeColor = Color.Black
                        objNewAlert.SubItems.Add("V")
                    Else
                        objNewAlert.ForeColor = Color.Gray
                        objNewAlert.SubItems.Add("X")
                    End If
                    If objAlert.UseForDefault = True Then
                        objNewAlert.SubItems.Add("V")
                    Else
                        objNewAlert.SubItems.Add("")
                    End If
                    objNewAlert.SubItems.Add(objAlert.Name)
                    objNewAlert.SubItems.Add(objAlert.Category)
                    objNewAlert.SubItems.Add(objAlert.Description)
                    If strAlertName = objAlert.Name And strCategoryName = objAlert.Category Then
                        objNewAlert.Selected = True
                        objNewAlert.EnsureVisible()
                    End If
                    lstNewAlerts.Add(objNewAlert)
                Next
            Next
            lstAlerts.Items.AddRange(lstNewAlerts.ToArray())
            If lstAlerts.SelectedItems.Count > 0 Then
                lstAlerts.SelectedItems(0).EnsureVisible()
            End If
            If lstAlerts.Items.Count = 0 Then
                lstAlerts.Columns(LIST_COLUMN_ENABLED).Width = -2
                lstAlerts.Columns(LIST_COLUMN_DEFAULT).Width = -2
                lstAlerts.Columns(LIST_COLUMN_ALERTNAME).Width = -2
                lstAlerts.Columns(LIST_COLUMN_CATEGORY).Width = -2
                lstAlerts.Columns(LIST_COLUMN_DESCRIPTION).Width = -2
            Else
                lstAlerts.Columns(LIST_COLUMN_ENABLED).Width = -1
                lstAlerts.Columns(LIST_COLUMN_DEFAULT).Width = -1
                lstAlerts.Columns(LIST_COLUMN_ALERTNAME).Width = -1
                lstAlerts.Columns(LIST_COLUMN_CATEGORY).Width = -1
                lstAlerts.Columns(LIST_COLUMN_DESCRIPTION).Width = -1
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            lstAlerts.ResumeLayout()
        End Try
    End Sub

    Private Sub btnCreateAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateAlert.Click
        Try
            Using frmCreateAlert As New ezmsCustomAlertDefinition(Nothing)
            If frmCreateAlert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(frmCreateAlert.AlertAppliesTo).ContainsKey(frmCreateAlert.AlertCategory) Then
                    Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(frmCreateAlert.AlertAppliesTo).Add(frmCreateAlert.AlertCategory)
                End If
                If Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(frmCreateAlert.AlertAppliesTo).Item(frmCreateAlert.AlertCategory).Alerts.ContainsKey(frmCreateAlert.AlertName) Then
                    Throw New Exception("Unable to create new alert, the " & frmCreateAlert.AlertAppliesTo.ToString.ToLower & " alert '" & frmCreateAlert.AlertName & "' already exists")
                End If
                Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(frmCreateAlert.AlertAppliesTo).Item(frmCreateAlert.AlertCategory).Alerts.Add( _
                    frmCreateAlert.AlertName, _
                    frmCreateAlert.AlertLineText, _
                    frmCreateAlert.AlertMonitorType, _
                    frmCreateAlert.AlertMonitorModifiedField, _
                    frmCreateAlert.AlertPreliminaryQuery, _
                    frmCreateAlert.AlertBaseQuery, _
                    frmCreateAlert.AlertActiveText, _
                    frmCreateAlert.AlertExecutionContext, _
                    frmCreateAlert.AlertTimeBased, _
                    frmCreateAlert.AlertTimeBasedDefaultInterval, _
                    frmCreateAlert.AlertActive, _
                    frmCreateAlert.AlertExecuteAction, _
                    frmCreateAlert.AlertActionQuery, _
                    frmCreateAlert.AlertUseForDefault, _
                    frmCreateAlert.AlertDefaultSeverity, _
                    frmCreateAlert.AutoDismissAlert)
                Dim objNewAlert As CustomAlertDefinition = Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(frmCreateAlert.AlertAppliesTo).Item(frmCreateAlert.AlertCategory).Alerts.Item(frmCreateAlert.AlertName)
                For Each frmCreateAlertParam As CustomAlertParam In frmCreateAlert.AlertParams.Values
                    objNewAlert.Params.Add( _
                        frmCreateAlertParam.ParamId, _
                        frmCreateAlertParam.ControlType, _
                        frmCreateAlertParam.ControlWidth, _
                        frmCreateAlertParam.ListSource, _
                        frmCreateAlertParam.ListData, _
                        frmCreateAlertParam.ListDefaultValue, _
                        frmCreateAlertParam.MinimumValue, _
                        frmCreateAlertParam.MaximumValue, _
                        frmCreateAlertParam.DefaultNumericValue, _
                        frmCreateAlertParam.DefaultTextValue, _
                        frmCreateAlertParam.TextBefore, _
                        frmCreateAlertParam.TextAfter, _
                        frmCreateAlertParam.DefaultValueSelected)
                Next
                MsgBox("New " & frmCreateAlert.AlertAppliesTo.ToString.ToLower & " alert '" & frmCreateAlert.AlertName & "' was created SUCCESSFULLY", MsgBoxStyle.Information)
                RefreshCategoriesList()
                RefreshAlertList()
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnEditAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAlert.Click
        Try
            If lstAlerts.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select a single alert definition to edit")
            End If
            If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).ContainsKey(lstAlerts.SelectedItems(0).SubItems(LIST_COLUMN_CATEGORY).Text) Then
                Throw New Exception("Unable to read alert category object")
            End If
            If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(lstAlerts.SelectedItems(0).SubItems(LIST_COLUMN_CATEGORY).Text).Alerts.ContainsKey(lstAlerts.SelectedItems(0).SubItems(LIST_COLUMN_ALERTNAME).Text) Then
                Throw New Exception("Unable to read alert object")
            End If
            Dim objExistingAlert As CustomAlertDefinition = Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(lstAlerts.SelectedItems(0).SubItems(LIST_COLUMN_CATEGORY).Text).Alerts.Item(lstAlerts.SelectedItems(0).SubItems(LIST_COLUMN_ALERTNAME).Text)
            Using frmEditAlert As New ezmsCustomAlertDefinition(objExistingAlert)
            If frmEditAlert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                objExistingAlert.Save(frmEditAlert.AlertName, _
                                      frmEditAlert.AlertLineText, _
                                      frmEditAlert.AlertMonitorType, _
                                      frmEditAlert.AlertMonitorModifiedField, _
                                      frmEditAlert.AlertPreliminaryQuery, _
                                      frmEditAlert.AlertBaseQuery, _
                                      frmEditAlert.AlertActiveText, _
                                      frmEditAlert.AlertExecutionContext, _
                                      frmEditAlert.AlertTimeBased, _
                                      frmEditAlert.AlertTimeBasedDefaultInterval, _
                                      frmEditAlert.AlertActive, _
                                      frmEditAlert.AlertExecuteAction, _
                                      frmEditAlert.AlertActionQuery, _
                                      frmEditAlert.AlertUseForDefault, _
                                      frmEditAlert.AlertDefaultSeverity, _
                                      frmEditAlert.AutoDismissAlert)
                For Each objAlertParam As CustomAlertParam In frmEditAlert.AlertParams.Values
                    If objExistingAlert.Params.ContainsKey(objAlertParam.ParamId) Then
                        objExistingAlert.Params.Item(objAlertParam.ParamId).Save( _
                            objAlertParam.ControlType, _
                            objAlertParam.ControlWidth, _
                            objAlertParam.ListSource, _
                            objAlertParam.ListData, _
                            objAlertParam.ListDefaultValue, _
                            objAlertParam.MinimumValue, _
                            objAlertParam.MaximumValue, _
                            objAlertParam.DefaultNumericValue, _
                            objAlertParam.DefaultTextValue, _
                            objAlertParam.TextBefore, _
                            objAlertParam.TextAfter, _
                            objAlertParam.DefaultValueSelected)
                    Else
                        objExistingAlert.Params.Add( _
                            objAlertParam.ParamId, _
                            objAlertParam.ControlType, _
                            objAlertParam.ControlWidth, _
                            objAlertParam.ListSource, _
                            objAlertParam.ListData, _
                            objAlertParam.ListDefaultValue, _
                            objAlertParam.MinimumValue, _
                            objAlertParam.MaximumValue, _
                            objAlertParam.DefaultNumericValue, _
                            objAlertParam.DefaultTextValue, _
                            objAlertParam.TextBefore, _
                            objAlertParam.TextAfter, _
                            objAlertParam.DefaultValueSelected)
                    End If
                Next
                Dim lstAlertParamsToDelete As New List(Of Integer)
                For Each objAlertParam As CustomAlertParameter In objExistingAlert.Params.Values
                    If Not frmEditAlert.AlertParams.ContainsKey(objAlertParam.ParamId) Then
                        If Not lstAlertParamsToDelete.Contains(objAlertParam.ParamId) Then
                            lstAlertParamsToDelete.Add(objAlertParam.ParamId)
                        End If
                    End If
                Next
                If lstAlertParamsToDelete.Count > 0 Then
                    For Each intParamId As Integer In lstAlertParamsToDelete
                        If objExistingAlert.Params.ContainsKey(intParamId) Then
                            objExistingAlert.Params.Remove(intParamId)
                        End If
                    Next
                End If
                objExistingAlert.Params.Save()
                MsgBox("The " & objExistingAlert.AppliesTo.ToString.ToLower & " alert '" & objExistingAlert.Name & "' was updated SUCCESSFULLY", MsgBoxStyle.Information)
                RefreshCategoriesList()
                RefreshAlertList(objExistingAlert.Name, objExistingAlert.Category)
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnRemoveAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAlert.Click
        Try
            If lstAlerts.SelectedItems.Count = 0 Then
                Throw New Exception("Please select alert definition to remove")
            End If
            Dim intResult As DialogResult = MsgBox("Are you sure you wish to DELETE all selected " & AlertAppliesTo.ToString.ToLower & " alerts?" & vbCrLf & "(These alerts will no longer be available for the notification settings screen)", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If intResult = Windows.Forms.DialogResult.Yes Then
                Dim blnDeleteFailed As Boolean = False
                For Each objSelectedAlertItem As ListViewItem In lstAlerts.SelectedItems
                    Try
                        If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).ContainsKey(objSelectedAlertItem.SubItems(LIST_COLUMN_CATEGORY).Text) Then
                            Throw New Exception("Unable to read alert category object")
                        End If
                        If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(objSelectedAlertItem.SubItems(LIST_COLUMN_CATEGORY).Text).Alerts.ContainsKey(objSelectedAlertItem.SubItems(LIST_COLUMN_ALERTNAME).Text) Then
                            Throw New Exception("Unable to read alert object")
                        End If
                        Dim objExistingAlert As CustomAlertDefinition = Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(objSelectedAlertItem.SubItems(LIST_COLUMN_CATEGORY).Text).Alerts.Item(objSelectedAlertItem.SubItems(LIST_COLUMN_ALERTNAME).Text)
                        objExistingAlert.Delete()
                    Catch ex As Exception
                        blnDeleteFailed = True
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try
                Next
                If blnDeleteFailed Then
                    MsgBox("Some of the selected " & AlertAppliesTo.ToString.ToLower & " alerts could not be deleted", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("All selected " & AlertAppliesTo.ToString.ToLower & " alerts were DELETED successfully", MsgBoxStyle.Information)
                End If
                RefreshCategoriesList()
                RefreshAlertList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub chkAlertCategoryFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlertCategoryFilter.CheckedChanged
        cmbAlertCategory.Enabled = chkAlertCategoryFilter.Checked
        RefreshAlertList()
    End Sub

    Private Sub cmbAlertCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAlertCategory.SelectedIndexChanged
        If chkAlertCategoryFilter.Checked = True Then
            RefreshAlertList()
        End If
    End Sub

    Private Sub lstAlerts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlerts.DoubleClick
        btnEditAlert_Click(sender, e)
    End Sub

    Private Sub ezmsCustomAlertManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Threading.ThreadPool.QueueUserWorkItem(AddressOf SyncAllCustomAlertsToServers)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnExportAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportAlerts.Click
        Try
            If lstAlerts.SelectedItems.Count = 0 Then
                Throw New Exception("Please select at least one alert to export")
            End If
            Dim dlgSaveAlertsXml As New SaveFileDialog()
            dlgSaveAlertsXml.Title = "Save Notification Package As..."
            dlgSaveAlertsXml.DefaultExt = "xml"
            dlgSaveAlertsXml.Filter = "XML Files|*.xml"
            dlgSaveAlertsXml.InitialDirectory = My.Application.Info.DirectoryPath & "\NotificationPackages\"
            dlgSaveAlertsXml.FileName = "BelvoNor NotificationPackage " & TranslateDateToInteger(Now)
            If dlgSaveAlertsXml.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim objXmlSerialization As New NotificationXmlSerialization(dlgSaveAlertsXml.FileName)
                Dim objNotificationPackage As New XmlAlertDefinitionCollection()
                Dim objListNotifications As New List(Of XmlAlertDefinition)
                Dim strAlertName As String
                Dim strAlertCategoryName As String
                Dim lstAlertParams As List(Of XmlAlertParamDefinition)
                For Each objSelectedAlertItem As ListViewItem In lstAlerts.SelectedItems
                    Try
                        strAlertName = objSelectedAlertItem.SubItems(LIST_COLUMN_ALERTNAME).Text
                        strAlertCategoryName = objSelectedAlertItem.SubItems(LIST_COLUMN_CATEGORY).Text
                        lstAlertParams = New List(Of XmlAlertParamDefinition)()
                        If Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).ContainsKey(strAlertCategoryName) AndAlso Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(strAlertCategoryName).Alerts.ContainsKey(strAlertName) Then
                            Dim objExistingAlert As CustomAlertDefinition = Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo)(strAlertCategoryName).Alerts.Item(strAlertName)
                            For Each objExistingAlertParam As CustomAlertParameter In objExistingAlert.Params.Values
                                lstAlertParams.Add(New XmlAlertParamDefinition( _
                                                   objExistingAlertParam.ParamId, _
                                                   objExistingAlertParam.ControlType, _
                                                   objExistingAlertParam.ControlWidth, _
                                                   objExistingAlertParam.ListSource, _
                                                   objExistingAlertParam.ListData, _
                                                   objExistingAlertParam.ListDefaultValue, _
                                                   objExistingAlertParam.NumericMin, _
                                                   objExistingAlertParam.NumericMax, _
                                                   objExistingAlertParam.NumericDefaultValue, _
                                                   objExistingAlertParam.TextDefaultValue, _
                                                   objExistingAlertParam.TextBefore, _
                                                   objExistingAlertParam.TextAfter, _
                                                   objExistingAlertParam.DefaultValueSelected))
                            Next
                            objListNotifications.Add(New XmlAlertDefinition( _
                                                        objExistingAlert.Name, _
                                                        objExistingAlert.Category, _
                                                        objExistingAlert.AppliesTo, _
                                                        objExistingAlert.LineText, _
                                                        objExistingAlert.MonitorType, _
                                                        objExistingAlert.MonitorModifiedField, _
                                                        objExistingAlert.BaseQuery, _
                                                        objExistingAlert.ActiveMessage, _
                                                        objExistingAlert.ExecutionContext, _
                                                        objExistingAlert.MonitorTimeBased, _
                                                        objExistingAlert.Active, _
                                                        objExistingAlert.PreliminaryQuery, _
                                                        objExistingAlert.MonitorTimeBasedDefaultInterval, _
                                                        objExistingAlert.ExecuteAction, _
                                                        objExistingAlert.ActionQuery, _
                                                        objExistingAlert.UseForDefault, _
                                                        objExistingAlert.DefaultSeverity, _
                                                        objExistingAlert.AutoDismissAlert, _
                                                        New XmlAlertParamDefinitionCollection(lstAlertParams.ToArray())))
                        End If
                    Catch ex As Exception
                        Throw
                    End Try
                Next
                objXmlSerialization.WriteAlertDefinitionPackage(New XmlAlertDefinitionCollection(objListNotifications.ToArray()))
                MsgBox("Notification package was exported SUCCESSFULLY" & vbCrLf & "(to: " & dlgSaveAlertsXml.FileName & ")", MsgBoxStyle.Information)
                RefreshCategoriesList()
                RefreshAlertList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnImportAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportAlerts.Click
        Try
            Dim dlgOpenAlertsXml As New OpenFileDialog
            dlgOpenAlertsXml.Title = "Import Notification Package From File"
            dlgOpenAlertsXml.DefaultExt = "xml"
            dlgOpenAlertsXml.Filter = "XML Files|*.xml"
            dlgOpenAlertsXml.InitialDirectory = My.Application.Info.DirectoryPath & "\NotificationPackages\"
            dlgOpenAlertsXml.FileName = ""
            dlgOpenAlertsXml.Multiselect = True
            If dlgOpenAlertsXml.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim blnPackageConatinsNotifications As Boolean = False
                Dim blnAlertsAlredyExist As Boolean = False
                Dim blnPromptedForOverwrite As Boolean = False
                Dim blnImportFailed As Boolean = False
                For Each strNotificationPackageFileName As String In dlgOpenAlertsXml.FileNames()
                    Try
                        Dim objXmlSerialization As New NotificationXmlSerialization(strNotificationPackageFileName)
                        For Each objNotificationDefinition As XmlAlertDefinition In objXmlSerialization.ReadAlertDefinitionPackage().XmlAlertDefinitions
                            blnPackageConatinsNotifications = True
                            If Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo).ContainsKey(objNotificationDefinition.AlertCategory) AndAlso Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.ContainsKey(objNotificationDefinition.AlertName) Then
                                blnAlertsAlredyExist = True
                                Exit For
                            End If
                        Next
                        If Not blnPackageConatinsNotifications Then
                            Throw New Exception("The notification package file doesnt contain any alert definitions")
                        End If
                        If blnAlertsAlredyExist AndAlso Not blnPromptedForOverwrite Then
                            Dim intOverwriteResult As DialogResult = MsgBox("WARNING" & vbCrLf & vbCrLf & "Some of the alerts you are trying to import already exist in the repository," & vbCrLf & "if you continue with the import process existing alerts will be overriden.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel)
                            If intOverwriteResult = Windows.Forms.DialogResult.Cancel Then
                                Return
                            Else
                                blnPromptedForOverwrite = True
                            End If
                        End If
                        For Each objNotificationDefinition As XmlAlertDefinition In objXmlSerialization.ReadAlertDefinitionPackage().XmlAlertDefinitions
                            If Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo).ContainsKey(objNotificationDefinition.AlertCategory) AndAlso Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.ContainsKey(objNotificationDefinition.AlertName) Then
                                Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.Item(objNotificationDefinition.AlertName).DeleteSecure()
                            End If
                            If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo).ContainsKey(objNotificationDefinition.AlertCategory) Then
                                Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo).Add(objNotificationDefinition.AlertCategory)
                            End If
                            If Not Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.ContainsKey(objNotificationDefinition.AlertName) Then
                                Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.Add( _
                                    objNotificationDefinition.AlertName, _
                                    objNotificationDefinition.AlertLineText, _
                                    objNotificationDefinition.MonitorType, _
                                    objNotificationDefinition.MonitorModifiedField, _
                                    objNotificationDefinition.PreliminaryQuery, _
                                    objNotificationDefinition.BaseQuery, _
                                    objNotificationDefinition.AlertActiveText, _
                                    objNotificationDefinition.MonitorExecutionContext, _
                                    objNotificationDefinition.MonitorTimeBased, _
                                    objNotificationDefinition.MonitorTimeBasedDefaultInterval, _
                                    objNotificationDefinition.Active, _
                                    objNotificationDefinition.ExecuteAction, _
                                    objNotificationDefinition.ActionQuery, _
                                    objNotificationDefinition.UseForDefault, _
                                    objNotificationDefinition.DefaultSeverity, _
                                    objNotificationDefinition.AutoDismissAlert)
                            End If
                            For Each objAlertParamDefinition As XmlAlertParamDefinition In objNotificationDefinition.AlertParams.XmlAlertParamDefinitions
                                Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objNotificationDefinition.AppliesTo)(objNotificationDefinition.AlertCategory).Alerts.Item(objNotificationDefinition.AlertName).Params.Add( _
                                    objAlertParamDefinition.ParamId, _
                                    objAlertParamDefinition.ControlType, _
                                    objAlertParamDefinition.ControlWidth, _
                                    objAlertParamDefinition.ListSource, _
                                    objAlertParamDefinition.ListData, _
                                    objAlertParamDefinition.ListDefaultValue, _
                                    objAlertParamDefinition.NumericMin, _
                                    objAlertParamDefinition.NumericMax, _
                                    objAlertParamDefinition.NumericDefault, _
                                    objAlertParamDefinition.TextDefault, _
                                    objAlertParamDefinition.TextBefore, _
                                    objAlertParamDefinition.TextAfter, _
                                    objAlertParamDefinition.DefaultValueSelected)
                            Next
                        Next
                    Catch ex As Exception
                        blnImportFailed = True
                        MsgBox(strNotificationPackageFileName & ": " & ex.Message, MsgBoxStyle.Exclamation)
                    End Try
                Next
                If blnImportFailed Then
                    MsgBox("Some of the notification packages could not be imported", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Notification packages were imported SUCCESSFULLY", MsgBoxStyle.Information)
                End If
                RefreshCategoriesList()
                RefreshAlertList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
