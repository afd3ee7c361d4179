' Removes each selected database from its server, by detaching it or by deleting it, as a
' progress-reported action built on ezmsActionBase. The constructor fixes the remove type and
' whether to offer a backup. StartExecution then runs a fixed sequence for each selected database:
' optional backup, set OFFLINE, detach all categories of maintenance rules, kill open connections,
' then detach the database or bring it ONLINE and delete it, and finally refresh that server in
' the tree. Each step is bracketed by Start and Finish, so a failed step is reported and the next
' step still runs.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine

Public Class frmActionDbRemove
    Inherits ezmsActionBase

#Region " - ENUM(S) - "
    ''' <summary>
    ''' Member names are shown to the user, because ToString on the chosen value builds the action
    ''' title and the backup prompt, so renaming a member changes that text.
    ''' </summary>
    Public Enum DbRemoveTypeEnum
        DELETE = 0
        DETACH = 1
    End Enum
#End Region

#Region " - MEMBER(S) - "
    Private m_enuDbRemoveType As DbRemoveTypeEnum
    ''' <summary>
    ''' When True, a Yes/No/Cancel backup prompt appears for each database before removal; the
    ''' constructor's optional argument defaults it to True.
    ''' </summary>
    Private m_bolAskBackupBeforeRemove As Boolean
#End Region

#Region " - PROPERTIE(S) - "
    Private ReadOnly Property RemoveType() As DbRemoveTypeEnum
        Get
            Return Me.m_enuDbRemoveType
        End Get
    End Property
#End Region

#Region " - INITIALIZE COMPONENTS - "
    ''' <summary>
    ''' The remove type's name prefixes the title, e.g. DETACH gives the base the title "DETACH
    ''' Database". CheckForIllegalCrossThreadCalls is a shared property, so setting it here turns
    ''' off the check for every control in the application.
    ''' </summary>
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByVal enuDbRemoveType As DbRemoveTypeEnum, Optional ByVal bolAskBackupBeforeRemove As Boolean = True)
        MyBase.New(colSelectedItems, enuDbRemoveType.ToString & " Database")
        'Initialize Designer Components
        Me.InitializeComponent()
        'Allow cross thread calls
        Control.CheckForIllegalCrossThreadCalls = False
        'Form caption modification
        Me.Text = " Executing: " & Me.ActionTitle
        Me.m_bolAskBackupBeforeRemove = bolAskBackupBeforeRemove
        Me.m_enuDbRemoveType = enuDbRemoveType
    End Sub
#End Region

#Region " - METHOD(s) - "
    ''' <summary>
    ''' Selections that are not of type Database are skipped without a report. Answering Cancel
    ''' throws and leaves the loop, so the current database and all remaining ones are left
    ''' untouched; the outer catch reports "OPERATION CANCELLED".
    ''' </summary>
    Protected Overrides Sub StartExecution()
        Try
            'Start execution
            Me.StartAll()
            'Loops troug the selected node collection
            For Each objSelection As TreeSelection In Me.SelectedItems
                'Check for database selection type
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                    'Temp object for database
                    Dim objDb As BelvoNor.Engine.Pro.Database = EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName)
                    'Execute a database backup ?
                    If Me.m_bolAskBackupBeforeRemove Then
                        'Ask the direct question
                        Dim objCheck As MsgBoxResult = MsgBox("Would you like to perform a full backup before you " & Me.RemoveType.ToString & " " & objSelection.DatabaseName & "?" & vbCrLf & vbCrLf & "(BelvoNor Pro will perform a full DATA backup for database " & objSelection.DatabaseName & " to the" & vbCrLf & "default BelvoNor Pro directory which will expire after 1 day)", MsgBoxStyle.YesNoCancel, "BACKUP DATABASE BEFORE " & Me.RemoveType.ToString)
                        'Cancel ?
                        If objCheck = MsgBoxResult.Cancel Then Throw New Exception("OPERATION CANCELLED")
                        'Perform backup of database ?
                        If objCheck = MsgBoxResult.Yes Then
                            ' A failed backup is only reported as a failed step, and the database
                            ' is still taken offline and removed. Expiration = 1 matches the
                            ' one-day expiry stated in the prompt.
                            Me.Start("Performing " & objSelection.DatabaseName & " DATA backup before " & Me.RemoveType.ToString)
                            Try
                                'Execute database backup
                                EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName).DoBackup(New DatabaseBASE.DatabaseBackupSettings With {.Type = DatabaseBASE.BackupTypeEnum.D, .Expiration = 1})
                                'Finish
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        End If
                    End If
                    'Put database in OFFLINE mode
                    Me.Start("Changing " & objSelection.DatabaseName & " status to OFFLINE")
                    ' A failed OFFLINE change is reported, but the rule detach, connection kills
                    ' and removal are still attempted.
                    Try
                        objDb.Properties.Status = DatabasePropertiesBASE.StatusEnum.OFFLINE
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    'Check for existing category rules attached to this database
                    Me.Start("Detaching " & objSelection.DatabaseName & " maintenance rules")
                    Try
                        ' Enum.GetValues yields every RuleCategoryEnum value, which indexes
                        ' RuleAttachment as an Integer. If one category throws, the remaining
                        ' categories are skipped and one failure is reported for the whole step.
                        For Each objCatInt As Integer In [Enum].GetValues(GetType(MaintenanceRule.RuleCategoryEnum))
                            objDb.RuleAttachment(objCatInt).DetachCategoryRules()
                        Next
                        'Finish
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    'Kill all database connections
                    Try
                        ' Each connection gets its own step, so one failed kill does not stop the
                        ' others. The outer Try with an empty Catch covers enumerating
                        ' objDb.Connections, so an error there is not reported and the removal
                        ' continues.
                        For Each objConnection As Connection In objDb.Connections
                            Me.Start("Kill database connection spid " & objConnection.SPID.ToString)
                            Try
                                'Kill the connection
                                objConnection.Kill()
                                'Finish
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        Next
                    Catch ex As Exception

                    End Try
                    'Check for remove type
                    Select Case Me.RemoveType
                        ' DETACH runs while the database is still in the OFFLINE state set above.
                        Case DbRemoveTypeEnum.DETACH
                            Me.Start("Detaching " & objSelection.DatabaseName & " from server " & objSelection.ServerName)
                            Try
                                objDb.Detach()
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        Case DbRemoveTypeEnum.DELETE
                            ' DELETE first sets the database back to ONLINE; a failure here is
                            ' reported and the delete is still attempted.
                            Me.Start("Changing " & objSelection.DatabaseName & " status to ONLINE")
                            Try
                                objDb.Properties.Status = DatabasePropertiesBASE.StatusEnum.ONLINE
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                            'Delete database
                            Me.Start("Deleting " & objSelection.DatabaseName & " from server " & objSelection.ServerName)
                            Try
                                EnterpriseModule.Servers(objSelection.ServerName).DeleteDatabase(objSelection.DatabaseName)
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                    End Select
                    'Refresh treeview (nodes collection ?
                    Try
                        ' Only this selection's server is refreshed. Errors are swallowed so the
                        ' action is not failed after the database is already gone.
                        EnterpriseModule.GlobalTreeServer.TreeServerRefreshSpecific(objSelection.ServerName)
                    Catch ex As Exception

                    End Try
                End If
            Next
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub
#End Region

End Class
