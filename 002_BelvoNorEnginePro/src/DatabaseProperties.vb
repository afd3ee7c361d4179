''' <summary>
''' Maps SQL Server database options onto properties: setting one on an instance tied to a server
''' and a database name runs the matching ALTER DATABASE statement, then stores the new value. Every
''' setter takes the same path. If there is no typed server or no name, or the new value equals the
''' stored field, the server work is skipped. Otherwise the setter checks privileges through the
''' server, sends the statement, and may detach the database's Properties-category maintenance
''' rules. The stored field is written at the end of every setter, so an unbound instance keeps the
''' value locally. The Category and Description attributes split the options into administrative and
''' application groups, with help text for each value for property-browsing tools.
''' </summary>
Public Class DatabaseProperties
	Inherits BelvoNor.Engine.Base.DatabasePropertiesBase
    ''' <summary>
    ''' The defaults describe a database that is online, fully logged, multi-user and writable.
    ''' Auto-close and auto-shrink are off; both statistics options and torn-page detection are on;
    ''' cursors default to global. Every other option is UNKNOWN. Callers can override any subset by
    ''' naming the parameters.
    ''' </summary>
    Public Sub New(Optional ByVal enuStatus As StatusEnum = StatusEnum.ONLINE, _
                   Optional ByVal enuRecovery As RecoveryModelEnum = RecoveryModelEnum.FULL, _
                   Optional ByVal enuUserAccess As UserAccessEnum = UserAccessEnum.MULTI_USER, _
                   Optional ByVal enuUpdateability As UpdateabilityEnum = UpdateabilityEnum.READ_WRITE, _
                   Optional ByVal enuAutoClose As OnOffEnum = OnOffEnum.OFF, _
                   Optional ByVal enuAutoCreateStatistics As OnOffEnum = OnOffEnum.[ON], _
                   Optional ByVal enuAutoShrink As OnOffEnum = OnOffEnum.OFF, _
                   Optional ByVal enuAutoUpdateStatistics As OnOffEnum = OnOffEnum.[ON], _
                   Optional ByVal enuRecursiveTriggersEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuTornPageDetection As OnOffEnum = OnOffEnum.[ON], _
                   Optional ByVal enuCloseCursorsOnCommit As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuLocalCursorDefault As CursorEnum = CursorEnum.[GLOBAL], _
                   Optional ByVal enuAnsiNullDefault As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiNullEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiPaddingEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiWarningsEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuArithmeticAbortEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuNullConcat As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuNumericRoundAbortEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuQuotedIdentifiersEnabled As OnOffEnum = OnOffEnum.UNKNOWN)

        ' Arguments reach the base constructor by position, so this order must match the base
        ' signature exactly. Most parameters share OnOffEnum, so swapping two of them would still
        ' compile but would hand each value to the wrong option.
        MyBase.New(enuStatus, _
                    enuRecovery, _
                    enuUserAccess, _
                    enuUpdateability, _
                    enuAutoClose, _
                    enuAutoCreateStatistics, _
                    enuAutoShrink, _
                    enuAutoUpdateStatistics, _
                    enuRecursiveTriggersEnabled, _
                    enuTornPageDetection, _
                    enuCloseCursorsOnCommit, _
                    enuLocalCursorDefault, _
                    enuAnsiNullDefault, _
                    enuAnsiNullEnabled, _
                    enuAnsiPaddingEnabled, _
                    enuAnsiWarningsEnabled, _
                    enuArithmeticAbortEnabled, _
                    enuNullConcat, _
                    enuNumericRoundAbortEnabled, _
                    enuQuotedIdentifiersEnabled)

    End Sub

    ''' <summary>
    ''' Shadows the base Server with the SQLServer type, so every setter can reach ValidateSecurity,
    ''' Query and Databases without its own cast. Shadowing hides by name only, so code holding a
    ''' reference typed as the base class still gets the base member.
    ''' </summary>
    Protected Shadows ReadOnly Property Server() As SQLServer
        Get
            ' CType passes Nothing through unchanged, which keeps the setters' Server Is Nothing
            ' guard working. A non-Nothing server of another type would throw InvalidCastException
            ' here, before any statement is built.
            Return CType(MyBase.Server, SQLServer)
        End Get
    End Property

    ''' <summary>
    ''' The Description text is one string joined with CrLf, one line per StatusEnum value, so a
    ''' property grid shows the values stacked. Category places Status in the Administrative
    ''' Properties group with the next eight options.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Database status." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value" & ControlChars.CrLf & _
                                                                                                    "ONLINE = database is available for query" & ControlChars.CrLf & _
                                                                                                    "OFFLINE = database was explicitly taken offline" & ControlChars.CrLf & _
                                                                                                    "RESTORING = database is being restored" & ControlChars.CrLf & _
                                                                                                    "RECOVERING = database is recovering and not yet ready for queries" & ControlChars.CrLf & _
                                                                                                    "SUSPECT = database cannot be recovered")> _
    Public Overrides Property Status() As StatusEnum
        Get
            ' The getter reads through the base property, while the setter below writes the
            ' m_enuStatus field directly. Keep both sides consistent if the storage ever changes.
            Return MyBase.Status
        End Get
        Set(ByVal Value As StatusEnum)
            ' Server work needs both a typed server and a non-empty database name. If either is
            ' missing, the whole block is skipped and only the final field assignment runs, so an
            ' unbound instance simply records the value.
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' Comparing against the stored field means that reassigning the current value
                ' sends nothing. For example, OFFLINE to OFFLINE skips the privilege check, the
                ' SQL and the rule detaching.
                If m_enuStatus <> Value Then
                    ' Status, user access and updateability check DatabaseAdministrator. The other
                    ' options check DatabaseController. The check runs before any statement is sent.
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    ' This tests the old stored status, not the new value. Leaving RESTORING for
                    ' any target first asks the database object to close the unfinished restore,
                    ' and that happens before the ALTER is sent.
                    If (m_enuStatus = StatusEnum.RESTORING) Then
                        ' The database object is found by name in the server's Databases
                        ' collection. The same lookup is repeated for each rule step further down.
                        Server.Databases(MyBase.DatabaseName).CloseUnfinishedRestore()
                    End If

                    ' Status names go straight after SET with no option keyword, because the enum
                    ' member names are the T-SQL words. Value OFFLINE on a database named Sales]Q
                    ' builds ALTER DATABASE [Sales]]Q] SET OFFLINE WITH ROLLBACK IMMEDIATE.
                    ' Doubling ] keeps the whole name inside one bracketed identifier. WITH
                    ' ROLLBACK IMMEDIATE has SQL Server roll back other sessions' open
                    ' transactions rather than wait for them.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)

                    ' Rule detaching only follows a statement that returned normally. If
                    ' ExecuteNonQuery throws, neither this block nor the field assignment runs, so
                    ' the field keeps the last value that was applied.
                    If MyBase.DetachRuleOnChange Then
                        ' Is Nothing = False is the same test as IsNot Nothing. A database with no
                        ' attachment for the Properties category has nothing to detach, so the
                        ' step is skipped.
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            ' Only the Properties category's rules are detached. Attachments for
                            ' other rule categories are left as they are.
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' This runs whether or not the server block ran, so it is the one place the stored
            ' status changes. It must stay after the statement, so that a failed ALTER leaves the
            ' old value in place.
            m_enuStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' The description has one line per RecoveryModelEnum value. These lines are display text only
    ''' and do not affect the SQL that is sent.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Recovery model for the database." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value" & ControlChars.CrLf & _
                                                                                                    "FULL = database log holds all modifications to the data" & ControlChars.CrLf & _
                                                                                                    "BULK_LOGGED = database log holds transaction level modifications to the data" & ControlChars.CrLf & _
                                                                                                    "SIMPLE = database log holds nothing")> _
    Public Overrides Property Recovery() As RecoveryModelEnum
        Get
            Return MyBase.Recovery
        End Get
        Set(ByVal Value As RecoveryModelEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' An unchanged model is skipped entirely, so assigning FULL to a database already
                ' stored as FULL sends nothing.
                If m_enuRecovery <> Value Then
                    ' Recovery needs DatabaseAdministrator, like Status.
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    ' Here the value follows the RECOVERY keyword. BULK_LOGGED gives ALTER
                    ' DATABASE [Sales] SET RECOVERY BULK_LOGGED WITH ROLLBACK IMMEDIATE. There is
                    ' no RESTORING check; only the Status setter closes an unfinished restore.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET RECOVERY " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' This is stored even with no server bound. Nothing in this setter sends it later, so
            ' an instance bound afterwards only sends SQL on the next differing assignment.
            m_enuRecovery = Value
        End Set
    End Property
    ''' <summary>
    ''' These lines appear in property grids as plain text. The ALTER statement is built from the
    ''' enum value alone.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Indicates which users can access the database." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value" & ControlChars.CrLf & _
                                                                                                    "SINGLE_USER = only one db_owner, dbcreator, or sysadmin user at a time" & ControlChars.CrLf & _
                                                                                                    "BULK_LOGGED = database log holds transaction level modifications to the data" & ControlChars.CrLf & _
                                                                                                    "RESTRICTED_USER = only members of db_owner, dbcreator, and sysadmin roles")> _
    Public Overrides Property UserAccess() As UserAccessEnum
        Get
            Return MyBase.UserAccess
        End Get
        Set(ByVal Value As UserAccessEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' Only a real change reaches the server. For example, MULTI_USER to SINGLE_USER
                ' passes, while SINGLE_USER to SINGLE_USER stops here.
                If m_enuUserAccess <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    ' As with Status, the enum name is the whole option word: SINGLE_USER gives
                    ' SET SINGLE_USER WITH ROLLBACK IMMEDIATE. The rollback clause lets the mode
                    ' switch go ahead without waiting for other sessions' open transactions.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' Written last, after any detaching, so the rule step above still compares against the
            ' old access mode only through the inequality check.
            m_enuUserAccess = Value
        End Set
    End Property
    ''' <summary>
    ''' Two value lines plus UNKNOWN cover every UpdateabilityEnum member named in the text.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Indicates whether data can be modified." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value" & ControlChars.CrLf & _
                                                                                                    "READ_ONLY = data can be read but not modified" & ControlChars.CrLf & _
                                                                                                    "READ_WRITE = data can be read and modified")> _
    Public Overrides Property Updateability() As UpdateabilityEnum
        Get
            ' This reads MyBase.UpdateAbility. VB names are case-insensitive, so it is the same
            ' base member as Updateability.
            Return MyBase.UpdateAbility
        End Get
        Set(ByVal Value As UpdateabilityEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuUpdateability <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    ' READ_ONLY gives ALTER DATABASE [Sales] SET READ_ONLY WITH ROLLBACK
                    ' IMMEDIATE. Because the enum names are pasted into the statement, renaming an
                    ' enum member changes the SQL.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' Like the other setters, the field is updated last and only if no earlier call threw.
            m_enuUpdateability = Value
        End Set
    End Property
    ''' <summary>
    ''' On/off options only need the UNKNOWN line in their description, since ON and OFF explain
    ''' themselves.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Database shuts down cleanly and frees resources after the last user exits." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AutoClose() As OnOffEnum
        Get
            Return MyBase.AutoClose
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' From here on, the setters check DatabaseController instead of DatabaseAdministrator.
                If m_enuAutoClose <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' On/off options put a keyword before the value, so Value OFF gives SET
                    ' AUTO_CLOSE OFF. ToString returns the member name, so the bracketed [ON]
                    ' declaration still prints ON.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET AUTO_CLOSE " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The stored AutoClose only changes here, after the statement and any rule detaching
            ' have finished.
            m_enuAutoClose = Value
        End Set
    End Property
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Existing statistics are automatically updated when the statistics become out-of-date because the data in the tables has changed." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AutoCreateStatistics() As OnOffEnum
        Get
            Return MyBase.AutoCreateStatistics
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' The statement and rule detaching both hinge on this inequality, so a value first
                ' stored without a server and later reassigned unchanged never reaches the server.
                If m_enuAutoCreateStatistics <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives ALTER DATABASE [Sales] SET AUTO_CREATE_STATISTICS ON WITH
                    ' ROLLBACK IMMEDIATE. The keyword is fixed text, and only the value part comes
                    ' from the enum.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET AUTO_CREATE_STATISTICS " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            m_enuAutoCreateStatistics = Value
        End Set
    End Property
    ''' <summary>
    ''' This property sits in the same Administrative Properties group and follows the same
    ''' privilege, SQL and rule steps as AutoClose.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Database files are candidates for automatic periodic shrinking." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AutoShrink() As OnOffEnum
        Get
            Return MyBase.AutoShrink
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuAutoShrink <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET AUTO_SHRINK ON. The name is escaped the same way as
                    ' everywhere else, by doubling any ] inside it.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET AUTO_SHRINK " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The field is set after the server block, so a shrink setting that failed on the
            ' server is not recorded locally.
            m_enuAutoShrink = Value
        End Set
    End Property
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Auto update statistics database option is enabled." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AutoUpdateStatistics() As OnOffEnum
        Get
            Return MyBase.AutoUpdateStatistics
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' The constructor defaults this option to ON, so a fresh instance stored as ON
                ' only reaches the server when it is set to another member.
                If m_enuAutoUpdateStatistics <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value OFF gives ALTER DATABASE [Sales] SET AUTO_UPDATE_STATISTICS OFF WITH
                    ' ROLLBACK IMMEDIATE.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET AUTO_UPDATE_STATISTICS " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            m_enuAutoUpdateStatistics = Value
        End Set
    End Property
    ''' <summary>
    ''' The constructor defaults this option to UNKNOWN, whose description marks a value that could
    ''' not be retrieved.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Recursive firing of triggers is enabled." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property RecursiveTriggersEnabled() As OnOffEnum
        Get
            Return MyBase.RecursiveTriggersEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuRecursiveTriggersEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET RECURSIVE_TRIGGERS ON. The property name and the T-SQL
                    ' keyword differ, so the keyword must stay spelled exactly as written.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET RECURSIVE_TRIGGERS " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' If the server block was skipped, this assignment is the only effect of the setter.
            m_enuRecursiveTriggersEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' The property is TornPageDetectionEnabled, but its field and constructor parameter drop the
    ''' Enabled suffix.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties"), System.ComponentModel.Description("Microsoft® SQL Server™ detects incomplete I/O operations caused by power failures or other system outages." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property TornPageDetectionEnabled() As OnOffEnum
        Get
            Return MyBase.TornPageDetectionEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuTornPageDetection <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value OFF gives SET TORN_PAGE_DETECTION OFF. The statement is built the same
                    ' way as the other on/off options; only the keyword differs.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET TORN_PAGE_DETECTION " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' This updates m_enuTornPageDetection, the field this property's comparison above
            ' reads.
            m_enuTornPageDetection = Value
        End Set
    End Property
    ''' <summary>
    ''' From here to the end of the class, every option falls in the Application Properties category
    ''' of a property grid. The setters still follow the same DatabaseController path.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Cursors that are open when a transaction is committed are closed." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property CloseCursorsOnCommit() As OnOffEnum
        Get
            Return MyBase.CloseCursorsOnCommit
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuCloseCursorsOnCommit <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' The keyword is CURSOR_CLOSE_ON_COMMIT, not the property name. Value ON gives
                    ' ALTER DATABASE [Sales] SET CURSOR_CLOSE_ON_COMMIT ON WITH ROLLBACK
                    ' IMMEDIATE.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET CURSOR_CLOSE_ON_COMMIT " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' Like every setter, this stores the value even when no server or name is bound.
            m_enuCloseCursorsOnCommit = Value
        End Set
    End Property
    ''' <summary>
    ''' This option uses CursorEnum, not OnOffEnum, so its values are cursor scopes rather than on
    ''' and off.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Cursor declarations default to LOCAL." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property LocalCursorDefault() As CursorEnum
        Get
            Return MyBase.LocalCursorDefault
        End Get
        Set(ByVal Value As CursorEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuLocalCursorDefault <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' GLOBAL gives SET CURSOR_DEFAULT GLOBAL. The constructor writes [GLOBAL] in
                    ' brackets only to escape the VB keyword; ToString still returns GLOBAL.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET CURSOR_DEFAULT " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The stored scope changes only here, after the statement has returned.
            m_enuLocalCursorDefault = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Database follows SQL-92 rules for allowing null values." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AnsiNullDefault() As OnOffEnum
        Get
            Return MyBase.AnsiNullDefault
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' Comparing against m_enuAnsiNullDefault stops a repeated ON or OFF from sending
                ' another ALTER.
                If m_enuAnsiNullDefault <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET ANSI_NULL_DEFAULT ON. This is a different keyword from
                    ' ANSI_NULLS, which the next property sets.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET ANSI_NULL_DEFAULT " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            m_enuAnsiNullDefault = Value
        End Set
    End Property
    ''' <summary>
    ''' The property is AnsiNullsEnabled, while the constructor parameter is enuAnsiNullEnabled
    ''' without the s; they are linked only by position in the base call.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("All comparisons to a null evaluate to unknown." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AnsiNullsEnabled() As OnOffEnum
        Get
            Return MyBase.AnsiNullsEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuAnsiNullsEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value OFF gives ALTER DATABASE [Sales] SET ANSI_NULLS OFF WITH ROLLBACK
                    ' IMMEDIATE.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET ANSI_NULLS " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' This writes m_enuAnsiNullsEnabled, the field the inequality above tests, so the two
            ' names must stay in step.
            m_enuAnsiNullsEnabled = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Strings are padded to the same length before comparison or insert." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AnsiPaddingEnabled() As OnOffEnum
        Get
            Return MyBase.AnsiPaddingEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuAnsiPaddingEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET ANSI_PADDING ON. The rest of the statement is the same
                    ' template used by every on/off setter.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET ANSI_PADDING " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' Skipped if the ALTER or the rule step throws, so the field never gets ahead of the
            ' server.
            m_enuAnsiPaddingEnabled = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Error or warning messages are issued when standard error conditions occur." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property AnsiWarningsEnabled() As OnOffEnum
        Get
            Return MyBase.AnsiWarningsEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuAnsiWarningsEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET ANSI_WARNINGS ON, run through the same
                    ' Query.ExecuteNonQuery call and arguments as every other setter.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET ANSI_WARNINGS " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The stored value is updated last, matching the order used throughout the class.
            m_enuAnsiWarningsEnabled = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Queries are terminated when an overflow or divide-by-zero error occurs during query execution." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property ArithmeticAbortEnabled() As OnOffEnum
        Get
            Return MyBase.ArithmeticAbortEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuArithmeticAbortEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' The property is ArithmeticAbortEnabled, but the T-SQL keyword is the short
                    ' form ARITHABORT. Value ON gives SET ARITHABORT ON.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET ARITHABORT " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' As elsewhere, a setter call with no server simply stores the value here.
            m_enuArithmeticAbortEnabled = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Null concatenation operand yields NULL." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property NullConcat() As OnOffEnum
        Get
            Return MyBase.NullConcat
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuNullConcat <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' NullConcat maps to the keyword CONCAT_NULL_YIELDS_NULL. Value ON gives ALTER
                    ' DATABASE [Sales] SET CONCAT_NULL_YIELDS_NULL ON WITH ROLLBACK IMMEDIATE.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET CONCAT_NULL_YIELDS_NULL " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The field is written only after a normal return from the server calls above, or when
            ' they were skipped.
            m_enuNullConcat = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Errors are generated when loss of precision occurs in expressions." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property NumericRoundAbortEnabled() As OnOffEnum
        Get
            Return MyBase.NumericRoundAbortEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                If m_enuNumericRoundAbortEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value OFF gives SET NUMERIC_ROUNDABORT OFF. The keyword has no underscore
                    ' between ROUND and ABORT, unlike the property name's word split.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET NUMERIC_ROUNDABORT " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' The last few setters follow this same order: statement, optional detach, then store.
            m_enuNumericRoundAbortEnabled = Value
        End Set
    End Property
    <System.ComponentModel.Category("Application Properties"), System.ComponentModel.Description("Double quotation marks can be used on identifiers." & ControlChars.CrLf & _
                                                                                                    "UNKNOWN = failed to retrieve property value")> _
    Public Overrides Property QuotedIdentifiersEnabled() As OnOffEnum
        Get
            Return MyBase.QuotedIdentifiersEnabled
        End Get
        Set(ByVal Value As OnOffEnum)
            If Not (Server Is Nothing) And Not (MyBase.DatabaseName = "") Then
                ' A differing value is the only way to reach the privilege check. An equal value
                ' returns without any server contact.
                If m_enuQuotedIdentifiersEnabled <> Value Then
                    Server.ValidateSecurity(Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                    ' Value ON gives SET QUOTED_IDENTIFIER ON. The keyword is singular, although
                    ' the property name is plural.
                    Server.Query.ExecuteNonQuery("ALTER DATABASE [" & MyBase.DatabaseName.Replace("]", "]]") & "] SET QUOTED_IDENTIFIER " & Value.ToString() & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                    ' DetachRuleOnChange is read on every call, so changing it between assignments
                    ' decides, per change, whether the Properties rules are detached.
                    If MyBase.DetachRuleOnChange Then
                        If (Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties) Is Nothing = False) Then
                            Server.Databases(MyBase.DatabaseName).RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).DetachCategoryRules()
                        End If
                    End If
                End If
            End If
            ' This is the last setter. Like every other one, its field assignment runs
            ' unconditionally once no earlier call has thrown.
            m_enuQuotedIdentifiersEnabled = Value
        End Set
    End Property

End Class
