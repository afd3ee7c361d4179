' Drives the console's maintenance-rule wizards and one-off database actions. Each public opener
' shows a modal dialog. The dialog is prefilled for a new rule when the name is empty, or for the
' existing rule of that name. On OK a private worker either creates the rule on
' EnterpriseModule.Servers.SqlManageServer, or copies the dialog's values onto the existing rule
' and re-attaches it through EnterpriseModule.ReAttachRule. The same strRuleName must go unchanged
' from opener to worker, since its emptiness alone decides create or edit. The action openers turn
' dialog settings into action forms for the selected tree items, owned by the form given to the
' constructor.
Option Strict Off
Option Explicit On 

Imports System.ComponentModel
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

''' <summary>
''' Every opener reads the current rules from EnterpriseModule.Servers.SqlManageServer at the moment
''' it runs, so one instance can serve any number of wizard runs. Of its own fields, the shown
''' methods read only the owner form.
''' </summary>
Public Class ezsmWizard

    ''' <summary>
    ''' Owner form, set once by the constructor and read through Sender. ShowDialog(Sender) and
    ''' Show(Sender) use it so that action forms and the defaults wizard are owned by the window
    ''' that created this object.
    ''' </summary>
    Private m_frmSender As Form
    Private m_colDialogs As Collection
    Private m_enuCategory As RuleCategoryEnum
    ''' <summary>
    ''' Returns m_enuCategory as stored. Its type is the nested RuleCategoryEnum below, not
    ''' MaintenanceRule.RuleCategoryEnum, which the rule collections and EditMaintenanceRule use.
    ''' </summary>
    <Description("Rule category (BACKUP|OPTIMIZATION|PROPERTIES|USER_DEFINED)")> ReadOnly Property Category() As RuleCategoryEnum
        Get
            Return m_enuCategory
        End Get
    End Property

    ''' <summary>
    ''' The form is only stored; the constructor never assigns to the caller's variable, so ByRef
    ''' has no effect on it here.
    ''' </summary>
    Sub New(ByRef frmSender As Form)
        m_frmSender = frmSender
    End Sub
    Private ReadOnly Property Sender() As Form
        Get
            Return m_frmSender
        End Get
    End Property
    ''' <summary>
    ''' Explicit values 0 to 3 for the four categories named in the Category description. This enum
    ''' is the type of Category only; no shown method passes its values to the rule collections.
    ''' </summary>
    Enum RuleCategoryEnum
        PROPERTIES = 0
        BACKUP = 1
        OPTIMIZATION = 2
        USER_DEFINED = 3

    End Enum

#Region "DESIGNER"
    ''' <summary>
    ''' Opens the backup wizard. An empty strRuleName means a new rule; any other value is the name
    ''' of an existing backup rule, and in that case the objEditRule argument is replaced by the
    ''' looked-up rule. This method has no Try block, so a failing lookup or dialog constructor
    ''' throws to the caller; through EditMaintenanceRule, that handler logs it.
    ''' </summary>
    Public Sub NewBackUpRule(Optional ByVal strRuleName As String = "", Optional ByVal objEditRule As MaintenanceRule = Nothing)
        Dim strDlgTitle, strNewRuleName, strNewRuleSuffix, strTitle, strMnghtRuleDescription As String
        strTitle = ""
        strMnghtRuleDescription = ""
        ' The emptiness of strRuleName is the only switch between create and edit. The same value
        ' is forwarded to BackupRuleWizard below, which branches on it again.
        If strRuleName = "" Then
            strNewRuleName = ""
            strNewRuleName = "MyRule"
            Dim num1 As Integer = 1
            ' Proposes the next free "MyRuleN" number. num1 rises by one only when the first 7
            ' characters of the current rule's name equal "MyRule" plus num1, so the result
            ' depends on enumeration order. Example: rules "MyRule1: Backup" then "MyRule2:
            ' Backup" give 1→2→3, and the title becomes "MyRule3: Backup". With the same rules met
            ' in reverse order, the count stops at 2.
            For Each mnt As MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.BACKUP)
                If Strings.Left(mnt.Name, 7) = (strNewRuleName & num1.ToString) Then num1 += 1
            Next
            ' The proposed title is passed to the dialog as a starting value; the rule is created
            ' under whatever name the dialog later returns in RuleName.
            strTitle = strNewRuleName & num1.ToString & ": Backup"
            strDlgTitle = "New Backup Maintenance Rule Wizard"
            strNewRuleSuffix = "B"
            strMnghtRuleDescription = "Database backup"
        Else
            ' The existing rule's suffix and description seed the dialog, so edit mode starts from
            ' stored values instead of the new-rule defaults.
            objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.BACKUP).Rule(strRuleName)
            strTitle = strRuleName
            strDlgTitle = "Edit Backup Maintenance Rule Wizard"
            strNewRuleSuffix = objEditRule.RuleSuffix
            strMnghtRuleDescription = objEditRule.Description
        End If

        ' The dialog title is passed in two argument positions, followed by the edit rule, the
        ' proposed title, the suffix and a default schedule. The default schedule is weekly on
        ' Sunday, starting at today's date as returned by TranslateDateToInteger. It differs from
        ' the optimization default only in the argument 210000, where that default has 40000. In
        ' edit mode the dialog also receives objEditRule.
        Dim myDialog2 As ezmsDbBackupRuleWizard = New ezmsDbBackupRuleWizard(False, strDlgTitle, strDlgTitle, False, objEditRule, strTitle, strNewRuleSuffix, "", New SqlJobSchedule(SqlJobSchedule.WeekDaysEnum.Sun, SqlJobSchedule.RecurrrencyTypeEnum.Weekly, 1, 0, 0, 0, CInt(EnterpriseModule.TranslateDateToInteger(Now)), 99991231, 210000, 235959))
        ' Only OK continues; any other result leaves the server rules untouched.
        If myDialog2.ShowDialog = DialogResult.OK Then
            BackupRuleWizard(myDialog2, strRuleName)
        End If
    End Sub


    ''' <summary>
    ''' Applies a confirmed backup dialog. The objWizard properties are the only source of rule
    ''' settings used below; the edit branch only needs the existing rule object. Inner Try blocks
    ''' report failures to the user in a message box, while the outer handler logs anything raised
    ''' outside them.
    ''' </summary>
    Private Sub BackupRuleWizard(ByRef objWizard As ezmsDbBackupRuleWizard, Optional ByVal strRuleName As String = "")
        Try
            Dim strDlgTitle, strNewRuleName, strNewRuleSuffix, strTitle, strMnghtRuleDescription As String
            strTitle = ""
            strMnghtRuleDescription = ""
            Dim objEditRule As MaintenanceRule = Nothing
            If strRuleName = "" Then
                strNewRuleName = ""
                strNewRuleName = "MyRule"
                Dim num1 As Integer = 1
                For Each mnt As MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.BACKUP)
                    If Strings.Left(mnt.Name, 7) = (strNewRuleName & num1.ToString) Then num1 += 1
                Next
                strTitle = strNewRuleName & num1.ToString & ": Backup"
                strDlgTitle = "New Backup Maintenance Rule Wizard"
                strNewRuleSuffix = "BK"
                strMnghtRuleDescription = "Database backup"
            Else
                ' Fetches the rule again by name, after the dialog has closed. This object is the
                ' one the update branch below mutates and then re-attaches.
                objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.BACKUP).Rule(strRuleName)
                strTitle = strRuleName
                strDlgTitle = "Edit Backup Maintenance Rule Wizard"
                strNewRuleSuffix = objEditRule.RuleSuffix
                strMnghtRuleDescription = objEditRule.Description
            End If

            ' Same switch as in NewBackUpRule: an empty name creates, any other name updates. The
            ' two methods must be called with the same value for the dialog's edit/new mode to
            ' match the action taken.
            If strRuleName = "" Then
                'New Backup rule to attach
                Try
                    ' Creates the rule from the dialog's name, suffix and schedule, plus a new
                    ' backup action holding every backup setting in constructor order. The empty
                    ' strings sit in the positions matching SuccessDatabase and FailDatabase,
                    ' which the edit branch also clears to "". The rule's success and failure
                    ' commands and types follow, then SequentialRule.
                    EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.BACKUP).NewRule(objWizard.RuleName, _
                                                                                                                                      objWizard.RuleSuffix, _
                                                                                                                                      objWizard.Schedule, _
                                                                                                                                      New MaintenanceRuleActionBackup(EnterpriseModule.Servers.SqlManageServer, Nothing, _
                                                                                                                                                                      objWizard.BackupType, _
                                                                                                                                                                      objWizard.BackupLocation, _
                                                                                                                                                                      objWizard.TTL, _
                                                                                                                                                                      objWizard.EncryptionKey, _
                                                                                                                                                                      objWizard.FtpLocation, _
                                                                                                                                                                      objWizard.CopyLocation, _
                                                                                                                                                                      objWizard.BlockSize, _
                                                                                                                                                                      objWizard.BufferCount, _
                                                                                                                                                                      objWizard.MaxTransferSize, _
                                                                                                                                                                      objWizard.CompressionLevel, _
                                                                                                                                                                      objWizard.NumberOfThreads, _
                                                                                                                                                                      objWizard.BackupTo, _
                                                                                                                                                                      objWizard.TsmManagementClass, _
                                                                                                                                                                      objWizard.IncludeDateAndTimeInName),
                                                                                                                                      "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)
                    ' Reached only if NewRule returned without throwing.
                    MsgBox("Maintenance Backup Rule (" & objWizard.RuleName & ") was SUCCESSFULLY created", MsgBoxStyle.Information)
                Catch ex As Exception
                    ' Creation failures are shown to the user, not logged; the outer handler is
                    ' not reached for them.
                    MsgBox("FAILED to create rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                              & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try

            Else
                'Update a currently attached backup rule      
                Try

                    ' The edit branch never assigns a name. A name changed in the dialog therefore
                    ' does not rename the rule; it only appears in the messages below.
                    objEditRule.RuleSuffix = objWizard.RuleSuffix
                    objEditRule.SequentialRule = objWizard.SequentialRule

                    ' The schedule is replaced, and the existing backup action is updated in place
                    ' through SetValues with the same fourteen settings, in the same order, as the
                    ' create branch's constructor. A new setting must be added to both calls.
                    objEditRule.SetSchedule(objWizard.Schedule)
                    objEditRule.ActionBackup.SetValues(objWizard.BackupType, _
                                                           objWizard.BackupLocation, _
                                                           objWizard.TTL, _
                                                           objWizard.EncryptionKey, _
                                                           objWizard.FtpLocation, _
                                                           objWizard.CopyLocation, _
                                                           objWizard.BlockSize, _
                                                           objWizard.BufferCount, _
                                                           objWizard.MaxTransferSize, _
                                                           objWizard.CompressionLevel, _
                                                           objWizard.NumberOfThreads, _
                                                           objWizard.BackupTo, _
                                                           objWizard.TsmManagementClass, _
                                                           objWizard.IncludeDateAndTimeInName)

                    ' Success and failure handling is copied field by field. Both database fields
                    ' are set to "", matching the empty arguments used when creating.
                    objEditRule.SuccessCommand = objWizard.ActionCommandSuccess
                    objEditRule.SuccessType = objWizard.ActionTypeSuccess
                    objEditRule.SuccessDatabase = ""
                    objEditRule.FailCommand = objWizard.ActionCommandFailed
                    objEditRule.FailType = objWizard.ActionTypeFailed
                    objEditRule.FailDatabase = ""

                    'Refresh all attached databases originally attached to the rule
                    MsgBox("Maintenance Backup Rule (" & objWizard.RuleName & ") was SUCCESSFULLY modified" & Chr(13) & Chr(10) & _
                             "(The rule will now be re-attached to all currently attached databases)", MsgBoxStyle.Information)
                    ' Re-attachment runs after every field has been written, so attached databases
                    ' receive the final state. The success box is shown first, so if ReAttachRule
                    ' throws, the user sees the success message followed by the failure message.
                    EnterpriseModule.ReAttachRule(objEditRule)
                Catch ex As Exception
                    MsgBox("FAILED to modify rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                                           & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try


            End If

        Catch ex As Exception
            ' Logs the exception with this class's name and the current method's name as its
            ' source.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the property-rule wizard with the same create/edit rule as the backup opener. This
    ''' method wraps everything in Try, so a failing lookup is logged here instead of propagating.
    ''' </summary>
    Public Sub NewRuleWizard(Optional ByVal strRuleName As String = "", Optional ByVal objEditRule As MaintenanceRule = Nothing)
        Try
            Dim strDlgTitle, strNewRuleName, strNewRuleSuffix, strTitle, strMnghtRuleDescription As String
            strTitle = ""
            strNewRuleSuffix = ""
            strMnghtRuleDescription = ""

            If strRuleName = "" Then
                strNewRuleName = ""
                strNewRuleName = "MyRule"
                Dim num1 As Integer = 1
                ' Same numbering scheme as the backup wizard, counted over property rules.
                ' Example: one rule named "MyRule1: Prop" yields "MyRule2: Prop".
                For Each mnt As MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.PROPERTIES)
                    If Strings.Left(mnt.Name, 7) = (strNewRuleName & num1.ToString) Then num1 += 1
                Next
                strTitle = strNewRuleName & num1.ToString & ": Prop"
                strDlgTitle = "New Property Rule Wizard"
                strNewRuleSuffix = "PROP"
                strMnghtRuleDescription = "Database Properties"
            Else
                objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.PROPERTIES).Rule(strRuleName)
                strTitle = strRuleName
                strDlgTitle = "Edit Property Rule Wizard"
                strNewRuleSuffix = objEditRule.RuleSuffix
                strMnghtRuleDescription = objEditRule.Description
            End If
            ' For a new rule the dialog gets the proposed title and the suffix "PROP"; in edit
            ' mode it gets the stored suffix. The description is not passed to this dialog.
            Dim myDialog As ezmsPropertiesRule = New ezmsPropertiesRule(False, strDlgTitle, strDlgTitle, False, objEditRule, strTitle, strNewRuleSuffix, "")

            If myDialog.ShowDialog = DialogResult.OK Then
                ' Only a dialog returning Category PROPERTIES reaches the worker; with any other
                ' category, OK ends with no change.
                Select Case myDialog.Category
                    Case ezmsPropertiesRule.RuleCategoryEnum.PROPERTIES
                        PropertyRuleWizard(myDialog, strRuleName)
                End Select
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a confirmed properties dialog, creating or updating according to strRuleName as
    ''' passed by NewRuleWizard.
    ''' </summary>
    Private Sub PropertyRuleWizard(ByRef objWizard As ezmsPropertiesRule, Optional ByVal strRuleName As String = "")
        Try
            Dim objEditRule As MaintenanceRule = Nothing
            If strRuleName = "" Then
                'New Property rule to attach

                Try
                    ' Builds a properties action with a third argument of 0. It then copies the
                    ' dialog's twenty database properties one by one; the edit branch passes the
                    ' same twenty, in the same order, to UpdateProperties. A property added to one
                    ' path must be added to the other.
                    Dim objNewMaintPropAction As MaintenanceRuleActionProperties = New MaintenanceRuleActionProperties(EnterpriseModule.Servers.SqlManageServer, Nothing, 0)
                    objNewMaintPropAction.Properties.Status = objWizard.DatabaseProperties.Status
                    objNewMaintPropAction.Properties.Recovery = objWizard.DatabaseProperties.Recovery
                    objNewMaintPropAction.Properties.UserAccess = objWizard.DatabaseProperties.UserAccess
                    objNewMaintPropAction.Properties.Updateability = objWizard.DatabaseProperties.Updateability
                    objNewMaintPropAction.Properties.AutoClose = objWizard.DatabaseProperties.AutoClose
                    objNewMaintPropAction.Properties.AutoCreateStatistics = objWizard.DatabaseProperties.AutoCreateStatistics
                    objNewMaintPropAction.Properties.AutoShrink = objWizard.DatabaseProperties.AutoShrink
                    objNewMaintPropAction.Properties.AutoUpdateStatistics = objWizard.DatabaseProperties.AutoUpdateStatistics
                    objNewMaintPropAction.Properties.RecursiveTriggersEnabled = objWizard.DatabaseProperties.RecursiveTriggersEnabled
                    objNewMaintPropAction.Properties.TornPageDetectionEnabled = objWizard.DatabaseProperties.TornPageDetectionEnabled
                    objNewMaintPropAction.Properties.CloseCursorsOnCommit = objWizard.DatabaseProperties.CloseCursorsOnCommit
                    objNewMaintPropAction.Properties.LocalCursorDefault = objWizard.DatabaseProperties.LocalCursorDefault
                    objNewMaintPropAction.Properties.AnsiNullDefault = objWizard.DatabaseProperties.AnsiNullDefault
                    objNewMaintPropAction.Properties.AnsiNullsEnabled = objWizard.DatabaseProperties.AnsiNullsEnabled
                    objNewMaintPropAction.Properties.AnsiPaddingEnabled = objWizard.DatabaseProperties.AnsiPaddingEnabled
                    objNewMaintPropAction.Properties.AnsiWarningsEnabled = objWizard.DatabaseProperties.AnsiWarningsEnabled
                    objNewMaintPropAction.Properties.ArithmeticAbortEnabled = objWizard.DatabaseProperties.ArithmeticAbortEnabled
                    objNewMaintPropAction.Properties.NullConcat = objWizard.DatabaseProperties.NullConcat
                    objNewMaintPropAction.Properties.NumericRoundAbortEnabled = objWizard.DatabaseProperties.NumericRoundAbortEnabled
                    objNewMaintPropAction.Properties.QuotedIdentifiersEnabled = objWizard.DatabaseProperties.QuotedIdentifiersEnabled

                    ' NewRuleProp receives only the name, the action and an empty string. The
                    ' dialog's RuleSuffix is applied only when editing.
                    EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.PROPERTIES).NewRuleProp(objWizard.RuleName, _
                                                                                                                                      objNewMaintPropAction, _
                                                                                                                                      "")
                    MsgBox("User-Defined Maintenance Rule (" & objWizard.RuleName & ") was SUCCESSFULLY created", MsgBoxStyle.Information)

                Catch ex As Exception
                    MsgBox("FAILED to create rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                                & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try
            Else
                Try
                    ' The rule is looked up inside the inner Try, so a lookup failure appears as a
                    ' "FAILED to modify" message and is not logged.
                    objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.PROPERTIES).Rule(strRuleName)
                    objEditRule.RuleSuffix = objWizard.RuleSuffix
                    ' Arguments are positional; their order must match UpdateProperties' parameter
                    ' list exactly, or values land in the wrong settings.
                    objEditRule.ActionProperties.UpdateProperties( _
                                        objWizard.DatabaseProperties.Status, _
                                        objWizard.DatabaseProperties.Recovery, _
                                        objWizard.DatabaseProperties.UserAccess, _
                                        objWizard.DatabaseProperties.Updateability, _
                                        objWizard.DatabaseProperties.AutoClose, _
                                        objWizard.DatabaseProperties.AutoCreateStatistics, _
                                        objWizard.DatabaseProperties.AutoShrink, _
                                        objWizard.DatabaseProperties.AutoUpdateStatistics, _
                                        objWizard.DatabaseProperties.RecursiveTriggersEnabled, _
                                        objWizard.DatabaseProperties.TornPageDetectionEnabled, _
                                        objWizard.DatabaseProperties.CloseCursorsOnCommit, _
                                        objWizard.DatabaseProperties.LocalCursorDefault, _
                                        objWizard.DatabaseProperties.AnsiNullDefault, _
                                        objWizard.DatabaseProperties.AnsiNullsEnabled, _
                                        objWizard.DatabaseProperties.AnsiPaddingEnabled, _
                                        objWizard.DatabaseProperties.AnsiWarningsEnabled, _
                                        objWizard.DatabaseProperties.ArithmeticAbortEnabled, _
                                        objWizard.DatabaseProperties.NullConcat, _
                                        objWizard.DatabaseProperties.NumericRoundAbortEnabled, _
                                        objWizard.DatabaseProperties.QuotedIdentifiersEnabled)
                    ' Uses strRuleName, the name the rule is stored under, rather than the
                    ' dialog's RuleName.
                    MsgBox("User-Defined Maintenance Rule (" & strRuleName & ") was SUCCESSFULLY modified" & Chr(13) & Chr(10) & _
                             "(The rule will now be re-attached to all currently attached databases)", MsgBoxStyle.Information)
                    ' Attached databases are refreshed only after the properties have been
                    ' updated.
                    EnterpriseModule.ReAttachRule(objEditRule)

                Catch ex As Exception
                    MsgBox("FAILED to modify rule " & strRuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                           & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#Region "DESIGNER 2005"

    ''' <summary>
    ''' Opens the user-defined rule wizard, with the same create/edit rule. There is no Try block,
    ''' so exceptions from the lookup or the dialog reach the caller.
    ''' </summary>
    Public Sub NewUserDefindMaintenanceRule(Optional ByVal strRuleName As String = "")
        Dim strDlgTitle, strNewRuleName, strNewRuleSuffix, strTitle, strMnghtRuleDescription As String
        strTitle = ""
        strMnghtRuleDescription = ""
        ' The date and time integers come from two separate reads of Now, joined by "_". If they
        ' return D and T, a new rule's suffix is "CR_D_T", so rules started at different times
        ' receive different suffixes.
        Dim strTemp As String = EnterpriseModule.TranslateDateToInteger(Now) & "_" & EnterpriseModule.TranslateTimeToInteger(Now)
        Dim objEditRule As MaintenanceRule = Nothing
        If strRuleName = "" Then
            strNewRuleName = ""
            strNewRuleName = "MyRule"
            Dim num1 As Integer = 1
            ' Counts over the UserDefined collection with the same 7-character prefix test.
            ' Example: "MyRule1: User" present gives the title "MyRule2: User".
            For Each mnt As MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined)
                If Strings.Left(mnt.Name, 7) = (strNewRuleName & num1.ToString) Then num1 += 1
            Next
            strTitle = strNewRuleName & num1.ToString & ": User"
            strDlgTitle = "New User Maintenance Rule Wizard"
            strNewRuleSuffix = "CR_" & strTemp
            strMnghtRuleDescription = "User defined"
        Else
            objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).Rule(strRuleName)
            strTitle = strRuleName
            strDlgTitle = "Edit User Maintenance Rule Wizard"
            strNewRuleSuffix = objEditRule.RuleSuffix
            strMnghtRuleDescription = objEditRule.Description
        End If

        ' This dialog takes the edit rule first, then the schedule, the title, the suffix and the
        ' description. Its default schedule is weekly on Saturday, with 16 in the fifth position
        ' and 230000 where the backup default has 210000.
        Dim myDialog2 As ezsmMaintenaceRule = New ezsmMaintenaceRule(objEditRule, New SqlJobSchedule(SqlJobSchedule.WeekDaysEnum.Sat, SqlJobSchedule.RecurrrencyTypeEnum.Weekly, 1, 0, 16, 0, CInt(EnterpriseModule.TranslateDateToInteger(Now)), 99991231, 230000, 235959), strTitle, strNewRuleSuffix, strMnghtRuleDescription)
        If myDialog2.ShowDialog = DialogResult.OK Then
            UserDefinedMaintenanceRuleRuleWizard(myDialog2, strRuleName)
        End If

    End Sub

    ''' <summary>
    ''' Applies a confirmed user-defined dialog. Besides the usual rule fields, it carries the user
    ''' action's type and command, plus an optional list of paths with a backup location.
    ''' </summary>
    Private Sub UserDefinedMaintenanceRuleRuleWizard(ByRef objWizard As ezsmMaintenaceRule, Optional ByVal strRuleName As String = "")
        Try
            Dim objEditRule As MaintenanceRule = Nothing

            If strRuleName = "" Then
                'New user defined rule to attach
                Try
                    ' Creates the rule with a new user action built from the dialog's action type
                    ' and command, in the same argument layout as the other NewRule calls.
                    EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).NewRule(objWizard.RuleName, _
                                                                      objWizard.RuleSuffix, _
                                                                      objWizard.Schedule, _
                                                                      New MaintenanceRuleActionUser(EnterpriseModule.Servers.SqlManageServer, Nothing, _
                                                                                                      objWizard.ActionType, _
                                                                                                      objWizard.ActionCommand), _
                                                                      "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)

                    ' Paths can only be added once the rule exists, so each one is attached by
                    ' looking the new rule up under objWizard.RuleName. BackupLocation is written
                    ' only when at least one path was given.
                    If objWizard.UserPaths.Count > 0 Then
                        For Each path As UserPath In objWizard.UserPaths
                            EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).Rule(objWizard.RuleName).Paths.AddPath(path.Type, path.Value, path.Description)
                        Next
                        EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).Rule(objWizard.RuleName).Paths.BackupLocation = objWizard.BackupLocation
                    End If
                    MsgBox("User-Defined Maintenance Rule (" & objWizard.RuleName & ") was SUCCESSFULLY created", MsgBoxStyle.Information)
                Catch ex As Exception
                    MsgBox("FAILED to create rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                              & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try

            Else
                'Update a currently attached user defined rule      
                Try

                    ' Looked up by the stored name, so the dialog's RuleName is not used for the
                    ' lookup and the rule keeps its name.
                    objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).Rule(strRuleName)
                    objEditRule.RuleSuffix = objWizard.RuleSuffix
                    objEditRule.SequentialRule = objWizard.SequentialRule
                    objEditRule.SetSchedule(objWizard.Schedule)
                    objEditRule.ActionUser.SetValues(objWizard.ActionType, objWizard.ActionCommand)
                    ' Clearing first makes the dialog's list replace the old one, so paths removed
                    ' in the dialog disappear and unchanged ones are not added twice. With an
                    ' empty list the rule ends with no paths, and its BackupLocation keeps its
                    ' previous value.
                    objEditRule.Paths.RemoveAllPaths()
                    If objWizard.UserPaths.Count > 0 Then
                        For Each path As UserPath In objWizard.UserPaths
                            objEditRule.Paths.AddPath(path.Type, path.Value, path.Description)
                        Next
                        objEditRule.Paths.BackupLocation = objWizard.BackupLocation
                    End If

                    objEditRule.ActionUser.ActionCommand = objWizard.ActionCommand
                    objEditRule.ActionUser.ActionType = objWizard.ActionType
                    objEditRule.SuccessCommand = objWizard.ActionCommandSuccess
                    objEditRule.SuccessType = objWizard.ActionTypeSuccess
                    objEditRule.SuccessDatabase = ""
                    objEditRule.FailCommand = objWizard.ActionCommandFailed
                    objEditRule.FailType = objWizard.ActionTypeFailed
                    objEditRule.FailDatabase = ""

                    'Refresh all attached databases originally attached to the rule
                    MsgBox("User-Defined Maintenance Rule (" & objWizard.RuleName & ") was SUCCESSFULLY modified" & Chr(13) & Chr(10) & _
                             "(The rule will now be re-attached to all currently attached databases)", MsgBoxStyle.Information)
                    ' Re-attachment follows all field and path changes. As in the other workers,
                    ' the success message appears before this call runs.
                    EnterpriseModule.ReAttachRule(objEditRule)
                Catch ex As Exception
                    MsgBox("FAILED to modify rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                                           & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try

            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "DESIGNER 2008"

    ''' <summary>
    ''' Opens the optimization wizard. For a new rule, the suffix and description stay "", and the
    ''' proposed title carries no ": ..." tag. Errors are logged by this method's own handler.
    ''' </summary>
    Public Sub NewOptimizationRuleWizard(Optional ByVal strRuleName As String = "")
        Try
            Dim strDlgTitle, strNewRuleName, strNewRuleSuffix, strTitle, strMnghtRuleDescription As String
            strTitle = ""
            strNewRuleSuffix = ""
            strMnghtRuleDescription = ""
            Dim objEditRule As MaintenanceRule = Nothing
            If strRuleName = "" Then
                strNewRuleName = ""
                strNewRuleName = "MyRule"
                Dim num1 As Integer = 1
                For Each mnt As MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION)
                    ' Takes 8 characters because titles here are plain "MyRuleN". Strings.Left
                    ' returns the whole string when it is shorter. Example: "MyRule1" yields
                    ' "MyRule1", which matches num1=1; then "MyRule2" matches 2, giving "MyRule3".
                    ' "MyRule12" yields "MyRule12" and matches only at num1=12.
                    If Strings.Left(mnt.Name, 8) = (strNewRuleName & num1.ToString) Then num1 += 1
                Next
                strTitle = strNewRuleName & num1.ToString
                strDlgTitle = "New Database Optimization Rule Wizard"
            Else
                objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).Rule(strRuleName)
                strTitle = strRuleName
                strDlgTitle = "Edit Database Optimization Rule Wizard"
                strNewRuleSuffix = objEditRule.RuleSuffix
                strMnghtRuleDescription = objEditRule.Description
            End If

            ' The first argument passes CommandLineTypeEnum.Failed. The default schedule matches
            ' the backup one, weekly on Sunday from today, except for 40000 in place of 210000.
            Dim myDialog2 As ezsmOptimizationWizard = New ezsmOptimizationWizard(ezsmOptimizationWizard.CommandLineTypeEnum.Failed, objEditRule, New SqlJobSchedule(SqlJobSchedule.WeekDaysEnum.Sun, SqlJobSchedule.RecurrrencyTypeEnum.Weekly, 1, 0, 0, 0, CInt(EnterpriseModule.TranslateDateToInteger(Now)), 99991231, 40000, 235959), strTitle, strNewRuleSuffix, strMnghtRuleDescription)
            If myDialog2.ShowDialog = DialogResult.OK Then
                OptimizationRuleWizard(myDialog2, strRuleName)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub


    ''' <summary>
    ''' Applies a confirmed optimization dialog. The dialog's OptimizationType decides which action
    ''' class is created, or which action accessor of the existing rule is updated.
    ''' </summary>
    Private Sub OptimizationRuleWizard(ByRef objWizard As ezsmOptimizationWizard, Optional ByVal strRuleName As String = "")
        Try
            Dim objEditRule As MaintenanceRule = Nothing
            If strRuleName = "" Then

                'New Optimization rule to attach
                Try
                    ' Each case builds a different action, while name, suffix, schedule and the
                    ' trailing success, failure and sequential arguments are identical. A type
                    ' outside these four cases creates nothing, and the success message below
                    ' still appears.
                    Select Case objWizard.OptimizationType
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.REINDEX
                            ' Reindex action: rebuild flag, keep-original-fill-factor flag,
                            ' explicit fill factor, simple-recovery flag, scan-density margin and
                            ' shrink-when-finished flag, in that order. ReindexDialogAction copies
                            ' the same six values from the one-off reindex dialog.
                            EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).NewRule(objWizard.RuleName, _
                                                                                                          objWizard.RuleSuffix, _
                                                                                                          objWizard.Schedule, _
                                                                                                          New MaintenanceRuleActionReindex(EnterpriseModule.Servers.SqlManageServer, Nothing, _
                                                                                                                                          objWizard.Rebuild, _
                                                                                                                                          objWizard.RebuildOriginalFillFactor, _
                                                                                                                                          objWizard.RebuildFillFactor, _
                                                                                                                                          objWizard.UseSimpleRecovery, _
                                                                                                                                          objWizard.ScanDensityMargin, _
                                                                                                                                          objWizard.ImmediateShrinkWhenFinished), "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)

                        ' Shrink action: whether to shrink data and log, and the desired sizes for
                        ' each.
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.SHRINK
                            EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).NewRule(objWizard.RuleName, _
                                                                                                     objWizard.RuleSuffix, _
                                                                                                     objWizard.Schedule, _
                                                                                                     New MaintenanceRuleActionShrink(EnterpriseModule.Servers.SqlManageServer, Nothing, _
                                                                                                                                     objWizard.ShrinkDatabase, _
                                                                                                                                     objWizard.ShrinkLog, _
                                                                                                                                     objWizard.DesiredDatabaseSize, _
                                                                                                                                     objWizard.DesiredLogSize), "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)
                        ' The statistics action takes only the server and 0; no dialog values
                        ' configure it.
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.STATISTICS
                            EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).NewRule(objWizard.RuleName, _
                                                                                                    objWizard.RuleSuffix, _
                                                                                                    objWizard.Schedule, _
                                                                                                    New MaintenanceRuleActionStatistics(EnterpriseModule.Servers.SqlManageServer, 0), "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)
                        ' Integrity action: repair type and the with-index flag, the same pair the
                        ' one-off integrity form receives.
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.INTEGRITY
                            EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).NewRule(objWizard.RuleName, _
                                                                                                        objWizard.RuleSuffix, _
                                                                                                        objWizard.Schedule, _
                                                                                                        New MaintenanceRuleActionIntegrity(EnterpriseModule.Servers.SqlManageServer, Nothing, _
                                                                                                                                        objWizard.RepairType, objWizard.RepairWithIndex), "", objWizard.ActionCommandSuccess, objWizard.ActionTypeSuccess, "", objWizard.ActionCommandFailed, objWizard.ActionTypeFailed, "", objWizard.SequentialRule)
                    End Select
                    MsgBox("Database Optimization rule (" & objWizard.RuleName & ") was SUCCESSFULLY created", MsgBoxStyle.Information)
                Catch ex As Exception
                    MsgBox("FAILED to create rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                           & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try

            Else
                'Update a currently attached optimization rule      
                Try

                    ' The edit branch looks the rule up by its stored name inside the inner Try,
                    ' so a failure here is shown as "FAILED to modify".
                    objEditRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.OPTIMIZATION).Rule(strRuleName)
                    objEditRule.RuleSuffix = objWizard.RuleSuffix

                    objEditRule.SequentialRule = objWizard.SequentialRule

                    objEditRule.SetSchedule(objWizard.Schedule)
                    ' No new action is created here. The dialog's type selects which of the rule's
                    ' action accessors receives SetValues, using the same values and order as the
                    ' matching constructor above. STATISTICS has no settings, so that case changes
                    ' nothing beyond the shared fields.
                    Select Case objWizard.OptimizationType
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.REINDEX
                            objEditRule.ActionReindex.SetValues(objWizard.Rebuild, objWizard.RebuildOriginalFillFactor, objWizard.RebuildFillFactor, objWizard.UseSimpleRecovery, objWizard.ScanDensityMargin, objWizard.ImmediateShrinkWhenFinished)
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.SHRINK
                            objEditRule.ActionShrink.SetValues(objWizard.ShrinkDatabase, objWizard.ShrinkLog, objWizard.DesiredDatabaseSize, objWizard.DesiredLogSize)
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.STATISTICS
                        Case ezsmOptimizationWizard.OptimizationTypeEnum.INTEGRITY
                            objEditRule.ActionIntegrity.SetValues(objWizard.RepairType, objWizard.RepairWithIndex)
                    End Select

                    ' Same success and failure copy as the other editors, again with both database
                    ' fields cleared to "".
                    objEditRule.SuccessCommand = objWizard.ActionCommandSuccess
                    objEditRule.SuccessType = objWizard.ActionTypeSuccess
                    objEditRule.SuccessDatabase = ""
                    objEditRule.FailCommand = objWizard.ActionCommandFailed
                    objEditRule.FailType = objWizard.ActionTypeFailed
                    objEditRule.FailDatabase = ""

                    'Refresh all attached databases originally attached to the rule
                    MsgBox("Database Optimization rule (" & objWizard.RuleName & ") was SUCCESSFULLY modified" & Chr(13) & Chr(10) & _
                              "(The rule will now be re-attached to all currently attached databases)", MsgBoxStyle.Information)
                    ' Re-attachment runs last, after the action settings and schedule are final.
                    EnterpriseModule.ReAttachRule(objEditRule)
                Catch ex As Exception
                    MsgBox("FAILED to modify rule " & objWizard.RuleName & "& on server " & EnterpriseModule.Servers.SqlManageServer.Name _
                                             & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
                End Try

            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' The same selection collection is passed to the defaults dialog and, on OK, to the attach
    ''' wizard, so both work on one set of tree items.
    ''' </summary>
    Public Sub AttachDefaultRulesDialog(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            Dim objDefaultRulesDialog2 As New ezmsAttachDefaultsDialog(colSelectedItems)
            If objDefaultRulesDialog2.ShowDialog = Windows.Forms.DialogResult.OK Then
                AttachDefaultRulesWizard(colSelectedItems, objDefaultRulesDialog2)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Public so callers can reuse an already confirmed defaults dialog. The four category flags
    ''' and the system-database flag are read once here, at construction, so later changes to the
    ''' dialog do not reach the wizard.
    ''' </summary>
    Public Sub AttachDefaultRulesWizard(ByVal colSelectedItems As TreeSelectionCollection, _
                                        ByVal objDefaultRulesDialog As ezmsAttachDefaultsDialog)
        Try
            Dim frmDefaultsWizard As New frmActionAttachRulesDefault(colSelectedItems, _
                                                                     objDefaultRulesDialog.AutoProperties, _
                                                                     objDefaultRulesDialog.AutoBackup, _
                                                                     objDefaultRulesDialog.AutoOptimization, _
                                                                     objDefaultRulesDialog.AutoUser, _
                                                                     objDefaultRulesDialog.IncludeSystemDatabases)
            ' With no MDI child open, the wizard runs modeless and is focused. When the open
            ' child's exact type is frmRuleAttach (the Is test on GetType ignores subclasses), it
            ' runs modally, owned by Sender, and this call blocks until it closes. Any other open
            ' child again gets a modeless wizard.
            If EnterpriseModule.GlobalMainPage.CurrentOpenMdi Is Nothing Then
                frmDefaultsWizard.Show()
                frmDefaultsWizard.Focus()
            Else
                If EnterpriseModule.GlobalMainPage.CurrentOpenMdi.GetType Is GetType(frmRuleAttach) Then
                    frmDefaultsWizard.ShowDialog(Sender)
                Else
                    frmDefaultsWizard.Show()
                    frmDefaultsWizard.Focus()
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Routes an edit by category to the matching opener, passing the name on. An empty name would
    ''' make the opener start a new rule instead. The unknown-category exception, and any exception
    ''' the backup and user-defined openers raise without catching, are logged by this method's
    ''' handler, so callers see no exception.
    ''' </summary>
    Public Sub EditMaintenanceRule(ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String)
        Try
            Select Case enuRuleCategory
                Case MaintenanceRule.RuleCategoryEnum.PROPERTIES
                    NewRuleWizard(strRuleName)
                Case MaintenanceRule.RuleCategoryEnum.BACKUP
                    NewBackUpRule(strRuleName)
                Case MaintenanceRule.RuleCategoryEnum.OPTIMIZATION
                    NewOptimizationRuleWizard(strRuleName)
                Case MaintenanceRule.RuleCategoryEnum.UserDefined
                    NewUserDefindMaintenanceRule(strRuleName)
                Case Else
                    Throw New Exception("Invalid category")
            End Select
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "ACTIONS"

    ''' <summary>
    ''' Shows the one-off reindex dialog; on OK, the settings are handed to a reindex action form
    ''' for the selected items.
    ''' </summary>
    Public Sub ReindexDialog(ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim myDialog2 As New ezmsIndexOptimDialog
            If myDialog2.ShowDialog = DialogResult.OK Then
                ReindexDialogAction(myDialog2, colSelectedItems)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Every setting is assigned before Show, so the form already holds them when it opens.
    ''' Show(Sender) keeps it modeless but owned by the constructor's form. The collection is only
    ''' passed on, never reassigned, despite ByRef.
    ''' </summary>
    Private Sub ReindexDialogAction(ByVal objReindexDialog As ezmsIndexOptimDialog, ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim newFrmReindex As New frmActionDbReindex(colSelectedItems)
            newFrmReindex.WithRebuild = objReindexDialog.Rebuild
            newFrmReindex.WithSimpleMode = objReindexDialog.UseSimpleRecovery
            newFrmReindex.OriginalFillFactor = objReindexDialog.RebuildOriginalFillFactor
            newFrmReindex.ManualFillFactor = objReindexDialog.RebuildFillFactor
            newFrmReindex.ScanDensityMargin = objReindexDialog.ScanDensityMargin
            newFrmReindex.ImmediateShrinkWhenFinished = objReindexDialog.ImmediateShrinkWhenFinished
            newFrmReindex.Show(Sender)

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The shrink dialog is created with Nothing as its argument; only OK leads to the action form.
    ''' </summary>
    Public Sub ShrinkDialog(ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim myDialog2 As New ezmsDbShrinkDialog(Nothing)
            If myDialog2.ShowDialog = DialogResult.OK Then
                ShrinkDialogAction(myDialog2, colSelectedItems)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Property names differ between the two forms: the dialog's ShrinkDatabase feeds ShrinkData,
    ''' and DesiredDatabaseSize feeds FreeDataPercent. Renaming either side requires updating this
    ''' mapping.
    ''' </summary>
    Private Sub ShrinkDialogAction(ByVal ObjShrink As ezmsDbShrinkDialog, ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim newFrmShrink As New frmActionDbShrink(colSelectedItems)
            newFrmShrink.ShrinkData = ObjShrink.ShrinkDatabase
            newFrmShrink.ShrinkLog = ObjShrink.ShrinkLog
            newFrmShrink.DesiredLogSize = ObjShrink.DesiredLogSize
            newFrmShrink.FreeDataPercent = ObjShrink.DesiredDatabaseSize
            newFrmShrink.Show(Sender)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The integrity dialog is created with Nothing as its argument; only OK leads to
    ''' IntegrityCheckDialogAction.
    ''' </summary>
    Public Sub IntegrityCheckDialog(ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim myDialog2 As New ezmsOptimIntegrityDialog(Nothing)
            If myDialog2.ShowDialog = DialogResult.OK Then
                IntegrityCheckDialogAction(myDialog2, colSelectedItems)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the reindex and shrink forms, this one receives its repair type and with-index flag
    ''' through the constructor. It is shown modeless and owned by Sender.
    ''' </summary>
    Private Sub IntegrityCheckDialogAction(ByVal objIntegrity As ezmsOptimIntegrityDialog, ByRef colSelectedItems As TreeSelectionCollection)
        Try
            Dim newFrmIntegrity As New frmActionDbIntegrityCheck(colSelectedItems, objIntegrity.RepairType, objIntegrity.RepairWithIndex)
            newFrmIntegrity.Show(Sender)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

End Class
