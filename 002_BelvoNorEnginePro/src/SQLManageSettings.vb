' Describes the sqlmanage repository schema and the stored procedures deployed to a managed
' server, and checks whether one named rule suite is installed. The Tables and SP properties each
' create their collection on first read and then fill it right away through CreateSQLManageTables
' or CreateSQLManageStoredProcedures. Those fill methods read the same properties again, which
' works because each field is set before its fill method runs. Tables are registered with
' Tables.Add first and receive their columns later through lookup by name. DefaultRules is also
' built once, on demand, from the typed Server. IsSb1SuiteExists queries ET_RULES_SUITE directly,
' and VerifySb1Suite runs a named SQL script through Server.ExecuteResourceScript.
Imports BelvoNor.Engine.Base

''' <summary>
''' Extends SQLManageSettingsBASE, narrows its server to SQLServer, and replaces the base's table
''' and procedure lists with the ones built here. The Shadows members are reached only through a
''' variable typed as SQLManageSettings. Code holding a SQLManageSettingsBASE reference binds to the
''' base's Tables and SP instead. The two Overrides methods dispatch to this class through either
''' reference type.
''' </summary>
Public Class SQLManageSettings
        Inherits SQLManageSettingsBASE

    ''' <summary>
    ''' Cache for DefaultRules. It stays Nothing until the property is first read, then holds the
    ''' same instance for the life of this object.
    ''' </summary>
    Private m_objDefaultRuleCollection As DefaultRuleCollection

    ''' <summary>
    ''' Passes the server straight to the base and builds nothing else. The table, procedure and
    ''' rule collections therefore cost nothing until first used. The parameter is ByRef but this
    ''' constructor never reassigns it.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE)
        MyBase.New(objServer)
    End Sub

#Region " properties "

    ''' <summary>
    ''' Re-exposes the base server as SQLServer so the members here can call Query, SQLManage and
    ''' ExecuteResourceScript through that type. The base value is converted on each return. If the
    ''' object given to the constructor is not a SQLServer, construction succeeds and the error
    ''' appears as a cast failure on the first read of this property.
    ''' </summary>
    Protected Overloads ReadOnly Property Server() As SQLServer
        Get
            Return MyBase.Server
        End Get
    End Property

    ''' <summary>
    ''' Built on first read from the typed Server and returned as the same instance afterwards.
    ''' Every caller sharing this settings object therefore sees the same rule collection and
    ''' whatever state it holds.
    ''' </summary>
    Public ReadOnly Property DefaultRules() As DefaultRuleCollection
        Get
            ' Only the Nothing check guards creation. Once the field is set, later reads skip
            ' construction entirely.
            If m_objDefaultRuleCollection Is Nothing Then
                m_objDefaultRuleCollection = New DefaultRuleCollection(Server)
            End If

            Return m_objDefaultRuleCollection
        End Get
    End Property

#End Region

#Region " methods "

    ''' <summary>
    ''' Returns True only when the count of ET_RULES_SUITE rows with exactly this suite name is
    ''' above zero. False covers two cases: the suite is absent, or running the query failed.
    ''' Callers cannot tell these apart from the result alone.
    ''' </summary>
    Public Function IsSb1SuiteExists() As Boolean
        Dim sSQL As String

        ' The three-part name sqlmanage..ET_RULES_SUITE addresses the table in the sqlmanage
        ' database under the user's default schema, whatever database the connection currently
        ' uses. The N prefix makes the literal Unicode, matching the nvarchar suite_name column
        ' declared further down. The whole statement is fixed text with no values spliced in.
        sSQL = "SELECT COUNT([suite_name]) FROM sqlmanage..ET_RULES_SUITE WHERE [suite_name] = N'SAP Business One Maintenance Suite'"
        Try

            ' COUNT returns one row even when nothing matches, so the scalar is normally a number.
            ' It still passes through IgnoreNullInteger before the comparison. Example: two
            ' matching rows give 2 > 0, so True; no match gives 0, so False.
            If IgnoreNullInteger(Server.Query.ExecuteScalar(sSQL)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Every exception from the query lands here and becomes False. That includes the
            ' sqlmanage database or table not existing, or a connection failure.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs SUITE_SAP_MAINTENANCE.sql through the server, passing 300 as the second argument.
    ''' Unlike IsSb1SuiteExists there is no Try here, so any error from the script run propagates to
    ''' the caller.
    ''' </summary>
    Public Sub VerifySb1Suite()
        Server.ExecuteResourceScript("SUITE_SAP_MAINTENANCE.sql", 300)
    End Sub

#End Region

#Region " private "

    ''' <summary>
    ''' Hides the base Tables with a collection built for the sqlmanage database. The first read
    ''' creates the empty collection and then fills it with every table definition. Later reads
    ''' return that filled collection unchanged.
    ''' </summary>
    Public Shadows ReadOnly Property Tables() As TableCollection
        Get

            If m_colTables Is Nothing Then
                ' The field must be assigned before CreateSQLManageTables runs, because that
                ' method reads Tables on almost every line. Each nested read has to find the field
                ' already set and return it. With the call placed above this assignment, every
                ' nested read would start construction again and recurse without end.
                m_colTables = New TableCollection(Server, "sqlmanage")
                ' If the fill throws part way through, the field keeps the partly filled
                ' collection. Later reads will not retry, since the check above only looks for
                ' Nothing.
                CreateSQLManageTables()
            End If

            Return m_colTables
        End Get
    End Property

    ''' <summary>
    ''' Hides the base SP with the collection of stored procedures deployed here, built and filled
    ''' on first read just as Tables is. When the server reports itself as a SQLManage server, the
    ''' fill adds nothing and this returns an empty collection.
    ''' </summary>
    Public Shadows ReadOnly Property SP() As StoredProcedureCollection
        Get

            If m_colSps Is Nothing Then
                ' As with Tables, the field is set before the fill. The fill's own reads of SP
                ' then reuse this collection instead of recursing.
                m_colSps = New StoredProcedureCollection(Server)
                CreateSQLManageStoredProcedures()
            End If

            Return m_colSps

        End Get

    End Property

    ''' <summary>
    ''' Declares every repository table in two passes. First each table is registered with a name, a
    ''' number and two flags. Then columns are attached by looking each table up by name. A table
    ''' must be registered before any Tables(name).Columns call that names it, and the name strings
    ''' in both passes must match exactly. The Tables getter calls this on first read, so it fills
    ''' the collection that getter has just created.
    ''' </summary>
    Protected Overrides Sub CreateSQLManageTables()

        ''TABLE COMMAND AND HISTORY OPERATIONS

        'NON USER TABLE MUST USE SINGLE DB OWNER (dbo). CHANGE OWNER HERE IF NEEDED
        Tables.Add("ET_VERSION", 1801, True, True)
        ' Every entry in this first group passes True as the first flag. All of them except
        ' ET_VERSION pass False as the second. ET_VERSION's True matches the second flag used by
        ' every entry in the later group.
        Tables.Add("ET_ALERTS_CFG", 1802, True, False)
        Tables.Add("ET_ALERTS", 1802, True, False)
        Tables.Add("ET_SERVER_DETAILS", 1800, True, False)
        Tables.Add("ET_DATABASE_DETAILS", 1802, True, False)
        Tables.Add("ET_SMTP_SERVER", 1800, True, False)
        Tables.Add("ET_SMTP_RECIPIENTS", 1801, True, False)
        Tables.Add("ET_FTP", 1800, True, False)
        Tables.Add("ET_SERVER_SETTINGS", 2001, True, False)
        Tables.Add("ET_ALERTS_DEF", 2004, True, False)
        Tables.Add("ET_SNMP_SERVER", 3000, True, False)
        Tables.Add("ET_TSM", 3000, True, False)
        ' The EZMPS tables sit in this first group while their EZMPR counterparts below sit in the
        ' second. The two families therefore get different first flags even though their column
        ' lists nearly match.
        Tables.Add("EZMPS_ALERT_DEF", 3300, True, False)
        Tables.Add("EZMPS_ALERT_PARAM_DEF", 3300, True, False)
        Tables.Add("EZMPS_ALERT_ACTION_QUEUE", 3301, True, False)
        'NON EZME USER TABLE, NOT TO CREATE
        Tables.Add("ET_SERVERS", 1802, False, True)
        ' Every entry from here to the end of the registrations passes False then True for the two
        ' flags. Names must stay distinct across both groups, because the column pass below
        ' addresses tables only by name.
        Tables.Add("ET_ALERTS_RULES", 1802, False, True)
        Tables.Add("ET_ALERTS_RULES_ATTACH", 2004, False, True)
        Tables.Add("ET_RULE_ATTACH", 1802, False, True)
        Tables.Add("ET_RULES", 1802, False, True)
        Tables.Add("ET_RULES_SUITE", 1802, False, True)
        Tables.Add("ET_SCHEDULE", 1802, False, True)
        Tables.Add("ET_PATHS", 1802, False, True)
        Tables.Add("ET_CONDITIONS", 1802, False, True)
        Tables.Add("ET_ACTION", 1802, False, True)
        Tables.Add("ET_ACTION_PROP", 1802, False, True)
        Tables.Add("ET_SQLMANAGE", 1802, False, True)
        ' These *_DEFAULT tables pair with same-named tables in the first group. Their column
        ' lists below largely repeat their partners' lists, so compare both tables of a pair when
        ' changing either one.
        Tables.Add("ET_SMTP_SERVER_DEFAULT", 2001, False, True)
        Tables.Add("ET_SMTP_RECIPIENTS_DEFAULT", 2001, False, True)
        Tables.Add("ET_FTP_DEFAULT", 2001, False, True)
        Tables.Add("ET_SERVER_SETTINGS_DEFAULT", 1820, False, True)
        Tables.Add("ET_SNMP_SERVER_DEFAULT", 3000, False, True)
        Tables.Add("ET_TSM_DEFAULT", 3000, False, True)
        Tables.Add("ET_PRIVILEGES", 3109, False, True)
        Tables.Add("EZMPR_DRP_RULE", 3105, False, True)
        Tables.Add("EZMPR_DRP_RULE_SOURCE_DATABASES", 3105, False, True)
        Tables.Add("EZMPR_DRP_RULE_DESTINATION_SERVERS", 3105, False, True)
        Tables.Add("EZMPR_ACTION_AUDIT", 3112, False, True)
        Tables.Add("EZMPR_ALERT_DEF", 3300, False, True)
        Tables.Add("EZMPR_ALERT_PARAM_DEF", 3300, False, True)

        ' Each table's list starts with id, declared as int, length 0, False, True, True. Every
        ' other column passes True, False, True, so id is the only column anywhere given False and
        ' True for the first two flags. Length is 0 for int, bit and datetime, and a character
        ' count for nvarchar.
        Tables("ET_SERVER_SETTINGS").Columns.Add("id", "int", 0, False, True, True)
        ' nvarchar lengths here are character counts. Paths and folders in this table allow 1024
        ' characters, while the three suffix columns allow 20.
        Tables("ET_SERVER_SETTINGS").Columns.Add("agent_install_path", "nvarchar", 1024, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("default_backup_folder", "nvarchar", 1024, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_folder_server", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_folder_database", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_folder_date", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_folder_type", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_block_size", "int", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_file_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_compression_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_encryption_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_compression_level", "int", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_expired_delete_physical", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("backup_expired_delete_history", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("agent_auto_install", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("agent_auto_update", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("agent_auto_extentions", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' Column-for-column copy of ET_SERVER_SETTINGS, with the same names, types, lengths and
        ' order. A change to one of the two lists needs the same change in the other to keep them
        ' aligned.
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("agent_install_path", "nvarchar", 1024, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("default_backup_folder", "nvarchar", 1024, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_folder_server", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_folder_database", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_folder_date", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_folder_type", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_block_size", "int", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_file_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_compression_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_encryption_suffix", "nvarchar", 20, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_compression_level", "int", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_expired_delete_physical", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("backup_expired_delete_history", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("agent_auto_install", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("agent_auto_update", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("agent_auto_extentions", "bit", 0, True, False, True)
        Tables("ET_SERVER_SETTINGS_DEFAULT").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' ET_VERSION stores a 20-character type, an 80-character name and an int version per row.
        Tables("ET_VERSION").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_VERSION").Columns.Add("type", "nvarchar", 20, True, False, True)
        Tables("ET_VERSION").Columns.Add("name", "nvarchar", 80, True, False, True)
        Tables("ET_VERSION").Columns.Add("version", "int", 0, True, False, True)

        ' ftp_username and ftp_password allow 800 characters each, twice the width of ftp_server
        ' and upload_folder.
        Tables("ET_FTP").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_FTP").Columns.Add("location_name", "nvarchar", 128, True, False, True)
        Tables("ET_FTP").Columns.Add("ftp_server", "nvarchar", 400, True, False, True)
        Tables("ET_FTP").Columns.Add("upload_folder", "nvarchar", 400, True, False, True)
        Tables("ET_FTP").Columns.Add("ftp_username", "nvarchar", 800, True, False, True)
        Tables("ET_FTP").Columns.Add("ftp_password", "nvarchar", 800, True, False, True)
        Tables("ET_FTP").Columns.Add("last_update", "datetime", 0, True, False, True)

        ' Same columns as ET_FTP except that last_update is absent.
        Tables("ET_FTP_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_FTP_DEFAULT").Columns.Add("location_name", "nvarchar", 128, True, False, True)
        Tables("ET_FTP_DEFAULT").Columns.Add("ftp_server", "nvarchar", 400, True, False, True)
        Tables("ET_FTP_DEFAULT").Columns.Add("upload_folder", "nvarchar", 400, True, False, True)
        Tables("ET_FTP_DEFAULT").Columns.Add("ftp_username", "nvarchar", 800, True, False, True)
        Tables("ET_FTP_DEFAULT").Columns.Add("ftp_password", "nvarchar", 800, True, False, True)

        ' Credentials and the server name allow 800 characters. sql_server_name uses 128, the
        ' width given to SQL Server names across this schema. smtp_port and smtp_type are int,
        ' followed by three bit switches.
        Tables("ET_SMTP_SERVER").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SMTP_SERVER").Columns.Add("sql_server_name", "nvarchar", 128, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_server_name", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_port", "int", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_username", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_password", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_from_addr", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("enable_ssl", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("require_authentication", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("enable_spa", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("smtp_type", "int", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_SMTP_SERVER").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' Differs from ET_SMTP_SERVER by dropping sql_server_name and last_update. It still keeps
        ' inherit_defaults.
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_server_name", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_port", "int", 0, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_username", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_password", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_from_addr", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("enable_ssl", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("require_authentication", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("enable_spa", "bit", 0, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("smtp_type", "int", 0, True, False, True)
        Tables("ET_SMTP_SERVER_DEFAULT").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' recipient_addr allows 800 characters, while group and name allow 400 each.
        Tables("ET_SMTP_RECIPIENTS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SMTP_RECIPIENTS").Columns.Add("recipient_group", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_RECIPIENTS").Columns.Add("recipient_name", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_RECIPIENTS").Columns.Add("recipient_addr", "nvarchar", 800, True, False, True)
        Tables("ET_SMTP_RECIPIENTS").Columns.Add("last_update", "datetime", 0, True, False, True)

        ' Same as ET_SMTP_RECIPIENTS without last_update.
        Tables("ET_SMTP_RECIPIENTS_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SMTP_RECIPIENTS_DEFAULT").Columns.Add("recipient_group", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_RECIPIENTS_DEFAULT").Columns.Add("recipient_name", "nvarchar", 400, True, False, True)
        Tables("ET_SMTP_RECIPIENTS_DEFAULT").Columns.Add("recipient_addr", "nvarchar", 800, True, False, True)

        ' ET_ALERTS_RULES below declares these same columns in the same order. It adds rule_name
        ' and widens alert_name from 180 to 256 characters.
        Tables("ET_ALERTS_CFG").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ALERTS_CFG").Columns.Add("alert_name", "nvarchar", 180, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("applies_to", "int", 0, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("applies_to_name", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("severity", "int", 0, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("popup", "bit", 0, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("email", "bit", 0, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("email_group", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("event_log", "bit", 0, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("snmp", "bit", 0, True, False, True)
        ' Nine generic 128-character parameters, param1 to param9. The identical nine appear in
        ' ET_ALERTS_RULES.
        Tables("ET_ALERTS_CFG").Columns.Add("param1", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param2", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param3", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param4", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param5", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param6", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param7", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param8", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("param9", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("alert_action", "nvarchar", 1024, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("action_type", "nvarchar", 80, True, False, True)
        Tables("ET_ALERTS_CFG").Columns.Add("time_based_interval", "int", 0, True, False, True)


        ' ET_ALERTS repeats the delivery columns popup, email, email_group, event_log and snmp
        ' from ET_ALERTS_CFG, with the same 180-character alert_name. It adds start_date, end_date
        ' and an int current_status per row.
        Tables("ET_ALERTS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ALERTS").Columns.Add("alert_name", "nvarchar", 180, True, False, True)
        Tables("ET_ALERTS").Columns.Add("current_status", "int", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("start_date", "datetime", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("end_date", "datetime", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("applies_to", "int", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("applies_to_name", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS").Columns.Add("category", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS").Columns.Add("alert_desc", "nvarchar", 512, True, False, True)
        Tables("ET_ALERTS").Columns.Add("popup", "bit", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("email", "bit", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("email_group", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS").Columns.Add("event_log", "bit", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("snmp", "bit", 0, True, False, True)
        Tables("ET_ALERTS").Columns.Add("severity", "int", 0, True, False, True)


        ' Only four data columns here. alert_interval is stored as 80-character text, not as an
        ' int.
        Tables("ET_ALERTS_DEF").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ALERTS_DEF").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        ''TRUE/FALSE OR ALERT,OK,UNKNOWN
        Tables("ET_ALERTS_DEF").Columns.Add("alert_check", "nvarchar", 512, True, False, True)
        Tables("ET_ALERTS_DEF").Columns.Add("alert_interval", "nvarchar", 80, True, False, True)
        Tables("ET_ALERTS_DEF").Columns.Add("alert_priority", "int", 0, True, False, True)

        ' security_type, user_name and password allow 600 characters each. visible and use_oledb
        ' are bit flags, and reg_date, last_update and last_login are three separate datetime
        ' columns.
        Tables("ET_SERVERS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SERVERS").Columns.Add("server_name", "nvarchar", 128, True, False, True)
        Tables("ET_SERVERS").Columns.Add("security_type", "nvarchar", 600, True, False, True)
        Tables("ET_SERVERS").Columns.Add("user_name", "nvarchar", 600, True, False, True)
        Tables("ET_SERVERS").Columns.Add("password", "nvarchar", 600, True, False, True)
        Tables("ET_SERVERS").Columns.Add("connection_timeout", "int", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("reg_date", "datetime", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("last_login", "datetime", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("visible", "bit", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("activation", "nvarchar", 800, True, False, True)
        Tables("ET_SERVERS").Columns.Add("use_oledb", "bit", 0, True, False, True)
        Tables("ET_SERVERS").Columns.Add("server_group_name", "nvarchar", 128, True, False, True)


        ' After rule_name, every column matches ET_ALERTS_CFG in order, type and width, except
        ' alert_name at 256 instead of 180.
        Tables("ET_ALERTS_RULES").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ALERTS_RULES").Columns.Add("rule_name", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("applies_to", "int", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("applies_to_name", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("severity", "int", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("popup", "bit", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("email", "bit", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("email_group", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("event_log", "bit", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("snmp", "bit", 0, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param1", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param2", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param3", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param4", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param5", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param6", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param7", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param8", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("param9", "nvarchar", 128, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("alert_action", "nvarchar", 1024, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("action_type", "nvarchar", 80, True, False, True)
        Tables("ET_ALERTS_RULES").Columns.Add("time_based_interval", "int", 0, True, False, True)

        ' Shaped like ET_RULE_ATTACH below: server, database, rule name and attach date. This
        ' table uses an int applies_to and widths of 256 and 512, while ET_RULE_ATTACH uses an int
        ' rule_category and widths of 128 and 256.
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("server_name", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("database_name", "nvarchar", 256, True, False, True)
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("applies_to", "int", 0, True, False, True)
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("rule_name", "nvarchar", 512, True, False, True)
        Tables("ET_ALERTS_RULES_ATTACH").Columns.Add("attach_date", "datetime", 0, True, False, True)

        Tables("ET_RULE_ATTACH").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_RULE_ATTACH").Columns.Add("server_name", "nvarchar", 128, True, False, True)
        Tables("ET_RULE_ATTACH").Columns.Add("database_name", "nvarchar", 128, True, False, True)
        Tables("ET_RULE_ATTACH").Columns.Add("rule_category", "int", 0, True, False, True)
        Tables("ET_RULE_ATTACH").Columns.Add("rule_name", "nvarchar", 256, True, False, True)
        Tables("ET_RULE_ATTACH").Columns.Add("attach_date", "datetime", 0, True, False, True)

        ' action_id and schedule_id are plain int columns. These Columns.Add calls declare no link
        ' from them to the id column of ET_ACTION or ET_SCHEDULE.
        Tables("ET_RULES").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_RULES").Columns.Add("rule_category", "int", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("rule_name", "nvarchar", 256, True, False, True)
        Tables("ET_RULES").Columns.Add("rule_desc", "nvarchar", 512, True, False, True)
        Tables("ET_RULES").Columns.Add("rule_suffix", "nvarchar", 80, True, False, True)
        Tables("ET_RULES").Columns.Add("action_id", "int", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("schedule_id", "int", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("rule_uid", "nvarchar", 256, True, False, True)
        ' success_command and fail_command are each 3200 characters. Each is paired with an int
        ' type and a 128-character database name.
        Tables("ET_RULES").Columns.Add("success_command", "nvarchar", 3200, True, False, True)
        Tables("ET_RULES").Columns.Add("success_type", "int", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("success_database", "nvarchar", 128, True, False, True)
        Tables("ET_RULES").Columns.Add("fail_command", "nvarchar", 3200, True, False, True)
        Tables("ET_RULES").Columns.Add("fail_type", "int", 0, True, False, True)
        Tables("ET_RULES").Columns.Add("fail_database", "nvarchar", 128, True, False, True)
        Tables("ET_RULES").Columns.Add("sequential_rule", "bit", 0, True, False, True)

        ' IsSb1SuiteExists counts rows of this table by suite_name through
        ' sqlmanage..ET_RULES_SUITE. Renaming this column or the table breaks that query, and its
        ' Catch hides the failure by returning False.
        Tables("ET_RULES_SUITE").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_RULES_SUITE").Columns.Add("suite_name", "nvarchar", 256, True, False, True)
        Tables("ET_RULES_SUITE").Columns.Add("rule_category", "int", 0, True, False, True)
        Tables("ET_RULES_SUITE").Columns.Add("rule_name", "nvarchar", 256, True, False, True)
        ' All ten schedule columns are int, dates and times included, with the same names as SQL
        ' Server Agent's schedule fields. EZMPR_DRP_RULE repeats these ten columns under the same
        ' names.
        Tables("ET_SCHEDULE").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_type", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_interval", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_subday_type", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_subday_interval", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_relative_interval", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("freq_recurrence_factor", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("active_start_date", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("active_end_date", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("active_start_time", "int", 0, True, False, True)
        Tables("ET_SCHEDULE").Columns.Add("active_end_time", "int", 0, True, False, True)

        ' Holds an int rule_id, as ET_CONDITIONS does. path_value allows 1200 characters and
        ' backup_location 800.
        Tables("ET_PATHS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_PATHS").Columns.Add("rule_id", "int", 0, True, False, True)
        Tables("ET_PATHS").Columns.Add("path_desc", "nvarchar", 512, True, False, True)
        Tables("ET_PATHS").Columns.Add("path_type", "int", 0, True, False, True)
        Tables("ET_PATHS").Columns.Add("path_value", "nvarchar", 1200, True, False, True)
        Tables("ET_PATHS").Columns.Add("backup_location", "nvarchar", 800, True, False, True)

        ' condition_equal is the only char column in the schema, declared with a length of one.
        Tables("ET_CONDITIONS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_CONDITIONS").Columns.Add("rule_id", "int", 0, True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_desc", "nvarchar", 512, True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_object", "int", 0, True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_type", "int", 0, True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_equal", "char", "1", True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_param_int", "int", 0, True, False, True)
        Tables("ET_CONDITIONS").Columns.Add("condition_value", "nvarchar", 128, True, False, True)

        ' Generic parameter slots: eight int, five bit and five nvarchar. Several trailing notes
        ' give a bracketed list of meanings for a single slot, so one column can be read
        ' differently depending on the row.
        Tables("ET_ACTION").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_ACTION").Columns.Add("param_int_1", "int", 0, True, False, True) 'DB ACTION  [command type ]               0=? 1=backup
        Tables("ET_ACTION").Columns.Add("param_int_2", "int", 0, True, False, True) 'BACKUP TYPE [backup type , operation type, shipping type ,execute type]  0 = full 1=diff 2=log 99 = files
        Tables("ET_ACTION").Columns.Add("param_int_3", "int", 0, True, False, True) 'BACKUP OPERATION [source to FULL/DIFF, source db files to FULL/DIFF, log ship db files to log] SEQUENTIAL
        Tables("ET_ACTION").Columns.Add("param_int_4", "int", 0, True, False, True) 'BACKUP FILE STORAGE [local/FTP] SEQUENTIAL
        Tables("ET_ACTION").Columns.Add("param_int_5", "int", 0, True, False, True) 'EMAIL ON SUCCESS
        ' param_int_6, param_int_7, param_bit_4, param_bit_5 and param_nvarchar_5 carry no note
        ' here.
        Tables("ET_ACTION").Columns.Add("param_int_6", "int", 0, True, False, True)
        Tables("ET_ACTION").Columns.Add("param_int_7", "int", 0, True, False, True)
        Tables("ET_ACTION").Columns.Add("param_int_8", "int", 0, True, False, True) 'EMAIL ON FAIL
        Tables("ET_ACTION").Columns.Add("param_bit_1", "bit", 0, True, False, True) 'DELETE PREV DIFF 
        Tables("ET_ACTION").Columns.Add("param_bit_2", "bit", 0, True, False, True) 'DELETE PREV LOG CHAIN 
        Tables("ET_ACTION").Columns.Add("param_bit_3", "bit", 0, True, False, True) 'BACKUP ADDITIONAL FILES
        Tables("ET_ACTION").Columns.Add("param_bit_4", "bit", 0, True, False, True)
        Tables("ET_ACTION").Columns.Add("param_bit_5", "bit", 0, True, False, True)
        Tables("ET_ACTION").Columns.Add("param_nvarchar_1", "nvarchar", 3200, True, False, True) 'BACKUP COMMAND [backup path, query, command, path, exec command]
        Tables("ET_ACTION").Columns.Add("param_nvarchar_2", "nvarchar", 1200, True, False, True) 'BACKUP LOCATION [server path , backup location] single location
        Tables("ET_ACTION").Columns.Add("param_nvarchar_3", "nvarchar", 1200, True, False, True) 'PRE ACTION 
        Tables("ET_ACTION").Columns.Add("param_nvarchar_4", "nvarchar", 1200, True, False, True) 'POST ACTION
        Tables("ET_ACTION").Columns.Add("param_nvarchar_5", "nvarchar", 1200, True, False, True)

        'ASSUMING ALL operation done on db name or db names

        Tables("ET_ACTION_PROP").Columns.Add("id", "int", 0, False, True, True)
        ' One int column per database option, named in PascalCase, unlike the lower-case
        ' underscore names used elsewhere in this schema.
        Tables("ET_ACTION_PROP").Columns.Add("Status", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("Recovery", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("UserAccess", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("Updateability", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AutoClose", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AutoCreateStatistics", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AutoShrink", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AutoUpdateStatistics", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("RecursiveTriggersEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("TornPageDetectionEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("CloseCursorsOnCommit", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("LocalCursorDefault", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AnsiNullDefault", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AnsiNullsEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AnsiPaddingEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("AnsiWarningsEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("ArithmeticAbortEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("NullConcat", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("NumericRoundAbortEnabled", "int", 0, True, False, True)
        Tables("ET_ACTION_PROP").Columns.Add("QuotedIdentifiersEnabled", "int", 0, True, False, True)


        ' activation_key and remarks allow 3200 characters, and repository_details 1024.
        ' repository_server uses the usual 128 for a server name.
        Tables("ET_SERVER_DETAILS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("server_name", "nvarchar", 128, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("company_name", "nvarchar", 512, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("activation_key", "nvarchar", 3200, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("remarks", "nvarchar", 3200, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("default_backup_folder", "nvarchar", 512, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("repository_server", "nvarchar", 128, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("repository_details", "nvarchar", 1024, True, False, True)
        Tables("ET_SERVER_DETAILS").Columns.Add("register_date", "datetime", 0, True, False, True)

        ' Holds only a 128-character database name and 3200-character remarks.
        Tables("ET_DATABASE_DETAILS").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_DATABASE_DETAILS").Columns.Add("database_name", "nvarchar", 128, True, False, True)
        Tables("ET_DATABASE_DETAILS").Columns.Add("remarks", "nvarchar", 3200, True, False, True)

        ' console_serial_number allows 3200 characters. app_security and app_audit are bit
        ' switches, and the contact columns are 512 each.
        Tables("ET_SQLMANAGE").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SQLMANAGE").Columns.Add("company_name", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("console_serial_number", "nvarchar", 3200, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("contact_name", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("country", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("state", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("phone_number", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("contact_email", "nvarchar", 512, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("app_security", "bit", 0, True, False, True)
        Tables("ET_SQLMANAGE").Columns.Add("app_audit", "bit", 0, True, False, True)

        ' snmp_port is int and snmp_community allows 128 characters. The host name gets 800, like
        ' the SMTP server name.
        Tables("ET_SNMP_SERVER").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SNMP_SERVER").Columns.Add("sql_server_name", "nvarchar", 128, True, False, True)
        Tables("ET_SNMP_SERVER").Columns.Add("snmp_host_name", "nvarchar", 800, True, False, True)
        Tables("ET_SNMP_SERVER").Columns.Add("snmp_port", "int", 0, True, False, True)
        Tables("ET_SNMP_SERVER").Columns.Add("snmp_community", "nvarchar", 128, True, False, True)
        Tables("ET_SNMP_SERVER").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_SNMP_SERVER").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' Identical to ET_SNMP_SERVER, including sql_server_name and last_update. That sets it
        ' apart from ET_SMTP_SERVER_DEFAULT, which drops both columns.
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("sql_server_name", "nvarchar", 128, True, False, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("snmp_host_name", "nvarchar", 800, True, False, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("snmp_port", "int", 0, True, False, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("snmp_community", "nvarchar", 128, True, False, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_SNMP_SERVER_DEFAULT").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' tsm_file allows 2048 characters and tsm_password 1024.
        Tables("ET_TSM").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_TSM").Columns.Add("tsm_node", "nvarchar", 256, True, False, True)
        Tables("ET_TSM").Columns.Add("tsm_password", "nvarchar", 1024, True, False, True)
        Tables("ET_TSM").Columns.Add("tsm_file", "nvarchar", 2048, True, False, True)
        Tables("ET_TSM").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_TSM").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' Identical to ET_TSM in names, types, widths and order.
        Tables("ET_TSM_DEFAULT").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_TSM_DEFAULT").Columns.Add("tsm_node", "nvarchar", 256, True, False, True)
        Tables("ET_TSM_DEFAULT").Columns.Add("tsm_password", "nvarchar", 1024, True, False, True)
        Tables("ET_TSM_DEFAULT").Columns.Add("tsm_file", "nvarchar", 2048, True, False, True)
        Tables("ET_TSM_DEFAULT").Columns.Add("last_update", "datetime", 0, True, False, True)
        Tables("ET_TSM_DEFAULT").Columns.Add("inherit_defaults", "bit", 0, True, False, True)

        ' privilege_value is int. The other four text columns each allow 256 characters.
        Tables("ET_PRIVILEGES").Columns.Add("id", "int", 0, False, True, True)
        Tables("ET_PRIVILEGES").Columns.Add("profile_type", "nvarchar", 256, True, False, True)
        Tables("ET_PRIVILEGES").Columns.Add("privilege_name", "nvarchar", 256, True, False, True)
        Tables("ET_PRIVILEGES").Columns.Add("privilege_value", "int", 0, True, False, True)
        Tables("ET_PRIVILEGES").Columns.Add("ad_group_name", "nvarchar", 256, True, False, True)
        Tables("ET_PRIVILEGES").Columns.Add("privilege_server", "nvarchar", 256, True, False, True)

        ' Declares the same nineteen columns in the same order as EZMPS_ALERT_DEF. Only two widths
        ' differ: preliminary_query and action_query.
        Tables("EZMPR_ALERT_DEF").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_ALERT_DEF").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ALERT_DEF").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ALERT_DEF").Columns.Add("applies_to", "int", 0, True, False, True) '1 server, 3 database
        Tables("EZMPR_ALERT_DEF").Columns.Add("alert_line_text", "nvarchar", 512, True, False, True) '$(alert_name) (in $((alert_active for)) minutes)
        Tables("EZMPR_ALERT_DEF").Columns.Add("monitor_type", "int", 0, True, False, True) '1 EXISTS,2 MODIFIED,3 VALUE
        Tables("EZMPR_ALERT_DEF").Columns.Add("monitor_modified_field", "nvarchar", 256, True, False, True) 'mdb_name, mdb_size, mnt_per_used
        ' 2400 characters here, against 3200 for the same column in EZMPS_ALERT_DEF.
        Tables("EZMPR_ALERT_DEF").Columns.Add("preliminary_query", "nvarchar", 2400, True, False, True) 'monitoring DBs
        Tables("EZMPR_ALERT_DEF").Columns.Add("base_query", "nvarchar", 3200, True, False, True) 'after authentication
        Tables("EZMPR_ALERT_DEF").Columns.Add("alert_active_text", "nvarchar", 512, True, False, True) 'ALERT ACTIVE FOR ... MINUTES
        Tables("EZMPR_ALERT_DEF").Columns.Add("monitor_execution_context", "nvarchar", 128, True, False, True) 'alert_id for filter ids. Specify the alertid for new and change monitor. Leave empty for offline
        Tables("EZMPR_ALERT_DEF").Columns.Add("monitor_time_based", "bit", 0, True, False, True) 'MONITOR REPEAT. allow user to choose
        Tables("EZMPR_ALERT_DEF").Columns.Add("monitor_time_based_default_interval", "int", 0, True, False, True) 'MONITOR EVERY ... MINUTES. allow user to specify default
        Tables("EZMPR_ALERT_DEF").Columns.Add("active", "bit", 0, True, False, True) 'alert definitions - other alerts will not be monitored by service
        Tables("EZMPR_ALERT_DEF").Columns.Add("execute_action", "bit", 0, True, False, True) 'EXECUTE QUERY
        ' 1200 characters here, against 3200 in EZMPS_ALERT_DEF and EZMPS_ALERT_ACTION_QUEUE.
        Tables("EZMPR_ALERT_DEF").Columns.Add("action_query", "nvarchar", 1200, True, False, True) 'EXECUTE QUERY (ALERT ACTION)
        Tables("EZMPR_ALERT_DEF").Columns.Add("use_for_defaults", "bit", 0, True, False, True) 'used to create steps in ez_backup for default settings alerts
        Tables("EZMPR_ALERT_DEF").Columns.Add("default_severity", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_DEF").Columns.Add("auto_dismiss_alert", "bit", 0, True, False, True) 'Dismiss Alert After Repair Success

        ' Same seventeen columns, in the same order, as EZMPS_ALERT_PARAM_DEF below.
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("applies_to", "int", 0, True, False, True) '1 server, 3 database
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("param_id", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("control_type", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("control_width", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("list_source", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("list_data", "nvarchar", 1200, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("list_default", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("numeric_min", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("numeric_max", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("numeric_default", "int", 0, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("text_default", "nvarchar", 512, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("text_before", "nvarchar", 128, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("text_after", "nvarchar", 128, True, False, True)
        Tables("EZMPR_ALERT_PARAM_DEF").Columns.Add("default_value_selected", "nvarchar", 1200, True, False, True)

        ' Same columns as EZMPR_ALERT_DEF. This copy lets preliminary_query and action_query hold
        ' 3200 characters each.
        Tables("EZMPS_ALERT_DEF").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPS_ALERT_DEF").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_DEF").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_DEF").Columns.Add("applies_to", "int", 0, True, False, True) '1 server, 3 database
        Tables("EZMPS_ALERT_DEF").Columns.Add("alert_line_text", "nvarchar", 512, True, False, True) '$(alert_name) (in $((alert_active for)) minutes)
        Tables("EZMPS_ALERT_DEF").Columns.Add("monitor_type", "int", 0, True, False, True) '1 EXISTS,2 MODIFIED,3 VALUE
        Tables("EZMPS_ALERT_DEF").Columns.Add("monitor_modified_field", "nvarchar", 256, True, False, True) 'mdb_name, mdb_size, mnt_per_used
        Tables("EZMPS_ALERT_DEF").Columns.Add("preliminary_query", "nvarchar", 3200, True, False, True) 'monitoring DBs
        Tables("EZMPS_ALERT_DEF").Columns.Add("base_query", "nvarchar", 3200, True, False, True) 'after authentication
        Tables("EZMPS_ALERT_DEF").Columns.Add("alert_active_text", "nvarchar", 512, True, False, True) 'ALERT ACTIVE FOR ... MINUTES
        Tables("EZMPS_ALERT_DEF").Columns.Add("monitor_execution_context", "nvarchar", 128, True, False, True) 'alert_id for filter ids. Specify the alertid for new and change monitor. Leave empty for offline
        Tables("EZMPS_ALERT_DEF").Columns.Add("monitor_time_based", "bit", 0, True, False, True) 'MONITOR REPEAT. allow user to choose
        Tables("EZMPS_ALERT_DEF").Columns.Add("monitor_time_based_default_interval", "int", 0, True, False, True) 'MONITOR EVERY ... MINUTES. allow user to specify default
        Tables("EZMPS_ALERT_DEF").Columns.Add("active", "bit", 0, True, False, True) 'alert definitions - other alerts will not be monitored by service
        Tables("EZMPS_ALERT_DEF").Columns.Add("execute_action", "bit", 0, True, False, True) 'EXECUTE QUERY
        ' At 3200 characters this matches EZMPS_ALERT_ACTION_QUEUE.action_query, so a query copied
        ' from a definition into the queue fits at full length.
        Tables("EZMPS_ALERT_DEF").Columns.Add("action_query", "nvarchar", 3200, True, False, True) 'EXECUTE QUERY (ALERT ACTION)
        Tables("EZMPS_ALERT_DEF").Columns.Add("use_for_defaults", "bit", 0, True, False, True) 'used to create steps in EZMPS_BACKUP for default settings alerts
        Tables("EZMPS_ALERT_DEF").Columns.Add("default_severity", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_DEF").Columns.Add("auto_dismiss_alert", "bit", 0, True, False, True) 'Dismiss Alert After Repair Success

        ' Matches EZMPR_ALERT_PARAM_DEF column for column, including the 1200-character list_data
        ' and default_value_selected.
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("alert_category", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("applies_to", "int", 0, True, False, True) '1 server, 3 database
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("param_id", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("control_type", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("control_width", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("list_source", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("list_data", "nvarchar", 1200, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("list_default", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("numeric_min", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("numeric_max", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("numeric_default", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("text_default", "nvarchar", 512, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("text_before", "nvarchar", 128, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("text_after", "nvarchar", 128, True, False, True)
        Tables("EZMPS_ALERT_PARAM_DEF").Columns.Add("default_value_selected", "nvarchar", 1200, True, False, True)

        ' Each row keeps request_date, execution_date and disabled_date as separate datetime
        ' columns. Its 256-character alert_name and int applies_to match the widths in
        ' EZMPS_ALERT_DEF.
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("alert_name", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("applies_to", "int", 0, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("applies_to_name", "nvarchar", 256, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("execution_context", "nvarchar", 128, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("request_date", "datetime", 0, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("action_query", "nvarchar", 3200, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("execution_date", "datetime", 0, True, False, True)
        Tables("EZMPS_ALERT_ACTION_QUEUE").Columns.Add("disabled_date", "datetime", 0, True, False, True)

        ' force_backup_location allows 1200 characters. The freq_ and active_ columns that follow
        ' repeat the ten int columns of ET_SCHEDULE.
        Tables("EZMPR_DRP_RULE").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("drp_rule_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("enabled", "bit", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("source_server_name", "nvarchar", 128, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("destination_name_suffix", "nvarchar", 128, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("drp_type", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("drp_backup_type", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("drp_push_backup_type", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("force_backup_location", "nvarchar", 1200, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("force_backup_expiration_days", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("full_backup_if_needed", "bit", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_type", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_interval", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_subday_type", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_subday_interval", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_relative_interval", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("freq_recurrence_factor", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("active_start_date", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("active_end_date", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("active_start_time", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE").Columns.Add("active_end_time", "int", 0, True, False, True)

        ' Each row carries an int drp_rule_id, one source database name, and separate
        ' 1200-character folders for data, log and diff.
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("drp_rule_id", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("source_database_name", "nvarchar", 128, True, False, True)
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("backup_folder_data", "nvarchar", 1200, True, False, True)
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("backup_folder_log", "nvarchar", 1200, True, False, True)
        Tables("EZMPR_DRP_RULE_SOURCE_DATABASES").Columns.Add("backup_folder_diff", "nvarchar", 1200, True, False, True)

        ' Carries the same int drp_rule_id as the source table, plus one 256-character destination
        ' server name per row.
        Tables("EZMPR_DRP_RULE_DESTINATION_SERVERS").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_DRP_RULE_DESTINATION_SERVERS").Columns.Add("drp_rule_id", "int", 0, True, False, True)
        Tables("EZMPR_DRP_RULE_DESTINATION_SERVERS").Columns.Add("destination_server_name", "nvarchar", 256, True, False, True)

        ' Every column except id and entry_date is nvarchar. executed_action_description and
        ' related_object_name allow 1200 characters, and the rest allow 256.
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("id", "int", 0, False, True, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("entry_date", "datetime", 0, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("originating_machine_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("originating_user_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("audit_category", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("executed_action", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("executed_action_description", "nvarchar", 1200, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("related_server_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("related_database_name", "nvarchar", 256, True, False, True)
        Tables("EZMPR_ACTION_AUDIT").Columns.Add("related_object_name", "nvarchar", 1200, True, False, True)

    End Sub

    ''' <summary>
    ''' Registers each stored procedure by name, script file and number, but only when the server is
    ''' not itself a SQLManage server. In the other case the SP collection stays empty. The SP
    ''' getter calls this on first read, so reading Server.SQLManage here happens during that first
    ''' read.
    ''' </summary>
    Protected Overrides Sub CreateSQLManageStoredProcedures()


        ' The check runs once, when SP is first read. If IsSQLManageServer later reports a
        ' different value, the list is not rebuilt, because SP only fills a collection it has just
        ' created.
        If Not Server.SQLManage.IsSQLManageServer Then

            ' In every entry the script file name is the procedure name followed by .sql. Keep
            ' that pairing when adding an entry.
            SP.Add("EP_REINDEX", "EP_REINDEX.sql", 3105)
            SP.Add("EP_SHRINK", "EP_SHRINK.sql", 3103)
            SP.Add("EP_INTEGRITY", "EP_INTEGRITY.sql", 3103)
            SP.Add("EP_POT_AVAILABLE", "EP_POT_AVAILABLE.sql", 2001)
            SP.Add("EP_RESTORE_LIST", "EP_RESTORE_LIST.sql", 3011)
            SP.Add("EP_ATTACH_DB", "EP_ATTACH_DB.sql", 2001)
            SP.Add("EP_READTEXT", "EP_READTEXT.sql", 2001)
            SP.Add("EP_DATABASE_INFO", "EP_DATABASE_INFO.sql", 2001)

            'VDI
            SP.Add("EP_VDI_BACKUP", "EP_VDI_BACKUP.sql", 3103)
            ' EP_VDI_RESTORE is registered with a different number (3107) from EP_VDI_BACKUP
            ' (3103).
            SP.Add("EP_VDI_RESTORE", "EP_VDI_RESTORE.sql", 3107)
            SP.Add("EZMP_BACKUP", "EZMP_BACKUP.sql", 3014)

            'SERVER ROLE
            SP.Add("EZMPS_DRP_SOURCE_SERVER", "EZMPS_DRP_SOURCE_SERVER.sql", 3300)
            ' Shares 3300 with EZMPS_DRP_SOURCE_SERVER.
            SP.Add("EZMPS_DRP_DESTINATION_SERVER", "EZMPS_DRP_DESTINATION_SERVER.sql", 3300)

            ' EZMPS_VERIFY_JOB_RUNNING and EZME_ALERT_MANAGER_CHECK share 3303, and the two
            ' monitor procedures that follow share 3304.
            SP.Add("EZMPS_VERIFY_JOB_RUNNING", "EZMPS_VERIFY_JOB_RUNNING.sql", 3303)
            SP.Add("EZMPS_MONITOR_ALERT", "EZMPS_MONITOR_ALERT.sql", 3304)
            SP.Add("EZMPS_MONITOR_ALL_ALERTS", "EZMPS_MONITOR_ALL_ALERTS.sql", 3304)
            SP.Add("EZME_ALERT_MANAGER_CHECK", "EZME_ALERT_MANAGER_CHECK.sql", 3303)
            SP.Add("EZME_ALERT_REMOVE_IRRELEVANT", "EZME_ALERT_REMOVE_IRRELEVANT.sql", 3305)
            SP.Add("EZMPS_EXECUTE_ALERT_ACTIONS", "EZMPS_EXECUTE_ALERT_ACTIONS.sql", 3305)

            ' Every EZME entry in this block uses 3107, except EZME_ALERT_SENDMAIL, which uses
            ' 3300.
            SP.Add("EZME_ALERT_START", "EZME_ALERT_START.sql", 3107)
            SP.Add("EZME_CREATE_JOB", "EZME_CREATE_JOB.sql", 3107)
            SP.Add("EZME_EXPIRED_BACKUP", "EZME_EXPIRED_BACKUP.sql", 3107)
            SP.Add("EZME_ALERT_ACTION", "EZME_ALERT_ACTION.sql", 3107)
            SP.Add("EZME_ACTION_ATTACH_RULE_SCHED", "EZME_ACTION_ATTACH_RULE_SCHED.sql", 3107)
            SP.Add("EZME_ACTION_ATTACH_RULE_PROP", "EZME_ACTION_ATTACH_RULE_PROP.sql", 3107)
            SP.Add("EZME_ACTION_ATTACH_NOTIFICATION_DB_DEFAULT", "EZME_ACTION_ATTACH_NOTIFICATION_DB_DEFAULT.sql", 3107)
            SP.Add("EZME_ALERT_SENDMAIL", "EZME_ALERT_SENDMAIL.sql", 3300)
            SP.Add("EZME_BACKUP_ADDITIONAL_FILES", "EZME_BACKUP_ADDITIONAL_FILES.sql", 3107)
            ' A separate procedure with its own script, distinct from
            ' EZME_BACKUP_ADDITIONAL_FILES. Both are registered with 3107.
            SP.Add("EZME_BACKUP_ADDITIONAL_FILES_SB1", "EZME_BACKUP_ADDITIONAL_FILES_SB1.sql", 3107)

        End If


    End Sub

#End Region

End Class
