' Holds, loads, saves and applies one maintenance-rule action made of twenty database settings,
' such as status, recovery model, user access and the ANSI and auto options. The constructor reads
' the stored row from sqlmanage..ET_ACTION_PROP into a single DatabaseProperties object. That
' object is created with built-in defaults on first access. UpdateProperties replaces all twenty
' values and calls Update, which inserts a row when the action id is 0 and otherwise updates the
' existing row, then clears the owning rule's action cache. Description renders the values that
' are set as text, and ActionSQL copies each set value onto a target Database's PropertiesForRule
' when the two differ.
Imports BelvoNor.Engine.Base

''' <summary>
''' An instance is tied to one row id. After the first Update on a new action, the id changes from 0
''' to the inserted row's identity, so saving the same instance again does not create a second row.
''' </summary>
Public Class MaintenanceRuleActionProperties
    ''' <summary>
    ''' Used for the privilege check in Update and, through ServerCollection.SqlManageServer, for
    ''' every query against the sqlmanage table.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' The owning rule may be Nothing, in which case Update skips clearing the action cache.
    ''' </summary>
    Private m_objRule As MaintenanceRule
    ''' <summary>
    ''' 0 marks an action with no stored row yet. Update branches on it to choose INSERT over
    ''' UPDATE, and on insert it replaces it with the new identity.
    ''' </summary>
    Private m_intActionId As Integer = 0

    ''' <summary>
    ''' The ByRef parameters are only read and stored; the constructor never assigns to them, so the
    ''' caller's variables are left unchanged. Loading happens at once, so a query is sent even for
    ''' a new action with id 0.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByRef objRule As MaintenanceRule, ByVal intActionId As Integer)
        m_objServer = objServer
        m_objRule = objRule
        m_intActionId = intActionId
        ' Must come after the three assignments, because LoadValues reads Server and Id. If no row
        ' matches, nothing is assigned here, and Properties holds its defaults when it is first
        ' read.
        LoadValues()
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property Rule() As MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ''' <summary>
    ''' Only Update changes the value behind this, and only on insert.
    ''' </summary>
    Private ReadOnly Property Id() As Integer
        Get
            Return m_intActionId
        End Get
    End Property

    ''' <summary>
    ''' One "Label: Value" line ending in CRLF is written for each property that is not UNKNOWN,
    ''' in a fixed order. If every property is UNKNOWN, the result is an empty string. Values
    ''' come from the enum's ToString, so they are member names.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            ' The text is built by appending to this string, one check per property, and the order
            ' of the checks fixes the order of the lines. Example: an action with no stored row
            ' yields nine lines, starting with Status: Online and ending with TornPageDetection:
            ' On.
            Dim strDescription As String = ""

            ' Each read of Me.Properties goes through the lazy getter, so calling Description
            ' first creates the default object.
            If Me.Properties.Status <> DatabasePropertiesBASE.StatusEnum.UNKNOWN Then
                strDescription &= "Status: " & Me.Properties.Status.ToString() & vbCrLf
            End If

            If Me.Properties.Recovery <> DatabasePropertiesBASE.RecoveryModelEnum.UNKNOWN Then
                strDescription &= "Recovery: " & Me.Properties.Recovery.ToString() & vbCrLf
            End If

            If Me.Properties.UserAccess <> DatabasePropertiesBASE.UserAccessEnum.UNKNOWN Then
                strDescription &= "UserAccess: " & Me.Properties.UserAccess.ToString() & vbCrLf
            End If

            If Me.Properties.Updateability <> DatabasePropertiesBASE.UpdateabilityEnum.UNKNOWN Then
                strDescription &= "Updateability: " & Me.Properties.Updateability.ToString() & vbCrLf
            End If

            If Me.Properties.AutoClose <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AutoClose: " & Me.Properties.AutoClose.ToString() & vbCrLf
            End If

            If Me.Properties.AutoCreateStatistics <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AutoCreateStatistics: " & Me.Properties.AutoCreateStatistics.ToString() & vbCrLf
            End If

            If Me.Properties.AutoShrink <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AutoShrink: " & Me.Properties.AutoShrink.ToString() & vbCrLf
            End If

            If Me.Properties.AutoUpdateStatistics <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AutoUpdateStatistics: " & Me.Properties.AutoUpdateStatistics.ToString() & vbCrLf
            End If

            If Me.Properties.RecursiveTriggersEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                ' The label drops the Enabled suffix of the property name, as several labels below
                ' also do; the result contains the label text, not the property name.
                strDescription &= "RecursiveTriggers: " & Me.Properties.RecursiveTriggersEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.TornPageDetectionEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "TornPageDetection: " & Me.Properties.TornPageDetectionEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.CloseCursorsOnCommit <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                ' The label here is CloseCursorOnCommit, singular, while the property is
                ' CloseCursorsOnCommit. Code that reads this text has to match the label exactly
                ' as written.
                strDescription &= "CloseCursorOnCommit: " & Me.Properties.CloseCursorsOnCommit.ToString() & vbCrLf
            End If

            ' LocalCursorDefault uses CursorEnum, not OnOffEnum, so its values and its UNKNOWN
            ' member come from that enum.
            If Me.Properties.LocalCursorDefault <> DatabasePropertiesBASE.CursorEnum.UNKNOWN Then
                strDescription &= "LocalCursorDefault: " & Me.Properties.LocalCursorDefault.ToString() & vbCrLf
            End If

            If Me.Properties.AnsiNullDefault <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AnsiNullDefault: " & Me.Properties.AnsiNullDefault.ToString() & vbCrLf
            End If

            If Me.Properties.AnsiNullsEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AnsiNulls: " & Me.Properties.AnsiNullsEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.AnsiPaddingEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AnsiPadding: " & Me.Properties.AnsiPaddingEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.AnsiWarningsEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "AnsiWarnings: " & Me.Properties.AnsiWarningsEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.ArithmeticAbortEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "ArithmeticAbort: " & Me.Properties.ArithmeticAbortEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.NullConcat <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "NullConcat: " & Me.Properties.NullConcat.ToString() & vbCrLf
            End If

            If Me.Properties.NumericRoundAbortEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "NumericRoundAbort: " & Me.Properties.NumericRoundAbortEnabled.ToString() & vbCrLf
            End If

            If Me.Properties.QuotedIdentifiersEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then
                strDescription &= "QuotedIdentifiers: " & Me.Properties.QuotedIdentifiersEnabled.ToString() & vbCrLf
            End If

            ' Callers get an empty string, not Nothing, when no property is set.
            Return strDescription
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until Properties is first read, by the getter directly or through LoadValues.
    ''' From then on it holds the one instance that every member reads and writes.
    ''' </summary>
    Private m_objProperties As DatabaseProperties

    ''' <summary>
    ''' The same object is returned on every call. A caller that changes a value on it changes this
    ''' action's state directly, and the change reaches the table only when Update runs.
    ''' </summary>
    Public ReadOnly Property Properties() As DatabaseProperties
        Get
            ' Because creation is lazy, these defaults survive only for properties that LoadValues
            ' does not overwrite. When a row is found, all twenty are replaced.
            If m_objProperties Is Nothing Then
                ' These are the values used when no stored row is found: Online, Full,
                ' MultiUser, ReadWrite, AutoClose Off, AutoCreateStatistics On, AutoShrink
                ' Off, AutoUpdateStatistics On and TornPageDetection On. Everything else is
                ' UNKNOWN, so ActionSQL leaves those options alone on the target database. The
                ' arguments are positional and must follow the constructor's parameter order.
                m_objProperties = New DatabaseProperties(DatabasePropertiesBASE.StatusEnum.Online, DatabasePropertiesBASE.RecoveryModelEnum.Full, DatabasePropertiesBASE.UserAccessEnum.MULTI_USER, DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE, DatabasePropertiesBASE.OnOffEnum.Off, DatabasePropertiesBASE.OnOffEnum.On, DatabasePropertiesBASE.OnOffEnum.Off, DatabasePropertiesBASE.OnOffEnum.On, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.On, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.CursorEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN, DatabasePropertiesBASE.OnOffEnum.UNKNOWN)
            End If
            Return m_objProperties
        End Get
    End Property

    ''' <summary>
    ''' Public, so it can be called again to reload from the table. A reload overwrites the values
    ''' in memory only when a row is found and otherwise leaves them as they were. For id 0 the
    ''' query is still sent with [id] = 0.
    ''' </summary>
    Public Sub LoadValues()
        ' The id is an Integer, so the text appended to the WHERE clause is a plain number. The
        ' returned table's Rows are iterated, but only the first row is used.
        For Each objRow As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT TOP 1 * FROM sqlmanage..ET_ACTION_PROP WHERE [id] = " & Me.Id.ToString(), 60, "", True, Nothing).Rows
            ' Each column goes through SQLManageModule.IgnoreNullInteger with 0 as the second
            ' argument, and the integer result is assigned to an enum-typed property. The table
            ' therefore holds each setting as the enum's underlying integer, which matches what
            ' Update writes with CInt.
            Me.Properties.Status = SQLManageModule.IgnoreNullInteger(objRow("Status"), 0)
            Me.Properties.Recovery = SQLManageModule.IgnoreNullInteger(objRow("Recovery"), 0)
            Me.Properties.UserAccess = SQLManageModule.IgnoreNullInteger(objRow("UserAccess"), 0)
            Me.Properties.Updateability = SQLManageModule.IgnoreNullInteger(objRow("Updateability"), 0)
            Me.Properties.AutoClose = SQLManageModule.IgnoreNullInteger(objRow("AutoClose"), 0)
            Me.Properties.AutoCreateStatistics = SQLManageModule.IgnoreNullInteger(objRow("AutoCreateStatistics"), 0)
            Me.Properties.AutoShrink = SQLManageModule.IgnoreNullInteger(objRow("AutoShrink"), 0)
            Me.Properties.AutoUpdateStatistics = SQLManageModule.IgnoreNullInteger(objRow("AutoUpdateStatistics"), 0)
            Me.Properties.RecursiveTriggersEnabled = SQLManageModule.IgnoreNullInteger(objRow("RecursiveTriggersEnabled"), 0)
            Me.Properties.TornPageDetectionEnabled = SQLManageModule.IgnoreNullInteger(objRow("TornPageDetectionEnabled"), 0)
            Me.Properties.CloseCursorsOnCommit = SQLManageModule.IgnoreNullInteger(objRow("CloseCursorsOnCommit"), 0)
            ' This integer is assigned to a CursorEnum property, unlike the OnOffEnum columns
            ' around it.
            Me.Properties.LocalCursorDefault = SQLManageModule.IgnoreNullInteger(objRow("LocalCursorDefault"), 0)
            Me.Properties.AnsiNullDefault = SQLManageModule.IgnoreNullInteger(objRow("AnsiNullDefault"), 0)
            Me.Properties.AnsiNullsEnabled = SQLManageModule.IgnoreNullInteger(objRow("AnsiNullsEnabled"), 0)
            Me.Properties.AnsiPaddingEnabled = SQLManageModule.IgnoreNullInteger(objRow("AnsiPaddingEnabled"), 0)
            Me.Properties.AnsiWarningsEnabled = SQLManageModule.IgnoreNullInteger(objRow("AnsiWarningsEnabled"), 0)
            Me.Properties.ArithmeticAbortEnabled = SQLManageModule.IgnoreNullInteger(objRow("ArithmeticAbortEnabled"), 0)
            Me.Properties.NullConcat = SQLManageModule.IgnoreNullInteger(objRow("NullConcat"), 0)
            Me.Properties.NumericRoundAbortEnabled = SQLManageModule.IgnoreNullInteger(objRow("NumericRoundAbortEnabled"), 0)
            Me.Properties.QuotedIdentifiersEnabled = SQLManageModule.IgnoreNullInteger(objRow("QuotedIdentifiersEnabled"), 0)
            ' Stops after the first row. TOP 1 already limits the result to at most one row, and
            ' this keeps the assignment to a single pass.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' All twenty properties are overwritten, so any argument the caller leaves out is reset to
    ''' its default rather than kept. For example, calling with only enuStatus sets AutoClose to
    ''' On and AnsiNullDefault to UNKNOWN, whatever was loaded. The result is saved at once
    ''' through Update.
    ''' </summary>
    Public Sub UpdateProperties(Optional ByVal enuStatus As DatabasePropertiesBASE.StatusEnum = DatabasePropertiesBASE.StatusEnum.Online, Optional ByVal enuRecovery As DatabasePropertiesBASE.RecoveryModelEnum = DatabasePropertiesBASE.RecoveryModelEnum.Full, Optional ByVal enuUserAccess As DatabasePropertiesBASE.UserAccessEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER, Optional ByVal enuUpdateability As DatabasePropertiesBASE.UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE, Optional ByVal enuAutoClose As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.On, Optional ByVal enuAutoCreateStatistics As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.On, Optional ByVal enuAutoShrink As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.Off, Optional ByVal enuAutoUpdateStatistics As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.On, Optional ByVal enuRecursiveTriggersEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuTornPageDetection As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.On, Optional ByVal enuCloseCursorsOnCommit As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuLocalCursorDefault As DatabasePropertiesBASE.CursorEnum = DatabasePropertiesBASE.CursorEnum.UNKNOWN, Optional ByVal enuAnsiNullDefault As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuAnsiNullEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuAnsiPaddingEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuAnsiWarningsEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuArithmeticAbortEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuNullConcat As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuNumericRoundAbortEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Optional ByVal enuQuotedIdentifiersEnabled As DatabasePropertiesBASE.OnOffEnum = DatabasePropertiesBASE.OnOffEnum.UNKNOWN)
        ' Values go straight into the shared Properties object before saving. If saving fails, the
        ' values in memory have already changed while the table has not.
        Me.Properties.Status = enuStatus
        Me.Properties.Recovery = enuRecovery
        Me.Properties.UserAccess = enuUserAccess
        Me.Properties.Updateability = enuUpdateability
        ' The default for enuAutoClose is On, while the lazily created Properties default is Off.
        ' Calling this method with no arguments therefore stores AutoClose On, even for an action
        ' that never had a row.
        Me.Properties.AutoClose = enuAutoClose
        Me.Properties.AutoCreateStatistics = enuAutoCreateStatistics
        Me.Properties.AutoShrink = enuAutoShrink
        Me.Properties.AutoUpdateStatistics = enuAutoUpdateStatistics
        Me.Properties.RecursiveTriggersEnabled = enuRecursiveTriggersEnabled
        Me.Properties.TornPageDetectionEnabled = enuTornPageDetection
        Me.Properties.CloseCursorsOnCommit = enuCloseCursorsOnCommit
        ' This is the only parameter typed CursorEnum, and its default is that enum's UNKNOWN, not
        ' OnOffEnum's.
        Me.Properties.LocalCursorDefault = enuLocalCursorDefault
        Me.Properties.AnsiNullDefault = enuAnsiNullDefault
        Me.Properties.AnsiNullsEnabled = enuAnsiNullEnabled
        Me.Properties.AnsiPaddingEnabled = enuAnsiPaddingEnabled
        Me.Properties.AnsiWarningsEnabled = enuAnsiWarningsEnabled
        Me.Properties.ArithmeticAbortEnabled = enuArithmeticAbortEnabled
        Me.Properties.NullConcat = enuNullConcat
        Me.Properties.NumericRoundAbortEnabled = enuNumericRoundAbortEnabled
        Me.Properties.QuotedIdentifiersEnabled = enuQuotedIdentifiersEnabled
        ' The id that Update returns is discarded here. On insert, the new id is still kept in
        ' m_intActionId for later calls.
        Me.Update()
    End Sub

    ''' <summary>
    ''' Returns the row id after saving: the new identity for an insert, or the unchanged id for an
    ''' update.
    ''' </summary>
    Public Function Update() As Integer
        ' The MaintenanceAdministrator privilege is checked before any SQL is built or run.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

        ' Both branches write all twenty columns, each as CInt of its enum, so the table holds the
        ' underlying integers that LoadValues reads back. UNKNOWN values are stored too, so they
        ' still mean "not set" after a reload.
        Dim strSQL As String = ""
        ' 0 is the marker for an action that has never been saved; any other value is taken to be
        ' an existing row id.
        If Me.Id = 0 Then
            ' The column list and the VALUES list must stay in the same order. Adding a setting
            ' means extending both, as well as the UPDATE below, LoadValues, Description,
            ' ActionSQL and UpdateProperties. The INSERT and SELECT @@IDENTITY are sent as one
            ' batch, so ExecuteScalar returns the identity value from that same batch.
            strSQL = "INSERT INTO sqlmanage..ET_ACTION_PROP (Status, Recovery, UserAccess, Updateability, AutoClose, AutoCreateStatistics, AutoShrink, AutoUpdateStatistics, RecursiveTriggersEnabled, TornPageDetectionEnabled, CloseCursorsOnCommit, LocalCursorDefault, AnsiNullDefault, AnsiNullsEnabled, AnsiPaddingEnabled, AnsiWarningsEnabled, ArithmeticAbortEnabled, NullConcat, NumericRoundAbortEnabled, QuotedIdentifiersEnabled) VALUES (" & CInt(Me.Properties.Status) & ", " & CInt(Me.Properties.Recovery) & ", " & CInt(Me.Properties.UserAccess) & ", " & CInt(Me.Properties.Updateability) & ", " & CInt(Me.Properties.AutoClose) & ", " & CInt(Me.Properties.AutoCreateStatistics) & ", " & CInt(Me.Properties.AutoShrink) & ", " & CInt(Me.Properties.AutoUpdateStatistics) & ", " & CInt(Me.Properties.RecursiveTriggersEnabled) & ", " & CInt(Me.Properties.TornPageDetectionEnabled) & ", " & CInt(Me.Properties.CloseCursorsOnCommit) & ", " & CInt(Me.Properties.LocalCursorDefault) & ", " & CInt(Me.Properties.AnsiNullDefault) & ", " & CInt(Me.Properties.AnsiNullsEnabled) & ", " & CInt(Me.Properties.AnsiPaddingEnabled) & ", " & CInt(Me.Properties.AnsiWarningsEnabled) & ", " & CInt(Me.Properties.ArithmeticAbortEnabled) & ", " & CInt(Me.Properties.NullConcat) & ", " & CInt(Me.Properties.NumericRoundAbortEnabled) & ", " & CInt(Me.Properties.QuotedIdentifiersEnabled) & ") " & vbCrLf & _
                   "SELECT @@IDENTITY"
            ' The identity comes back as a scalar object and is converted with CInt before it
            ' replaces the id, which sends later calls to the UPDATE branch. Example: saving a new
            ' action twice inserts once, then updates the row whose id the first call returned.
            Me.m_intActionId = CInt(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing))
        Else
            ' Writes the same twenty columns as the insert, keyed by the current id. If no row has
            ' that id, the statement affects zero rows and the id is still returned unchanged.
            strSQL = "UPDATE sqlmanage..ET_ACTION_PROP SET Status = " & CInt(Me.Properties.Status) & ", Recovery = " & CInt(Me.Properties.Recovery) & ", UserAccess = " & CInt(Me.Properties.UserAccess) & ", Updateability = " & CInt(Me.Properties.Updateability) & ", AutoClose = " & CInt(Me.Properties.AutoClose) & ", AutoCreateStatistics = " & CInt(Me.Properties.AutoCreateStatistics) & ", AutoShrink = " & CInt(Me.Properties.AutoShrink) & ", AutoUpdateStatistics = " & CInt(Me.Properties.AutoUpdateStatistics) & ", RecursiveTriggersEnabled = " & CInt(Me.Properties.RecursiveTriggersEnabled) & ", TornPageDetectionEnabled = " & CInt(Me.Properties.TornPageDetectionEnabled) & ", CloseCursorsOnCommit = " & CInt(Me.Properties.CloseCursorsOnCommit) & ", LocalCursorDefault = " & CInt(Me.Properties.LocalCursorDefault) & ", AnsiNullDefault = " & CInt(Me.Properties.AnsiNullDefault) & ", AnsiNullsEnabled = " & CInt(Me.Properties.AnsiNullsEnabled) & ", AnsiPaddingEnabled = " & CInt(Me.Properties.AnsiPaddingEnabled) & ", AnsiWarningsEnabled = " & CInt(Me.Properties.AnsiWarningsEnabled) & ", ArithmeticAbortEnabled = " & CInt(Me.Properties.ArithmeticAbortEnabled) & ", NullConcat = " & CInt(Me.Properties.NullConcat) & ", NumericRoundAbortEnabled = " & CInt(Me.Properties.NumericRoundAbortEnabled) & ", QuotedIdentifiersEnabled = " & CInt(Me.Properties.QuotedIdentifiersEnabled) & " WHERE [id] = " & Me.Id.ToString()
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
        End If

        ' The rule's action cache is cleared after either branch, once the row has been written.
        ' This is skipped when the action was created without a rule.
        If Not Rule Is Nothing Then
            Rule.ClearActionCache()
        End If

        ' For an update, this is the id given to the constructor.
        Return Id
    End Function

    ''' <summary>
    ''' Only properties that are set (not UNKNOWN) and that differ from the database's current
    ''' value are assigned. UNKNOWN means "leave as is". Equal values are skipped, so no
    ''' assignment is made for them. The properties are handled in a fixed order, starting with
    ''' Status, Recovery, UserAccess and Updateability.
    ''' </summary>
    Public Sub ActionSQL(ByRef objDatabase As Database)
        ' These tests use And, not AndAlso, so objDatabase.PropertiesForRule is read for every
        ' property, even when the action's value is UNKNOWN; only the assignment depends on the
        ' result.
        If Me.Properties.Status <> DatabasePropertiesBASE.StatusEnum.UNKNOWN And objDatabase.PropertiesForRule.Status <> Me.Properties.Status Then
            objDatabase.PropertiesForRule.Status = Me.Properties.Status
        End If

        If Me.Properties.Recovery <> DatabasePropertiesBASE.RecoveryModelEnum.UNKNOWN And objDatabase.PropertiesForRule.Recovery <> Me.Properties.Recovery Then
            objDatabase.PropertiesForRule.Recovery = Me.Properties.Recovery
        End If

        If Me.Properties.UserAccess <> DatabasePropertiesBASE.UserAccessEnum.UNKNOWN And objDatabase.PropertiesForRule.UserAccess <> Me.Properties.UserAccess Then
            objDatabase.PropertiesForRule.UserAccess = Me.Properties.UserAccess
        End If

        If Me.Properties.Updateability <> DatabasePropertiesBASE.UpdateabilityEnum.UNKNOWN And objDatabase.PropertiesForRule.Updateability <> Me.Properties.Updateability Then
            objDatabase.PropertiesForRule.Updateability = Me.Properties.Updateability
        End If

        ' Example: when the action's AutoClose is Off, a database at On is assigned Off, and a
        ' database already at Off gets no assignment. When the action's value is UNKNOWN, the
        ' property is skipped whatever the database holds.
        If Me.Properties.AutoClose <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AutoClose <> Me.Properties.AutoClose Then
            objDatabase.PropertiesForRule.AutoClose = Me.Properties.AutoClose
        End If

        If Me.Properties.AutoCreateStatistics <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AutoCreateStatistics <> Me.Properties.AutoCreateStatistics Then
            objDatabase.PropertiesForRule.AutoCreateStatistics = Me.Properties.AutoCreateStatistics
        End If

        If Me.Properties.AutoShrink <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AutoShrink <> Me.Properties.AutoShrink Then
            objDatabase.PropertiesForRule.AutoShrink = Me.Properties.AutoShrink
        End If

        If Me.Properties.AutoUpdateStatistics <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AutoUpdateStatistics <> Me.Properties.AutoUpdateStatistics Then
            objDatabase.PropertiesForRule.AutoUpdateStatistics = Me.Properties.AutoUpdateStatistics
        End If

        If Me.Properties.RecursiveTriggersEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.RecursiveTriggersEnabled <> Me.Properties.RecursiveTriggersEnabled Then
            objDatabase.PropertiesForRule.RecursiveTriggersEnabled = Me.Properties.RecursiveTriggersEnabled
        End If

        If Me.Properties.TornPageDetectionEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.TornPageDetectionEnabled <> Me.Properties.TornPageDetectionEnabled Then
            objDatabase.PropertiesForRule.TornPageDetectionEnabled = Me.Properties.TornPageDetectionEnabled
        End If

        If Me.Properties.CloseCursorsOnCommit <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.CloseCursorsOnCommit <> Me.Properties.CloseCursorsOnCommit Then
            objDatabase.PropertiesForRule.CloseCursorsOnCommit = Me.Properties.CloseCursorsOnCommit
        End If

        ' Compared against CursorEnum.UNKNOWN, because this property uses that enum rather than
        ' OnOffEnum.
        If Me.Properties.LocalCursorDefault <> DatabasePropertiesBASE.CursorEnum.UNKNOWN And objDatabase.PropertiesForRule.LocalCursorDefault <> Me.Properties.LocalCursorDefault Then
            objDatabase.PropertiesForRule.LocalCursorDefault = Me.Properties.LocalCursorDefault
        End If

        If Me.Properties.AnsiNullDefault <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AnsiNullDefault <> Me.Properties.AnsiNullDefault Then
            objDatabase.PropertiesForRule.AnsiNullDefault = Me.Properties.AnsiNullDefault
        End If

        If Me.Properties.AnsiNullsEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AnsiNullsEnabled <> Me.Properties.AnsiNullsEnabled Then
            objDatabase.PropertiesForRule.AnsiNullsEnabled = Me.Properties.AnsiNullsEnabled
        End If

        If Me.Properties.AnsiPaddingEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AnsiPaddingEnabled <> Me.Properties.AnsiPaddingEnabled Then
            objDatabase.PropertiesForRule.AnsiPaddingEnabled = Me.Properties.AnsiPaddingEnabled
        End If

        If Me.Properties.AnsiWarningsEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.AnsiWarningsEnabled <> Me.Properties.AnsiWarningsEnabled Then
            objDatabase.PropertiesForRule.AnsiWarningsEnabled = Me.Properties.AnsiWarningsEnabled
        End If

        If Me.Properties.ArithmeticAbortEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.ArithmeticAbortEnabled <> Me.Properties.ArithmeticAbortEnabled Then
            objDatabase.PropertiesForRule.ArithmeticAbortEnabled = Me.Properties.ArithmeticAbortEnabled
        End If

        If Me.Properties.NullConcat <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.NullConcat <> Me.Properties.NullConcat Then
            objDatabase.PropertiesForRule.NullConcat = Me.Properties.NullConcat
        End If

        If Me.Properties.NumericRoundAbortEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.NumericRoundAbortEnabled <> Me.Properties.NumericRoundAbortEnabled Then
            objDatabase.PropertiesForRule.NumericRoundAbortEnabled = Me.Properties.NumericRoundAbortEnabled
        End If

        ' This method runs no query of its own; it only assigns to objDatabase.PropertiesForRule,
        ' so any effect on the server depends on that object.
        If Me.Properties.QuotedIdentifiersEnabled <> DatabasePropertiesBASE.OnOffEnum.UNKNOWN And objDatabase.PropertiesForRule.QuotedIdentifiersEnabled <> Me.Properties.QuotedIdentifiersEnabled Then
            objDatabase.PropertiesForRule.QuotedIdentifiersEnabled = Me.Properties.QuotedIdentifiersEnabled
        End If
    End Sub
End Class
