' Validates the backup rule wizard's tabs and keeps its navigation buttons and hints in step with
' what the user enters. Each ValidateTab function checks one tab's fields and throws on the first
' bad value. It catches that exception itself, colours that tab's tool strip and returns False, so
' callers only see a Boolean and the message text is discarded. ValidateControls and VerifyManual
' recompute which controls and which of btnNext and btnFinish are enabled from the current
' checkbox, radio and text state. PopulateTsmManagementClass fills the TSM class list from the
' tree's selected servers, falling back to any server with TSM settings.
Option Explicit On

Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports Aga.Controls.Tree

Imports BelvoNor.Engine.Pro

Partial Public Class ezmsDbBackupRuleWizard
    Inherits ezmsWizardDialog

  ''' <summary>
  ''' Besides returning a result, this updates lblConfirmIndication and its tooltip as a side effect
  ''' whenever encryption is enabled. All failures flag only tabAdvancedOptions.
  ''' </summary>
  Private Function ValidateTabBackupOptions() As Boolean
    Try
      If chkUseEncryption.Checked Then
        ' An empty key clears the confirmation icon and tooltip before failing, so no stale OK or
        ' error mark remains. Comparisons use Trim, so a key of "abc " matches a confirmation of
        ' "abc".
        If Trim(txtEncryptionKey.Text) = "" Then
          lblConfirmIndication.Image = Nothing
          Me.ToolTip1.SetToolTip(lblConfirmIndication, "")
          Throw New Exception("Invalid encryption key")
        End If
        If Trim(txtEncryptionKey.Text) <> Trim(txtEncryptionKeyConfirm.Text) Then
          lblConfirmIndication.Image = My.Resources.icon_error_small
          Me.ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is not confirmed")
          Throw New Exception("Invalid encription key validation")
        Else
          lblConfirmIndication.Image = My.Resources.icon_ok_small
          Me.ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is confirmed")
        End If
      End If

      If numBackupThreads.Value < 1 Then
        Throw New Exception("Invalid thread count")
      End If

      ' Expiration days are checked only while expiration is enabled, so a value of 0 with the box
      ' unchecked passes.
      If chkExpiration.Checked AndAlso numExpiration.Value < 1 Then
        Throw New Exception("Invalid expiration days")
      End If

      If radBackupToTsm.Checked Then
        If Trim(cmbTsmManagementClass.Text) = "" Then
          Throw New Exception("Invalid TSM management class")
        End If
      End If

      Return True
    Catch ex As Exception
      ChangeToolStripColor("tabAdvancedOptions")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Only the text box matching the selected radio is required. If the action is enabled but
  ''' neither radio is checked, the tab still passes.
  ''' </summary>
  Private Function ValidateTabOnFail() As Boolean
    Try
      If chkCommandFailed.Checked Then
        If radTsqlFailed.Checked Then
          If Trim(txtTsqlFailed.Text) = "" Then
            Throw New Exception("Invalid TSQL command")
          End If
        ElseIf radCommandLineFailed.Checked Then
          If Trim(txtCommandLineFailed.Text) = "" Then
            Throw New Exception("Invalid shell command")
          End If
        End If
      End If
      Return True
    Catch ex As Exception
      ChangeToolStripColor("tabOnFailAction")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Mirrors ValidateTabOnFail for the on-success action, flagging tabOnSuccessAction instead.
  ''' </summary>
  Private Function ValidateTabOnSuccess() As Boolean
    Try
      If chkCommandSuccess.Checked Then
        If radTsqlSuccess.Checked Then
          If Trim(txtTsqlSuccess.Text) = "" Then
            Throw New Exception("Invalid TSQL command")
          End If
        ElseIf radCommandLineSuccess.Checked Then
          If Trim(txtCommandLineSuccess.Text) = "" Then
            Throw New Exception("Invalid shell command")
          End If
        End If
      End If
      Return True
    Catch ex As Exception
      ChangeToolStripColor("tabOnSuccessAction")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Rebuilds enabled states from scratch on each event, so the result depends only on current
  ''' control values, not on the order of edits.
  ''' </summary>
  Private Sub ValidateControls(ByVal sender As Object, ByVal e As System.EventArgs) _
  Handles txtCommandLineFailed.TextChanged, txtTsqlFailed.TextChanged, _
  radCommandLineFailed.CheckedChanged, radTsqlFailed.CheckedChanged, _
  txtCommandLineSuccess.TextChanged, txtTsqlSuccess.TextChanged, _
  radCommandLineSuccess.CheckedChanged, radTsqlSuccess.CheckedChanged
    radCommandLineFailed.Enabled = chkCommandFailed.Checked
    radTsqlFailed.Enabled = chkCommandFailed.Checked
    txtTsqlFailed.Enabled = radTsqlFailed.Checked And chkCommandFailed.Checked
    txtCommandLineFailed.Enabled = radCommandLineFailed.Checked And chkCommandFailed.Checked

    radCommandLineSuccess.Enabled = chkCommandSuccess.Checked
    radTsqlSuccess.Enabled = chkCommandSuccess.Checked
    txtTsqlSuccess.Enabled = radTsqlSuccess.Checked And chkCommandSuccess.Checked
    txtCommandLineSuccess.Enabled = radCommandLineSuccess.Checked And chkCommandSuccess.Checked

    btnBrowsFailed.Enabled = radCommandLineFailed.Checked And chkCommandFailed.Checked
    btnBrowsSuccess.Enabled = radCommandLineSuccess.Checked And chkCommandSuccess.Checked

    ' btnNext is computed in two passes, the fail action first and then the success action. Here
    ' any selection other than TSQL is treated as command line. So with the box checked and no
    ' radio selected, an empty command-line box disables Next, while ValidateTabOnFail would pass.
    ' Example: fail uses TSQL with text "x" (Next on), success uses command line with empty text,
    ' and the second pass turns Next off.
    If chkCommandFailed.Checked Then
      If radTsqlFailed.Checked Then
        If Trim(txtTsqlFailed.Text) = "" Then
          btnNext.Enabled = False
        Else
          btnNext.Enabled = True
        End If
      Else
        If Trim(txtCommandLineFailed.Text) = "" Then
          btnNext.Enabled = False
        Else
          btnNext.Enabled = True
        End If
      End If
    Else
      btnNext.Enabled = True
    End If

    ' The empty branch keeps a False from the fail pass, so the success pass cannot re-enable
    ' btnNext.
    If Not btnNext.Enabled Then
    ElseIf chkCommandSuccess.Checked Then
      If radTsqlSuccess.Checked Then
        If Trim(txtTsqlSuccess.Text) = "" Then
          btnNext.Enabled = False
        Else
          btnNext.Enabled = True
        End If
      Else
        If Trim(txtCommandLineSuccess.Text) = "" Then
          btnNext.Enabled = False
        Else
          btnNext.Enabled = True
        End If
      End If
    Else
      btnNext.Enabled = True
    End If

  End Sub

  ''' <summary>
  ''' Finish is disabled only when a manual location is chosen with blank text. Any other selection,
  ''' including neither radio checked, enables Finish and restores the tab's colour.
  ''' </summary>
  Private Sub VerifyManual()
    If radBackupLocationManual.Checked Then
      If Trim(txtBackupLocation.Text) = "" Then
        btnFinish.Enabled = False
        ChangeToolStripColor("tabBackupLocation")
      Else
        btnFinish.Enabled = True
        ChangeToolStripColorToDefualt("tabBackupLocation")
      End If
    ElseIf radBackupLocationDefault.Checked Then
      btnFinish.Enabled = True
      ChangeToolStripColorToDefualt("tabBackupLocation")
    Else
      btnFinish.Enabled = True
      ChangeToolStripColorToDefualt("tabBackupLocation")
    End If
  End Sub

  ''' <summary>
  ''' Opens the advanced options as a modal dialog owned by the wizard. Any exception is logged
  ''' instead of propagating to the event loop.
  ''' </summary>
  Private Sub btnAdvancedOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvancedOptions.Click
    Try
      AdvancedBackupOptions.ShowDialog(Me)
    Catch ex As Exception
      ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
    End Try
  End Sub

  Private Sub chkSequential_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSequential.MouseEnter
    ' This help text stays in lblRemarks only while the pointer is over the checkbox and is
    ' cleared on MouseLeave.
    lblRemarks.Text = "By checking this option a single job will be created with multiple steps, (sequential running, one after the other) (Single job option reduces server's workload). Unchecking this option will create a job for each database. Multiple jobs reduces overall backup time.  "
  End Sub

  Private Sub chkSequential_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSequential.MouseLeave
    lblRemarks.Text = ""
  End Sub

#Region "TSM Load Levels and Classes"

  ''' <summary>
  ''' Returns True only when at least one class was loaded and one selected, and False on no classes
  ''' or any outer error.
  ''' </summary>
  Private Function PopulateTsmManagementClass() As Boolean
    Try
      cmbTsmManagementClass.Items.Clear()

      ' The Collection is keyed by server name, so Contains skips servers selected more than once
      ' and blank names are ignored.
      Dim DistinctServers As New Microsoft.VisualBasic.Collection

      For Each MyItem As TreeSelection In GlobalTreeServer.SelectedItems
        If MyItem.ServerName <> "" AndAlso DistinctServers.Contains(MyItem.ServerName) = False Then
          DistinctServers.Add(MyItem.ServerName, MyItem.ServerName)
        End If
      Next

      ' Classes come from the first distinct selected server that has TSM settings, and Exit For
      ' stops after that server. If enumeration throws partway through, the names already added
      ' stay and the next server is tried.
      For Each MyServer As String In DistinctServers
        If Servers(MyServer).TsmSettings.HasSettings Then
          Try
            For Each TsmClassItem As BelvoNor.Engine.Pro.TsmManagementClass In Servers(MyServer).TsmSettings.ManagementClass
              cmbTsmManagementClass.Items.Add(TsmClassItem.Name)
            Next
            Exit For
          Catch ex As Exception
          End Try
        End If
      Next

      ' Falls back to every registered server, with the same first-success rule, when no selected
      ' server supplied a class.
      If cmbTsmManagementClass.Items.Count = 0 Then
        For Each CurrServer As SQLServer In Servers.Servers.Values
          If CurrServer.TsmSettings.HasSettings Then
            Try
              For Each TsmClassItem As BelvoNor.Engine.Pro.TsmManagementClass In CurrServer.TsmSettings.ManagementClass
                cmbTsmManagementClass.Items.Add(TsmClassItem.Name)
              Next
              Exit For
            Catch ex As Exception
            End Try
          End If
        Next
      End If

      If cmbTsmManagementClass.Items.Count > 0 Then
        ' Prefers "STANDARD" when present, otherwise selects the first loaded class.
        If cmbTsmManagementClass.Items.Contains("STANDARD") Then
          cmbTsmManagementClass.SelectedItem = "STANDARD"
        Else
          cmbTsmManagementClass.SelectedIndex = 0
        End If
      Else
        Return False
      End If

      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

#End Region

#Region "Form Initialization"

  ''' <summary>
  ''' Both radios share this handler, so toggling either one re-evaluates the group. The VDI options
  ''' are usable only while virtual device backup is selected.
  ''' </summary>
  Private Sub radBackupNativeVDI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBackupNative.CheckedChanged, radBackupVirtualDevice.CheckedChanged
    grpVirtualDeviceOptions.Enabled = radBackupVirtualDevice.Checked
  End Sub

#End Region

  Private Sub chkIncludeDateAndTime_MouseHover(sender As Object, e As System.EventArgs) Handles chkIncludeDateAndTime.MouseHover
    Try
      ' The tooltip is assigned on each hover rather than once, and any failure is silently
      ' ignored.
      ToolTip2.SetToolTip(chkIncludeDateAndTime, "When you select NOT to include date and time values (the backup " &
                                                  vbCrLf & "file name will be the same) and will be OVERRIDEN on every backup. " &
                                                  vbCrLf & "Note that you CANNOT use expiration with this option. " &
                                                  vbCrLf & "(* This option is mostly used for DRP solutions)")
    Catch ex As Exception

    End Try
  End Sub

  Private Sub lnkEditDefaultLocation_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkEditDefaultLocation.LinkClicked
    Try
      ' Using disposes the settings form as soon as its modal session ends.
      Using MyForm As New frmServerSettings("Backup Settings")
        MyForm.ShowDialog(Me)
      End Using
    Catch ex As Exception
      ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
    End Try
  End Sub
End Class
