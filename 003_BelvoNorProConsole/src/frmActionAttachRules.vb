' Progress window that applies the rule checkboxes from four panels to every database selected in
' the tree. For each rule line, Checked attaches the rule to each selected database, Unchecked
' detaches it, and Indeterminate leaves every database as it is. StartExecution walks the panels
' in a fixed order: properties, backup, optimization, user-defined. Each attach or detach is its
' own reported step, and some rule categories are refused for the master, msdb and tempdb
' databases.
Imports System.Data.SqlClient
Imports BelvoNor.Core.Globals
Imports BelvoNor.Templates
Imports BelvoNor.Library
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Pro.MaintenanceRule
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base


Public Class frmActionAttachRules
    Inherits ezmsActionBase

    Private m_pnlPropertiesRules As Panel
    Private m_pnlBackupRules As Panel
    Private m_pnlOptimizationRules As Panel
    Private m_pnlUserRules As Panel


    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByRef pnlPropertiesRules As Panel, ByRef pnlBackupRules As Panel, ByRef pnlOptimizationRules As Panel, ByRef pnlUserRules As Panel)
        MyBase.New(colSelectedItems, "Attach Database Maintenance Rules")

        InitializeComponent()

        ' CheckForIllegalCrossThreadCalls is Shared, so this turns the cross-thread check off for
        ' every control in the process, not just this form.
        Control.CheckForIllegalCrossThreadCalls = False

        Me.Text = " Executing: " & ActionTitle
        m_pnlPropertiesRules = pnlPropertiesRules
        m_pnlBackupRules = pnlBackupRules
        m_pnlOptimizationRules = pnlOptimizationRules
        m_pnlUserRules = pnlUserRules
    End Sub

    Private ReadOnly Property PanelProperties() As Panel
        Get
            Return m_pnlPropertiesRules
        End Get
    End Property

    Private ReadOnly Property PanelBackup() As Panel
        Get
            Return m_pnlBackupRules
        End Get
    End Property

    Private ReadOnly Property PanelOptimization() As Panel
        Get
            Return m_pnlOptimizationRules
        End Get
    End Property

    Private ReadOnly Property PanelUser() As Panel
        Get
            Return m_pnlUserRules
        End Get
    End Property

    ''' <summary>
    ''' StartAll opens the overall run and FinishAll in the Finally always closes it, even when a
    ''' panel throws. An exception that escapes AttachPanelRules ends the remaining panels and is
    ''' reported through Finish.
    ''' </summary>
    Protected Overloads Overrides Sub StartExecution()
        Try
            Try
                StartAll()

                AttachPanelRules(PanelProperties, RuleCategoryEnum.Properties)
                AttachPanelRules(PanelBackup, RuleCategoryEnum.Backup)
                AttachPanelRules(PanelOptimization, RuleCategoryEnum.Optimization)
                AttachPanelRules(PanelUser, RuleCategoryEnum.UserDefined)
            Catch ex As Exception
                Finish(False, ex.Message)
            End Try
        Finally
            FinishAll()
        End Try
    End Sub

    ''' <summary>
    ''' Visits the direct child controls of the panel and handles only those whose type is exactly
    ''' usrRuleLine; derived types and other controls are ignored. The category decides which
    ''' attachment collection of each database is used.
    ''' </summary>
    Private Sub AttachPanelRules(ByRef pnlContent As Panel, ByVal enuCategory As RuleCategoryEnum)
        For Each objControl As Control In pnlContent.Controls
            If objControl.GetType Is GetType(usrRuleLine) Then
                Select Case CType(objControl, usrRuleLine).RuleCheck
                    Case CheckState.Checked
                        For Each objSelection As TreeSelection In SelectedItems
                            Try
                                Dim objDatabase As Database = EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName)
                                ' Databases without an attachment collection for this category are
                                ' skipped silently, and no step is reported for them.
                                If Not objDatabase.RuleAttachment(enuCategory) Is Nothing Then
                                    Start("Attaching """ & CType(objControl, usrRuleLine).RuleName & """ to " & objSelection.DatabaseName & " (" & objSelection.ServerName & ")")

                                    Try
                                        ' Names are lower-cased before comparing, so "Master" and
                                        ' "MASTER" match too. On attach, only property rules are
                                        ' refused for these three databases.
                                        If objDatabase.Name.ToLower = "master" Or objDatabase.Name.ToLower = "msdb" Or objDatabase.Name.ToLower = "tempdb" Then
                                            Select Case enuCategory
                                                Case RuleCategoryEnum.Properties
                                                    Throw New Exception("Property rules cannot be applied to system databases")
                                            End Select
                                        End If

                                        objDatabase.RuleAttachment(enuCategory).Attach(CType(objControl, usrRuleLine).RuleName)
                                        Finish(True)
                                    Catch ex As Exception
                                        Finish(False, ex.Message)
                                    End Try
                                End If
                            Catch ex As Exception
                                ' Failures to find the server or database for a selection go to
                                ' ActivityLogger, not to the window, and the loop moves on to the
                                ' next selection.
                                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                            End Try
                        Next

                    Case CheckState.Indeterminate
                        ' do nothing

                    Case CheckState.Unchecked
                        For Each objSelection As TreeSelection In SelectedItems
                            Try
                                Dim objDatabase As Database = EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName)
                                ' Only rules currently attached to the database produce a removal
                                ' step. When the category has no attachment collection, the Item
                                ' call throws and the error is logged at the Catch below.
                                If Not objDatabase.RuleAttachment(enuCategory).Item(CType(objControl, usrRuleLine).RuleName) Is Nothing Then
                                    Start("Removing """ & CType(objControl, usrRuleLine).RuleName & """ from " & objSelection.DatabaseName & " (" & objSelection.ServerName & ")")

                                    Try
                                        ' On detach, both property and optimization rules are
                                        ' refused for the three system databases, while backup and
                                        ' user-defined rules go ahead.
                                        If objDatabase.Name.ToLower = "master" Or objDatabase.Name.ToLower = "msdb" Or objDatabase.Name.ToLower = "tempdb" Then
                                            Select Case enuCategory
                                                Case RuleCategoryEnum.Properties, RuleCategoryEnum.Optimization
                                                    Throw New Exception(enuCategory.ToString & " rules from cannot be applied to system databases")
                                            End Select
                                        End If

                                        If Not objDatabase.RuleAttachment(enuCategory).Item(CType(objControl, usrRuleLine).RuleName) Is Nothing Then
                                            objDatabase.RuleAttachment(enuCategory).Item(CType(objControl, usrRuleLine).RuleName).Detach()
                                        Else
                                            ' This branch detaches through the server's rule for
                                            ' the category, passing the database name instead of
                                            ' going through the attachment item.
                                            EnterpriseModule.Servers(objSelection.ServerName).MaintenanceRules(enuCategory).Rule(CType(objControl, usrRuleLine).RuleName).DetachJob(objSelection.DatabaseName)
                                        End If

                                        Finish(True)
                                    Catch ex As Exception
                                        Finish(False, ex.Message)
                                    End Try
                                End If
                            Catch ex As Exception
                                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                            End Try
                        Next

                End Select
            End If
        Next
    End Sub

End Class
