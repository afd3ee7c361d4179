' Holds the SMTP connection settings kept as a single row of a sqlmanage table: server name,
' encrypted user name and password, from address and an inherit_defaults flag. The constructor
' loads the first row, decrypting the credentials, and the read-only properties expose the cached
' values. SetValues checks administrator privilege, while SetValuesSecure checks activation,
' replaces the whole table with one row of freshly encrypted values and then updates the cache.
' ClearValues empties the table and resets the cache. Encryption and decryption use the same
' SmtpEncryptionKey, so values written here are read back by LoadValues.
Imports BelvoNor.Engine.Base

Public Class SmtpSettings
   '----------------------------
   Private m_objServer As SQLServer
   Private m_strFromAddress As String    '-- From address used to send the email
   Private m_strServerName As String     '-- SMTP Server name to get to the server
   Private m_strUserName As String       '-- SMTP User name
   Private m_strPassword As String       '-- SMTP password
   Private m_strBaseTable As String      '-- Created from baseTable variable
   ''' <summary>
   ''' Set from inherit_defaults. It is True after a failed load, and False when the table has no
   ''' row or after ClearValues.
   ''' </summary>
   Private m_bolInehritDefaults As Boolean
   ''' <summary>
   ''' True only once a row has been read or written. It stays False for an empty table, after a
   ''' failed load, or after ClearValues.
   ''' </summary>
   Private m_bolHasSettings As Boolean
   '----------------------------
   Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)
      '----------------------------
      If Trim(strBaseTable) = "" Then
         Throw New Exception("Base table is invalid")
      End If
      '----------------------------
      Me.m_objServer = objServer
      Me.m_strBaseTable = strBaseTable
      '----------------------------
      Me.LoadValues()
      '----------------------------
   End Sub
   '----------------------------
   Private ReadOnly Property Server() As SQLServer
      Get
         Return Me.m_objServer
      End Get
   End Property
   '----------------------------
   Private ReadOnly Property BaseTable() As String
      Get
         Return Me.m_strBaseTable
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property InheritDefaults() As Boolean
      Get
         Return Me.m_bolInehritDefaults
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property HasSettings() As Boolean
      Get
         Return Me.m_bolHasSettings
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property ServerName() As String
      Get
         Return Me.m_strServerName
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property UserName() As String
      Get
         Return Me.m_strUserName
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property Password() As String
      Get
         Return Me.m_strPassword
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property FromName() As String
      Get
         ' Fixed display name, not read from the table.
         Return "BelvoNor Pro"
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property FromAddress() As String
      Get
         Return Me.m_strFromAddress
      End Get
   End Property
   '----------------------------
   Private Sub LoadValues()
      '----------------------------
      Try
         '----------------------------
         For Each drSmtp As DataRow In Me.Server.Query.ExecuteDataSelect( _
            "SELECT DISTINCT TOP 1 [smtp_server_name], [smtp_username], " & _
            "[smtp_password], [smtp_from_addr], [inherit_defaults] " & _
            "FROM sqlmanage.." & "[" & Me.BaseTable & "]", 60, "", True, Nothing).Rows
            '----------------------------
            Me.m_strServerName = SQLManageModule.IgnoreNullString(drSmtp("smtp_server_name"), "")
            ' The credentials are stored encrypted. "" is passed to IgnoreNullString as the
            ' fallback before decrypting with the key that SetValuesSecure encrypts with.
            Me.m_strUserName = Me.Server.Extended.Decrypt(SQLManageModule.IgnoreNullString(drSmtp("smtp_username"), ""), SQLManageModulePro.SmtpEncryptionKey)
            Me.m_strPassword = Me.Server.Extended.Decrypt(SQLManageModule.IgnoreNullString(drSmtp("smtp_password"), ""), SQLManageModulePro.SmtpEncryptionKey)
            Me.m_strFromAddress = SQLManageModule.IgnoreNullString(drSmtp("smtp_from_addr"), "")
            Me.m_bolInehritDefaults = SQLManageModule.IgnoreNullBoolean(drSmtp("inherit_defaults"), False)
            ' Only the first row is used: the Exit For below stops after it, matching the TOP 1 in
            ' the query.
            Me.m_bolHasSettings = True
            '----------------------------
            Exit For
            '----------------------------
         Next
         '----------------------------
      Catch err As Exception
         '----------------------------
         Me.m_strServerName = ""
         ' Any exception, whether from the query or from decryption, leaves blank strings and
         ' HasSettings False, and sets InheritDefaults True. An empty table instead leaves every
         ' field at its default: Nothing for the strings and False for both flags.
         Me.m_strUserName = ""
         Me.m_strPassword = ""
         Me.m_strFromAddress = ""
         Me.m_bolInehritDefaults = True
         Me.m_bolHasSettings = False
         '----------------------------
      End Try
      '----------------------------
   End Sub
   '----------------------------
   Public Sub SetValues(ByVal strServerName As String, _
      ByVal strUserName As String, _
      ByVal strPassword As String, _
      ByVal strFromAddress As String, _
      ByVal bolInheritDefaults As Boolean)
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      ' SetValues is the privilege-checked entry point. SetValuesSecure skips ValidateSecurity and
      ' relies on its own activation check.
      Me.SetValuesSecure(strServerName, strUserName, strPassword, strFromAddress, bolInheritDefaults)
      '----------------------------
   End Sub
   '----------------------------
   Public Sub SetValuesSecure(ByVal strServerName As String, _
      ByVal strUserName As String, _
      ByVal strPassword As String, _
      ByVal strFromAddress As String, _
      ByVal bolInheritDefaults As Boolean)
      '----------------------------
      ' Duplicate of parent code so
      ' as to not get a recursive
      ' loop...
      '----------------------------
      If Not Me.Server.SQLManage.IsSQLManageServer AndAlso Not Me.Server.SQLManage.Activation.Valid Then
         ' The activation check is skipped on the sqlmanage server itself. Elsewhere, an invalid
         ' activation stops the write before anything is encrypted or deleted.
         Throw New Exception("Activation error: " & Me.Server.SQLManage.Activation.Message)
      End If
      '----------------------------
      ' Encrypt data
      '----------------------------
      Dim strEncUserName As String = Trim(Me.Server.Extended.Encrypt(strUserName, SQLManageModulePro.SmtpEncryptionKey)).Replace("'", "''")
      ' The encrypted output is trimmed and quote-escaped for the statement. These locals hold
      ' that escaped cipher text; the fields are set only after the write succeeds.
      Dim strEncPassword As String = Trim(Me.Server.Extended.Encrypt(strPassword, SQLManageModulePro.SmtpEncryptionKey)).Replace("'", "''")
      '----------------------------
      Dim strQuery As String = ""
      '----------------------------
      strQuery = "DELETE sqlmanage..[" & Me.BaseTable & "] " & vbCrLf & _
         "INSERT INTO sqlmanage..[" & Me.BaseTable & "] (smtp_server_name, " & _
            "smtp_username, smtp_password, smtp_from_addr, inherit_defaults) " & vbCrLf & _
            " VALUES (N'" & Trim(strServerName).Replace("'", "''") & "', N'" & strEncUserName & "', N'" & strEncPassword & "', N'" & Trim(strFromAddress).Replace("'", "''") & "', " & _
            BooleanToBit(bolInheritDefaults) & ")"
      '----------------------------
      Me.Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)
      '----------------------------
      Me.m_strServerName = strServerName
      ' The batch above deletes every row before inserting one, so the table keeps a single row,
      ' which LoadValues relies on. The cache takes the caller's raw values, untrimmed and
      ' unencrypted, while the table got trimmed server and from values. A server name " mail " is
      ' stored as "mail", but ServerName returns " mail " until the settings are reloaded.
      Me.m_strUserName = strUserName
      Me.m_strPassword = strPassword
      Me.m_strFromAddress = strFromAddress
      Me.m_bolInehritDefaults = bolInheritDefaults
      Me.m_bolHasSettings = True
      '----------------------------
   End Sub
   '----------------------------
   Public Sub ClearValues()
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      ' Deletes every row, unlike SmtpGroupSettings.Delete, which filters by group. The cache is
      ' reset only after the statement runs, so an exception from it leaves the cached values
      ' unchanged.
      Me.Server.Query.ExecuteNonQuery("DELETE sqlmanage..[" & Me.BaseTable & "]", 60, "", Nothing)
      '----------------------------
      Me.m_strServerName = ""
      Me.m_strUserName = ""
      Me.m_strPassword = ""
      Me.m_strFromAddress = ""
      Me.m_bolInehritDefaults = False  ' Necessary for server specific table, could be default table...
      Me.m_bolHasSettings = False
      '----------------------------
   End Sub
   '----------------------------
End Class
