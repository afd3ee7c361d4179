' A user control for maintaining SMTP recipient groups: it lists the groups held by
' Servers.SqlManageServer, shows the selected group's recipients, and adds or removes recipients
' and whole groups. Each add or delete is first applied to Servers.SqlManageServer. A background
' thread then repeats it on every server in Servers.Servers.Values, logging a failure on one
' server and moving on to the next. After each change LoadSmtpGroups rebuilds the list and
' restores the previous selection, and the selection handler refills the details through
' LoadSmtpGroupValues, which starts from ClearDisplay.
Imports BelvoNor.Engine.Pro

Public Class usrSmtpRecepientSettings
	
	''' <summary>
	''' Errors from the initial load are logged with the trailing True argument, as in every UI
	''' handler here; the background workers leave it out.
	''' </summary>
	Private Sub usrSmtpRecepientSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			LoadSmtpGroups
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
		End Try
	End Sub
	
	Private Sub lstSmtpGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSmtpGroup.SelectedIndexChanged
		Try
			' The event also fires when the selection is cleared, as btnNewSmtpGroup_Click does,
			' so the count check stops an empty selection from reaching LoadSmtpGroupValues.
			If lstSmtpGroup.SelectedItems.Count > 0 Then
				LoadSmtpGroupValues(lstSmtpGroup.SelectedItem.ToString)				
			End If
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
		End Try
	End Sub
	
	''' <summary>
	''' Rebuilds the group list while keeping the user's place: the selected names are saved, or, if
	''' nothing is selected, the typed group name is saved. That way a group first created by adding
	''' a recipient is selected as soon as the server lists it.
	''' </summary>
	Private Sub LoadSmtpGroups
		Dim colGroups As Collection
		Dim strItem As String
		Dim smtpgroup As SmtpGroupSettings
		Dim strGroup As String
		Try
			colGroups = new Collection
			
			'Get selections to restore
			If lstSmtpGroup.SelectedItems.Count > 0 Then
				For Each strItem In lstSmtpGroup.SelectedItems
					colGroups.Add(strItem)
				Next
			Else
				'No selected item, but keep new item if being added
				If txtSmtpGroupName.Text <> "" Then
					colGroups.Add(txtSmtpGroupName.Text)
				End If
			End If
			
			' The names must be saved before this call, because ClearDisplay empties
			' txtSmtpGroupName.
			ClearDisplay
			lstSmtpGroup.Items.Clear
			For Each smtpgroup In Servers.SqlManageServer.SmtpGroups
				lstSmtpGroup.Items.Add(smtpgroup.Name)
			Next
			
			If lstSmtpGroup.Items.Count > 0 Then
				If colGroups.Count > 0 Then
					For Each strGroup In colGroups

						' Saved names that the server no longer lists are skipped; each match is
						' selected, which raises SelectedIndexChanged and loads that group's
						' details.
						If lstSmtpGroup.Items.IndexOf(strGroup) <> -1 Then
							lstSmtpGroup.SelectedItem = strGroup
						End If
					next

				Else
					' With nothing to restore, index 0 is selected, so the first group's details
					' load through the change handler.
					lstSmtpGroup.SelectedIndex = 0
				End If		
			End If
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, true)
		End Try
	End Sub
	
	
	''' <summary>
	''' Fills the details for one group. Each row leaves its first column empty and puts the name in
	''' SubItems(1) and the address in SubItems(2); btnRemoveRecipient_Click reads the name back
	''' from SubItems(1).
	''' </summary>
	Private Sub LoadSmtpGroupValues(ByVal strGroupName As String)
		Dim item As ListViewItem
		Dim smtprec As SmtpRecipientSettings
		Try
			ClearDisplay
			
			txtSmtpGroupName.Text = strGroupName
			
			For Each smtprec In Servers.SqlManageServer.SmtpGroups(strGroupName).Recipients
				item = new ListViewItem
				item.SubItems.Add(smtprec.Name)
				item.SubItems.Add(smtprec.Address)
				lstRecipients.Items.Add(item)
			Next
			
			If lstRecipients.Items.Count > 0 Then
				' A width of -2 makes the ListView size the name and address columns to fit both
				' header and content; this is done only when there are rows.
				lstRecipients.Columns(1).Width = -2
				lstRecipients.Columns(2).Width = -2
			End If
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, true)
		End Try
	End Sub
	
	Private Sub ClearDisplay
		Try
			' The details group is disabled here, and in this file only btnNewSmtpGroup_Click
			' enables it again.
			grpSmtpGroupDetails.Enabled = false
			
			txtSmtpGroupName.Text = ""
			txtRecipientName.Text = ""
			txtRecipientEmail.Text = ""
			lstRecipients.Items.Clear
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, true)
		End Try
	End Sub
	
	'************ Recipient button handlers ***********************
	Private Sub btnRemoveRecipient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveRecipient.Click
		Dim item As ListViewItem
		Dim thread As Threading.Thread
		Try
			If lstRecipients.SelectedItems.Count = 0 Then
				Throw New Exception("Select at least one recipient to remove")
			End If
			
			' Each selected row is deleted on the central server first, then passed to its own
			' worker thread for the managed servers.
			For Each item In lstRecipients.SelectedItems
				' Recipients are looked up by name in the group shown on the central server and
				' deleted only if they are found there.
				If Servers.SqlManageServer.SmtpGroups(txtSmtpGroupName.Text).Recipients(item.SubItems(1).Text) IsNot Nothing Then
					Servers.SqlManageServer.SmtpGroups(txtSmtpGroupName.Text).Recipients(item.SubItems(1).Text).Delete
				End If
				Try
					' The worker receives a two-element string array {group, recipient name} that
					' DeleteRecipientUpdate reads by position; if a thread fails to start, this is
					' logged and the loop goes on.
					thread = new Threading.Thread(AddressOf DeleteRecipientUpdate)
					thread.Start(New String() {txtSmtpGroupName.Text, item.SubItems(1).Text})
				Catch ex as Exception
					ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
				End Try				
			Next
			LoadSmtpGroups
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, true)
		End Try
	End Sub
	
	Private Sub DeleteRecipientUpdate(objParam As Object)
		Dim strRecipientGroup As String
		Dim strRecipientName As String
		Dim srvSql As SQLServer
		Try
			' objParam is typed Object, so this indexing relies on late binding to the String
			' array built by btnRemoveRecipient_Click.
			strRecipientGroup = objParam(0)
			strRecipientName = objParam(1)
			For Each srvSql In servers.Servers.Values
				Try
					' AndAlso keeps the recipient lookup from running on a missing group, and the
					' inner Try stops a failing server from skipping the rest.
					If srvSql.SmtpGroups(strRecipientGroup) IsNot Nothing AndAlso srvSql.SmtpGroups(strRecipientGroup).Recipients(strRecipientName) IsNot Nothing Then
						srvSql.SmtpGroups(strRecipientGroup).Recipients(strRecipientName).Delete
					End If
				Catch ex As Exception
					ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
				End Try
			Next
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
		End Try		
	End Sub
	
	Private Sub btnAddRecipient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRecipient.Click
		Dim thread As Threading.Thread
		Try
			' The checks run in order and the first failure's message goes to the outer catch. An
			' email address must be non-blank and then pass VerifyEmailAddr, and all values are
			' trimmed before saving.
			If Trim(txtSmtpGroupName.Text) = "" Then
				Throw New Exception("Invalid SMTP Recipients Group name")
			End If
			
			If Trim(txtRecipientName.Text) = "" Then
				Throw New Exception("Invalid SMTP Recipient Name")
			End If
			
			If Trim(txtRecipientEmail.Text) = "" Then
				Throw New Exception("Invalid SMTP Recipient email address")
			End If
			
			If Not EnterpriseModule.VerifyEmailAddr(Trim(txtRecipientEmail.Text)) Then
				Throw New Exception("Invalid SMTP Recipient email address")
				
			End If
			
			' The arguments are name, address, group. The group may be a new name typed after
			' btnNewSmtpGroup_Click, and LoadSmtpGroups selects it once the server lists it.
			Servers.SqlManageServer.SmtpRecipients.SetRecipient(Trim(txtRecipientName.Text), Trim(txtRecipientEmail.Text), Trim(txtSmtpGroupName.Text))
			
			Try
				thread = new Threading.Thread(AddressOf AddRecipientUpdate)
				' The thread gets the settings read back by name from the group just saved to on the
				' central server, so managed servers receive the values that were stored.
				thread.Start(Servers.SqlManageServer.SmtpGroups(Trim(txtSmtpGroupName.Text)).Recipients(Trim(txtRecipientName.Text)))
			Catch ex As Exception
				' Unlike the delete handlers, a failure to start the thread is rethrown, so the
				' outer catch logs it and the list is not reloaded.
				Throw New Exception("Failed to start recipient syncronization to managed servers (" & ex.Message & ")")
			End Try
			LoadSmtpGroups
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
		End Try
	End Sub
	
	Private Sub AddRecipientUpdate(ByVal objParam As Object)
		Dim recipient As SmtpRecipientSettings
		Dim srvSql As SQLServer
		Try
			recipient = objParam
			For Each srvSql In EnterpriseModule.Servers.Servers.Values
				Try
					' Name, address and group come from the settings object read back from the
					' central server, not from the text boxes, so later edits to the form do not
					' affect the sync.
					srvSql.SmtpRecipients.SetRecipient(recipient.Name, recipient.Address, recipient.Group)
				Catch ex As Exception
					ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
				End Try
			Next
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
		End Try		
	End Sub
	
	Private Sub btnNewSmtpGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewSmtpGroup.Click
		Try
			ClearDisplay()
			If lstSmtpGroup.SelectedItems.Count > 0 Then
				lstSmtpGroup.ClearSelected()
			End If
			grpSmtpGroupDetails.Enabled = True
			txtSmtpGroupName.Focus()
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
		End Try
	End Sub
	
	Private Sub btnDeleteSmtpGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSmtpGroup.Click
		Dim result As DialogResult
		Dim strGroupName As String
		Dim thread As Threading.Thread
		Try
			If lstSmtpGroup.SelectedItems.Count = 0 Then
				Throw New Exception("Please select at least one group to remove")
			End If
			
			' MsgBox returns a MsgBoxResult; comparing it with DialogResult.No works because both
			' enums give No the value 7.
			result = MsgBox("Are you sure you wish to delete all selected SMTP groups?", MsgBoxStyle.YesNo)
			If result = DialogResult.No Then
				Exit Sub
			End If
			
			' Each selected group is deleted centrally and then passed by name to its own
			' DeleteGroupThread.
			For Each strGroupName In lstSmtpGroup.SelectedItems
				If Servers.SqlManageServer.SmtpGroups(strGroupName) IsNot Nothing Then
					Servers.SqlManageServer.SmtpGroups(strGroupName).Delete
				End If
			
			Try
				thread = new Threading.Thread(AddressOf DeleteGroupThread)
				thread.Start(strGroupName)
			Catch ex as Exception
				ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
			End Try
			Next
			
			LoadSmtpGroups
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, true)
		End Try		
	End Sub
	
	Private Sub DeleteGroupThread(objValue As Object)
		Dim strGroupName As String
		Dim srvSql As SQLServer
		Try
			' objValue is the group name string passed by btnDeleteSmtpGroup_Click; a group
			' missing on a server is skipped there.
			strGroupName = objValue
			For Each srvSql In Servers.Servers.Values
				Try
					If srvSql.SmtpGroups(strGroupName) IsNot Nothing Then
						srvSql.SmtpGroups(strGroupName).Delete
					End If
				Catch ex As Exception
					ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
				End Try
			Next
			
		Catch ex as Exception
			ActivityLogger.Exception(ex, me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
		End Try
		
	End Sub
	

End Class
