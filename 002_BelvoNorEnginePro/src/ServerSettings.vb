Imports BelvoNor.Engine.Base

''' <summary>
''' Holds one row of backup defaults, read once in the constructor. SetValues and Delete write to
''' the table but do not refresh the fields, so the properties keep the values loaded at
''' construction until a new instance is made. SetValues replaces all rows with a single new row. It
''' trims the four path strings and doubles single quotes. Callers pass the folder-type flag before
''' the date flag; each still lands in the column named for it.
''' </summary>
Public Class ServerSettings
   '---------------------------------
   Private m_objServer As SQLServer
   ''' <summary>
   ''' Appended after "sqlmanage.." in every statement of this class without quoting, so it must be
   ''' a plain table name in that database that has all fourteen columns LoadValues selects.
   ''' </summary>
   Private m_strBaseTable As String
   '---------------------------------
   Private m_strAgentInstallPath As String
   ''' <summary>
   ''' All four path fields hold "" when their column is null but Nothing when the table is empty,
   ''' so a caller that tests only for Nothing, or only for "", misses one of the two cases.
   ''' </summary>
   Private m_strAgentTempFolderLocal As String
   Private m_strAgentTempFolderRemote As String
   ''' <summary>
   ''' A value passed to SetValues as " D:\Backup " is stored as "D:\Backup" and a later instance
   ''' reads it back that way; single quotes come back unchanged, because the doubling only escapes
   ''' them inside the SQL literal.
   ''' </summary>
   Private m_strDefaultBackupFolder As String
   '---------------------------------
   Private m_bolBackupFolderServer As Boolean
   Private m_bolBackupFolderDatabase As Boolean
   Private m_bolBackupFolderDate As Boolean
   Private m_bolBackupFolderType As Boolean
   ''' <summary>
   ''' Written by SetValues as a bare integer with no range check, so any Integer, including 0 or a
   ''' negative value, can be stored and read back.
   ''' </summary>
   Private m_intBackupBlockSize As Integer
   ''' <summary>
   ''' These initializers equal the values LoadValues reassigns and SetValues writes, so the three
   ''' suffix properties return "sqm", "c" and "e" whether or not a row exists and whatever the
   ''' suffix columns contain.
   ''' </summary>
   Private m_strBackupFileSuffix As String = "sqm"
   Private m_strBackupCompressionSuffix As String = "c"
   Private m_strBackupEncryptionSuffix As String = "e"
   ''' <summary>
   ''' SetValues writes any Integer without a check, so a stored -1 reads back exactly like a null
   ''' column and the two cannot be told apart.
   ''' </summary>
   Private m_intBackupCompressionLevel As Integer
   '---------------------------------
   Private m_bolInheritDefaults As Boolean
   '---------------------------------
   Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)
      ' Server and BaseTable must be set before LoadValues, which reads both through the private
      ' properties; any exception from the query propagates out of New, and no instance is
      ' returned.
      Me.m_objServer = objServer
      '----------------------------
      Me.m_strBaseTable = strBaseTable
      '----------------------------
      Me.LoadValues()
   End Sub
   '----------------------------
   Private ReadOnly Property Server() As SQLServer
      Get
         ' Used for every query in this class and, in SetValues and Delete, for the
         ' ServerAdministrator check that runs before the write.
         Return Me.m_objServer
      End Get
   End Property
   '----------------------------
   Private ReadOnly Property BaseTable() As String
      Get
         ' Fixed at construction, so one instance always reads and writes the same table.
         Return Me.m_strBaseTable
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property AgentInstallPath() As String
      Get
         Return Me.m_strAgentInstallPath
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property AgentTempFolderLocal() As String
      Get
         Return Me.m_strAgentTempFolderLocal
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property AgentTempFolderRemote() As String
      Get
         Return Me.m_strAgentTempFolderRemote
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property DefaultBackupFolder() As String
      Get
         Return Me.m_strDefaultBackupFolder
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupFolderServer() As Boolean
      Get
         Return Me.m_bolBackupFolderServer
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupFolderDatabase() As Boolean
      Get
         Return Me.m_bolBackupFolderDatabase
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupFolderType() As Boolean
      Get
         Return Me.m_bolBackupFolderType
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupFolderDate() As Boolean
      Get
         Return Me.m_bolBackupFolderDate
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BlockSize() As Integer
      Get
         Return Me.m_intBackupBlockSize
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupFileSuffix() As String
      Get
         Return Me.m_strBackupFileSuffix
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupCompressionSuffix() As String
      Get
         Return Me.m_strBackupCompressionSuffix
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupEncryptionSuffix() As String
      Get
         Return Me.m_strBackupEncryptionSuffix
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property BackupCompressionLevel() As Integer
      Get
         Return Me.m_intBackupCompressionLevel
      End Get
   End Property
   '----------------------------
   Public ReadOnly Property InheritDefaults() As Boolean
      Get
         Return Me.m_bolInheritDefaults
      End Get
   End Property
   '----------------------------
   Private Sub LoadValues()
      ' Only the first row is read. If the table is empty the loop body never runs: the strings
      ' stay Nothing, the flags False, the block size and compression level 0, and only the
      ' suffixes keep their initial values.
      For Each drServerSettings As DataRow In Me.Server.Query.ExecuteDataSelect( _
         "SELECT DISTINCT TOP 1 agent_install_path, agent_temp_folder_local, " & _
            "agent_temp_folder_remote, default_backup_folder, backup_folder_server, " & _
            "backup_folder_database, backup_folder_date, backup_folder_type, backup_block_size, " & _
            "backup_file_suffix, backup_compression_suffix, backup_encryption_suffix, " & _
            "backup_compression_level, inherit_defaults " & _
         "FROM sqlmanage.." & Me.BaseTable, 60, "", True, Nothing).Rows
         '----------------------------
         Me.m_strAgentInstallPath = SQLManageModule.IgnoreNullString(drServerSettings("agent_install_path"), "")
         Me.m_strAgentTempFolderLocal = SQLManageModule.IgnoreNullString(drServerSettings("agent_temp_folder_local"), "")
         Me.m_strAgentTempFolderRemote = SQLManageModule.IgnoreNullString(drServerSettings("agent_temp_folder_remote"), "")
         Me.m_strDefaultBackupFolder = SQLManageModule.IgnoreNullString(drServerSettings("default_backup_folder"), "")
         ' The four flags fall back to False, the same value an empty table leaves, so False
         ' cannot show whether a row exists; block size and compression level have separate
         ' fallbacks for a null column.
         Me.m_bolBackupFolderServer = SQLManageModule.IgnoreNullBoolean(drServerSettings("backup_folder_server"), False)
         Me.m_bolBackupFolderDatabase = SQLManageModule.IgnoreNullBoolean(drServerSettings("backup_folder_database"), False)
         ' Each flag is read by column name, so neither the order of the SELECT list nor the order
         ' of SetValues's parameters affects which field it lands in.
         Me.m_bolBackupFolderDate = SQLManageModule.IgnoreNullBoolean(drServerSettings("backup_folder_date"), False)
         Me.m_bolBackupFolderType = SQLManageModule.IgnoreNullBoolean(drServerSettings("backup_folder_type"), False)
         ' 4096 applies only when a row exists but the column is null; an empty table gives 0.
         Me.m_intBackupBlockSize = SQLManageModule.IgnoreNullInteger(drServerSettings("backup_block_size"), 4096)
         ' The suffixes do not come from the row. They are fixed here, and SetValues always writes
         ' these same three values.
         Me.m_strBackupFileSuffix = "sqm"
         Me.m_strBackupCompressionSuffix = "c"
         Me.m_strBackupEncryptionSuffix = "e"
         ' -1 is the fallback for a null level. It is distinct from the 0 left by an empty table.
         Me.m_intBackupCompressionLevel = SQLManageModule.IgnoreNullInteger(drServerSettings("backup_compression_level"), -1)
         ' DISTINCT TOP 1 returns at most one row, and Exit For after this assignment ends the
         ' loop either way; if the table holds several rows, the query has no ORDER BY, so which
         ' row is read is not fixed.
         Me.m_bolInheritDefaults = SQLManageModule.IgnoreNullBoolean(drServerSettings("inherit_defaults"), False)
         '----------------------------
         Exit For
         '----------------------------
      Next
   End Sub
   '----------------------------
   Public Sub SetValues(ByVal strAgentInstallPath As String, _
      ByVal strAgentTempFolderLocal As String, _
      ByVal strAgentTempFolderRemote As String, _
      ByVal strDefaultBackupFolder As String, _
      ByVal bolBackupFolderServer As Boolean, _
      ByVal bolBackupFolderDatabase As Boolean, _
      ByVal bolBackupFolderType As Boolean, _
      ByVal bolBackupFolderDate As Boolean, _
      ByVal intBackupBlockSize As Integer, _
      ByVal intBackupCompressionLevel As Integer, _
      ByVal bolInheritDefaults As Boolean)
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      '----------------------------
      Dim strStatement As String = "" & _
         "DELETE sqlmanage.." & Me.BaseTable & " " & vbCrLf & _
            "INSERT INTO sqlmanage.." & Me.BaseTable & " (agent_install_path, " & _
               "agent_temp_folder_local, agent_temp_folder_remote, " & _
               "default_backup_folder, backup_folder_server, backup_folder_database, " & _
               "backup_folder_date, backup_folder_type, backup_block_size, " & _
               "backup_file_suffix, backup_compression_suffix, " & _
               "backup_encryption_suffix, backup_compression_level, inherit_defaults) " & _
            "VALUES (N'" & Trim(strAgentInstallPath).Replace("'", "''") & "', N'" & _
               Trim(strAgentTempFolderLocal).Replace("'", "''") & "', N'" & _
               Trim(strAgentTempFolderRemote).Replace("'", "''") & "', N'" & _
               Trim(strDefaultBackupFolder).Replace("'", "''") & "', " & _
               BooleanToBit(bolBackupFolderServer) & ", " & _
               BooleanToBit(bolBackupFolderDatabase) & ", " & _
               BooleanToBit(bolBackupFolderDate) & ", " & _
               BooleanToBit(bolBackupFolderType) & ", " & _
               intBackupBlockSize & ", N'sqm', N'c', N'e', " & _
               intBackupCompressionLevel & ", " & BooleanToBit(bolInheritDefaults) & ")"
      '----------------------------
      Me.Server.Query.ExecuteNonQuery(strStatement, 60, "", Nothing)
      '----------------------------
   End Sub
   '----------------------------
   Public Sub Delete()
      '----------------------------
      Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
      '----------------------------
      Me.Server.Query.ExecuteNonQuery("DELETE sqlmanage.." & Me.BaseTable, 60, "", Nothing)
      '----------------------------
   End Sub
   '----------------------------
End Class
