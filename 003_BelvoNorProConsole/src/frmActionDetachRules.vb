''' <summary>
''' Removes maintenance rules from every selected database, taking the rule names from the
''' usrRuleLine controls found on four panels supplied by the caller. The constructor only keeps
''' references to the panels. The StartExecution override then passes each panel with its rule
''' category to DetachPanelRules, in the fixed order properties, backup, optimization, user-defined.
''' For each rule line and each selected item, an attached rule is detached and reported through a
''' Start/Finish pair. A rule without an attachment only has its job detached on the server, and any
''' error there is logged, not reported. StartAll and FinishAll bracket the whole run, and FinishAll
''' runs even after an exception.
''' </summary>
Public Class frmActionDetachRules
    Inherits ezmsActionBase

    Dim m_pnlPropertiesRules As Panel
    Dim m_pnlBackupRules As Panel
    Dim m_pnlOptimizationRules As Panel
    Dim m_pnlUserRules As Panel

    ''' <summary>
    ''' The panels' Controls are read only at execution time, so whatever rule lines they hold then
    ''' are the ones processed.
    ''' </summary>
    Sub New(ByRef colSelectedItems As TreeSelectionCollection, _
            ByRef pnlPropertiesRules As Panel, _
            ByRef pnlBackupRules As Panel, _
            ByRef pnlOptimizationRules As Panel, _
            ByRef pnlUserRules As Panel)

        ' This call is required by the Windows Form Designer.
        MyBase.New(colSelectedItems, "Remove Maintenance Rules", False, False, True)
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & MyBase.ActionTitle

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

    Protected Overrides Sub StartExecution()
        ' DetachPanelRules catches failures per rule and selection, so only errors outside those
        ' blocks, such as a Nothing panel, reach the Catch below, and they skip the remaining
        ' categories.
        Try
            StartAll()
            'Property Rules
            DetachPanelRules(Me.PanelProperties, Engine.Pro.MaintenanceRule.RuleCategoryEnum.Properties)
            DetachPanelRules(Me.PanelBackup, Engine.Pro.MaintenanceRule.RuleCategoryEnum.Backup)
            DetachPanelRules(Me.PanelOptimization, Engine.Pro.MaintenanceRule.RuleCategoryEnum.Optimization)
            DetachPanelRules(Me.PanelUser, Engine.Pro.MaintenanceRule.RuleCategoryEnum.UserDefined)
        catch ex as Exception
            Finish(False, ex.Message)
        finally
            FinishAll()
        end try
    End Sub
    Private Sub DetachPanelRules(ByRef pnlContent As Panel, ByVal enuCategory As Engine.Pro.MaintenanceRule.RuleCategoryEnum)
        Dim ctl As Control
        For Each ctl In pnlContent.Controls
            ' The type must match exactly, so labels, other controls and subclasses of usrRuleLine
            ' are ignored.
            If ctl.GetType Is GetType(usrRuleLine) Then
                For Each OneSelection As TreeSelection In Me.SelectedItems
                    Try
                        ' A missing server or database makes this lookup throw into the outer
                        ' Catch, which logs the error and moves on to the next selection; an
                        ' unattached rule returns Nothing and takes the Else path.
                        If EnterpriseModule.Servers(OneSelection.ServerName).Databases()(OneSelection.DatabaseName).RuleAttachment(enuCategory).Item(CType(ctl, usrRuleLine).RuleName) IsNot Nothing Then
                            Start("Removing """ & CType(ctl, usrRuleLine).RuleName & """ from " & OneSelection.DatabaseName & " (" & OneSelection.ServerName & ")")
                            Try
                                EnterpriseModule.Servers(OneSelection.ServerName).Databases()(OneSelection.DatabaseName).RuleAttachment(enuCategory).Item(CType(ctl, usrRuleLine).RuleName).Detach()
                                Finish(True)
                            Catch ex As Exception
                                Finish(False, ex.Message)
                            End Try
                        Else
                            ' No Start/Finish pair is opened here, so this job detach never shows
                            ' as a step and its failures appear only in the activity log.
                            Try
                                EnterpriseModule.Servers(OneSelection.ServerName).MaintenanceRules(enuCategory).Rule(CType(ctl, usrRuleLine).RuleName).DetachJob(OneSelection.DatabaseName)
                            Catch exJob As Exception
                                EnterpriseModule.ActivityLogger.Exception(exJob, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                            End Try
                        End If
                    Catch exx As Exception
                        EnterpriseModule.ActivityLogger.Exception(exx, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next

            End If
        Next
    End Sub
End Class
