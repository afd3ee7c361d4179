' Stands in for Microsoft SQL Server: BACKUP and RESTORE. A backup device is a file of backup sets,
' each a header of name=value lines and a consistent copy of the database's SQLite file; msdb gets
' the backupset, backupmediafamily, backupfile and restorehistory rows.

Public Module Backup
    Private Const Magic As String = "STANDIN-BACKUP-SET"

    Public Sub Register()
        Builtins.Statements(GetType(BackupDatabaseStatement)) = AddressOf BackupDatabase
        Builtins.Statements(GetType(BackupTransactionLogStatement)) = AddressOf BackupDatabase
        Builtins.Statements(GetType(RestoreStatement)) = AddressOf Restore
    End Sub

    ''' <summary>One backup set of a device file: its header and where its data lies.</summary>
    Private Class BackupSet
        Public Header As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public DataOffset As Long, DataLength As Long
    End Class

    Private Function ReadSets(ByVal strFile As String) As List(Of BackupSet)
        Dim sets As New List(Of BackupSet)
        If Not File.Exists(strFile) Then Throw New TSqlError(3201, 16, "Cannot open backup device '" & strFile & "'. Operating system error 2(The system cannot find the file specified.).")
        Using fs = File.OpenRead(strFile), r As New BinaryReader(fs, Encoding.UTF8)
            While fs.Position < fs.Length
                Dim strHeader = r.ReadString()
                If Not strHeader.StartsWith(Magic) Then Throw New TSqlError(3241, 16, "The media family on device '" & strFile & "' is incorrectly formed. SQL Server cannot process this media family.")
                Dim b As New BackupSet
                For Each strLine In strHeader.Split(ControlChars.Lf).Skip(1)
                    Dim i = strLine.IndexOf("="c)
                    If i > 0 Then b.Header(strLine.Substring(0, i)) = strLine.Substring(i + 1)
                Next
                b.DataLength = r.ReadInt64() : b.DataOffset = fs.Position
                fs.Seek(b.DataLength, SeekOrigin.Current)
                sets.Add(b)
            End While
        End Using
        Return sets
    End Function

    Private Function Device(ByVal s As Session, ByVal devices As IList(Of DeviceInfo), ByVal f As Frame) As String
        If devices.Count <> 1 OrElse devices(0).PhysicalDevice Is Nothing OrElse devices(0).DeviceType <> DeviceType.Disk Then s.Unsupported("a backup device other than one DISK file")
        Return Session.AsText(s.Evaluate(devices(0).PhysicalDevice, f))
    End Function

    ''' <summary>A backup set's password is kept as its hash; RESTORE must give the same.</summary>
    Private Function PasswordHash(ByVal password As Object) As String
        Using sha = Security.Cryptography.SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(If(Session.AsText(password), ""))))
        End Using
    End Function

    Private Sub Progress(ByVal s As Session, ByVal intStats As Integer, ByVal intFrom As Integer, ByVal intTo As Integer, ByVal f As Frame)
        If intStats <= 0 Then Return
        For p = (intFrom \ intStats + 1) * intStats To intTo Step intStats
            s.Out.Message(3211, 0, p & " percent processed.", f.ProcName, 1)
        Next
    End Sub

    Private Sub NotInTransaction(ByVal s As Session)
        If s.TranCount > 0 Then Throw New TSqlError(3021, 16, "Cannot perform a backup or restore operation within a transaction.")
    End Sub

    Private Sub BackupDatabase(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        NotInTransaction(s)
        Dim b = CType(st, BackupStatement)
        Dim strDb = s.Attach(Session.AsText(If(b.DatabaseName.Identifier?.Value, s.Evaluate(b.DatabaseName.ValueExpression, f))))
        Dim strFile = Device(s, b.Devices, f)
        Dim opts = b.Options.ToDictionary(Function(o) o.OptionKind, Function(o) If(o.Value Is Nothing, CObj(1L), s.Evaluate(o.Value, f)))
        If opts.ContainsKey(BackupOptionKind.Compression) OrElse opts.ContainsKey(BackupOptionKind.Encryption) OrElse opts.ContainsKey(BackupOptionKind.Snapshot) Then s.Unsupported("BACKUP WITH COMPRESSION / ENCRYPTION / SNAPSHOT")
        Dim strType = If(TypeOf st Is BackupTransactionLogStatement, "L", If(opts.ContainsKey(BackupOptionKind.Differential), "I", "D"))
        If strType = "L" AndAlso Session.AsText(s.Instance.DatabaseProperty(strDb, "Recovery")) = "SIMPLE" Then
            Throw New TSqlError(4208, 16, "The statement BACKUP LOG is not allowed while the recovery model is SIMPLE. Use BACKUP DATABASE or change the recovery model using ALTER DATABASE.")
        End If
        Dim intStats = If(opts.ContainsKey(BackupOptionKind.Stats), CInt(opts(BackupOptionKind.Stats)), 0)
        Dim started = Now
        ' a consistent copy of the database, whatever other sessions are doing
        Dim strCopy = Path.Combine(s.Instance.Folder, "backup-" & Guid.NewGuid().ToString("N") & ".tmp")
        s.Run("VACUUM " & Session.Quote(strDb) & " INTO @f", New Dictionary(Of String, Object) From {{"@f", strCopy}})
        Dim data = File.ReadAllBytes(strCopy)
        File.Delete(strCopy)
        Progress(s, intStats, 0, 50, f)
        Dim bolInit = opts.ContainsKey(BackupOptionKind.Init) OrElse opts.ContainsKey(BackupOptionKind.Format)
        ' the device as this machine reads the path; msdb keeps it as given
        Dim strLocal = XProcs.LocalPath(strFile)
        Dim intPosition = If(bolInit OrElse Not File.Exists(strLocal), 1, ReadSets(strLocal).Count + 1)
        Dim strUuid = Guid.NewGuid().ToString().ToUpperInvariant()
        Dim header As New Dictionary(Of String, Object) From {
            {"BackupName", If(opts.ContainsKey(BackupOptionKind.Name), opts(BackupOptionKind.Name), "")}, {"BackupDescription", If(opts.ContainsKey(BackupOptionKind.Description), opts(BackupOptionKind.Description), "")},
            {"BackupType", If(strType = "D", 1, If(strType = "L", 2, 5))}, {"Position", intPosition}, {"DatabaseName", strDb}, {"ServerName", s.Instance.Name}, {"UserName", s.Login},
            {"BackupStartDate", Session.AsText(started)}, {"BackupFinishDate", Session.AsText(Now)}, {"BackupSize", data.Length}, {"BackupSetGUID", strUuid}, {"RecoveryModel", s.Instance.DatabaseProperty(strDb, "Recovery")},
            {"PasswordHash", If(opts.ContainsKey(BackupOptionKind.Password), PasswordHash(opts(BackupOptionKind.Password)), "")}, {"PhysicalName", s.Instance.DatabaseFile(strDb)},
            {"ExpirationDate", If(opts.ContainsKey(BackupOptionKind.ExpireDate), Session.AsText(opts(BackupOptionKind.ExpireDate)), If(opts.ContainsKey(BackupOptionKind.RetainDays), Session.AsText(Now.AddDays(CDbl(opts(BackupOptionKind.RetainDays)))), ""))}}
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strLocal)))
        Using fs As New FileStream(strLocal, If(bolInit, FileMode.Create, FileMode.Append)), w As New BinaryWriter(fs, Encoding.UTF8)
            w.Write(Magic & ControlChars.Lf & String.Join(ControlChars.Lf, header.Select(Function(kv) kv.Key & "=" & Session.AsText(kv.Value))))
            w.Write(CLng(data.Length))
            w.Write(data)
        End Using
        Progress(s, intStats, 50, 100, f)
        ' msdb history: one media set per device file, appended sets share it
        s.Attach("msdb") : s.Attach("master")
        Dim p As New Dictionary(Of String, Object) From {{"@dev", strFile}, {"@uuid", strUuid}, {"@pos", intPosition}, {"@db", strDb}, {"@type", strType}, {"@start", started}, {"@finish", Now},
            {"@size", data.Length}, {"@user", s.Login}, {"@server", s.Instance.Name}, {"@rec", s.Instance.DatabaseProperty(strDb, "Recovery")}, {"@name", If(opts.ContainsKey(BackupOptionKind.Name), opts(BackupOptionKind.Name), DBNull.Value)},
            {"@desc", If(opts.ContainsKey(BackupOptionKind.Description), opts(BackupOptionKind.Description), DBNull.Value)}, {"@exp", If(header("ExpirationDate").ToString() = "", CObj(DBNull.Value), header("ExpirationDate"))},
            {"@lsn", CDbl(Now.Ticks)}, {"@file", s.Instance.DatabaseFile(strDb)}}
        RecordSet(s, p)
        ' a tail-log backup WITH NORECOVERY leaves the database restoring
        If strType = "L" AndAlso opts.ContainsKey(BackupOptionKind.NoRecovery) Then s.Instance.SetDatabaseProperty(strDb, "Status", "RESTORING")
        Dim intPages = (data.Length + 8191) \ 8192, secs = Math.Max(0.001, (Now - started).TotalSeconds)
        s.Out.Message(4035, 0, "Processed " & intPages & " pages for database '" & strDb & "', file '" & strDb & "' on file " & intPosition & ".", f.ProcName, 1)
        s.Out.Message(3014, 0, If(strType = "L", "BACKUP LOG", "BACKUP DATABASE") & " successfully processed " & intPages & " pages in " & secs.ToString("0.000", Globalization.CultureInfo.InvariantCulture) & " seconds (" &
                      (data.Length / 1048576.0 / secs).ToString("0.000", Globalization.CultureInfo.InvariantCulture) & " MB/sec).", f.ProcName, 1)
    End Sub

    ''' <summary>A backup set's msdb rows (media set, family, set, file); returns its backup_set_id.</summary>
    Private Function RecordSet(ByVal s As Session, ByVal p As Dictionary(Of String, Object)) As Object
        Dim media = If(CLng(p("@pos")) > 1, s.Scalar("SELECT MAX(media_set_id) FROM msdb.backupmediafamily WHERE physical_device_name = @dev", p), DBNull.Value)
        If IsDBNull(media) Then
            s.Run("INSERT INTO msdb.backupmediaset (media_uuid, media_family_count, software_name) VALUES (@uuid, 1, 'Microsoft SQL Server')", p)
            media = s.Scalar("SELECT last_insert_rowid()")
            p("@media") = media
            s.Run("INSERT INTO msdb.backupmediafamily VALUES (@media, 1, @uuid, 1, NULL, @dev, 2)", p)
        End If
        p("@media") = media
        s.Run("INSERT INTO msdb.backupset (backup_set_uuid, media_set_id, first_family_number, first_media_number, position, expiration_date, name, description, user_name, backup_start_date, " &
              "backup_finish_date, type, database_creation_date, backup_size, database_name, server_name, machine_name, recovery_model, first_lsn, last_lsn, checkpoint_lsn, database_backup_lsn, is_copy_only) " &
              "VALUES (@uuid, @media, 1, 1, @pos, @exp, @name, @desc, @user, @start, @finish, @type, (SELECT crdate FROM master.sysdatabases WHERE name = @db), @size, @db, @server, @server, @rec, @lsn, @lsn, @lsn, @lsn, 0)", p)
        p("@set") = s.Scalar("SELECT last_insert_rowid()")
        s.Run("INSERT INTO msdb.backupfile VALUES (@set, 1, 'D', @db, @file, @size, @size, 'PRIMARY')", p)
        Return p("@set")
    End Function

    Private Sub Restore(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim r = CType(st, RestoreStatement)
        NotInTransaction(s)
        Dim bolRecovery = Not r.Options.Any(Function(o) o.OptionKind = RestoreOptionKind.NoRecovery OrElse o.OptionKind = RestoreOptionKind.Standby)
        Dim strName = If(r.DatabaseName Is Nothing, Nothing, Session.AsText(If(r.DatabaseName.Identifier?.Value, s.Evaluate(r.DatabaseName.ValueExpression, f))))
        If r.Devices.Count = 0 Then
            ' RESTORE DATABASE x WITH RECOVERY: a database left restoring comes online
            If s.Instance.DatabaseName(strName) Is Nothing Then Throw New TSqlError(3201, 16, "Database '" & strName & "' does not exist.")
            If Session.AsText(s.Instance.DatabaseProperty(strName, "Status")) <> "RESTORING" Then Throw New TSqlError(3148, 16, "This RESTORE statement is invalid in the current context. The database is not in a restoring state.")
            If bolRecovery Then s.Instance.SetDatabaseProperty(strName, "Status", "ONLINE")
            s.Out.Message(3014, 0, "RESTORE DATABASE successfully processed 0 pages in 0.001 seconds (0.000 MB/sec).", f.ProcName, 1)
            Return
        End If
        Dim strFile = Device(s, r.Devices, f)
        Dim sets = ReadSets(XProcs.LocalPath(strFile))
        Dim intFile = 1, intStats = 0, bolReplace = False, strPassword = "", stopAt As Object = Nothing

        For Each o In r.Options
            Select Case o.OptionKind
                Case RestoreOptionKind.File : intFile = CInt(s.Evaluate(CType(o, ScalarExpressionRestoreOption).Value, f))
                Case RestoreOptionKind.Stats : intStats = If(TypeOf o Is ScalarExpressionRestoreOption, CInt(s.Evaluate(CType(o, ScalarExpressionRestoreOption).Value, f)), 10)
                Case RestoreOptionKind.Replace : bolReplace = True
                Case RestoreOptionKind.Password : strPassword = PasswordHash(s.Evaluate(CType(o, ScalarExpressionRestoreOption).Value, f))
                Case RestoreOptionKind.StopAt : If TypeOf o Is ScalarExpressionRestoreOption Then stopAt = s.Evaluate(CType(o, ScalarExpressionRestoreOption).Value, f)
            End Select
        Next
        Select Case r.Kind
            Case RestoreStatementKind.HeaderOnly
                Dim rs As New ResultTable
                Dim cols = {"BackupName", "BackupDescription", "BackupType", "ExpirationDate", "Position", "DatabaseName", "ServerName", "UserName", "BackupStartDate", "BackupFinishDate", "BackupSize", "BackupSetGUID", "RecoveryModel"}
                For Each c In cols
                    rs.Columns.Add(New ResultColumn With {.Name = c, .Type = If(c.EndsWith("Date"), TdsType.DateTime, If(c = "BackupType" OrElse c = "Position" OrElse c = "BackupSize", TdsType.Int, TdsType.NVarChar)), .Size = 8})
                Next
                For Each b In sets
                    rs.Rows.Add(cols.Select(Function(c) If(b.Header.ContainsKey(c) AndAlso b.Header(c) <> "", CObj(b.Header(c)), DBNull.Value)).Select(Function(v, i) If(IsDBNull(v), v, If(rs.Columns(i).Type = TdsType.Int, CObj(CLng(v)), If(rs.Columns(i).Type = TdsType.DateTime, CObj(Session.AsDate(v)), v)))).ToArray())
                Next
                s.Out.Rows(rs)
                Return
            Case RestoreStatementKind.FileListOnly, RestoreStatementKind.VerifyOnly, RestoreStatementKind.Database, RestoreStatementKind.TransactionLog
            Case Else
                s.Unsupported("RESTORE " & r.Kind.ToString().ToUpperInvariant())
        End Select
        If intFile < 1 OrElse intFile > sets.Count Then Throw New TSqlError(3206, 16, "No entry in sysdevices for backup device file " & intFile & " on '" & strFile & "'.")
        Dim bset = sets(intFile - 1)
        If If(bset.Header.ContainsKey("PasswordHash"), bset.Header("PasswordHash"), "") <> "" AndAlso bset.Header("PasswordHash") <> strPassword Then
            Throw New TSqlError(3279, 16, "Access is denied due to a password failure")
        End If
        Dim data(CInt(bset.DataLength) - 1) As Byte
        Using fs = File.OpenRead(XProcs.LocalPath(strFile))
            fs.Seek(bset.DataOffset, SeekOrigin.Begin)
            fs.Read(data, 0, data.Length)
        End Using
        Dim bolValid = data.Length > 16 AndAlso Encoding.ASCII.GetString(data, 0, 15) = "SQLite format 3"
        If r.Kind = RestoreStatementKind.VerifyOnly Then
            If Not bolValid Then Throw New TSqlError(3013, 16, "VERIFY DATABASE is terminating abnormally.")
            s.Out.Message(3262, 0, "The backup set on file " & intFile & " is valid.", f.ProcName, 1)
            Return
        End If
        If r.Kind = RestoreStatementKind.FileListOnly Then
            Dim rs As New ResultTable
            ' the one data file of a database here: its SQLite file
            Dim strPhysical = If(bset.Header.ContainsKey("PhysicalName"), bset.Header("PhysicalName"), Path.Combine(s.Instance.Folder, bset.Header("DatabaseName") & ".sqlite"))
            Dim row = {({"LogicalName", bset.Header("DatabaseName")}), ({"PhysicalName", Instance.WindowsPath(strPhysical)}), ({"Type", "D"}), ({"FileGroupName", "PRIMARY"}),
                       ({"Size", CLng(data.Length)}), ({"MaxSize", 35184372080640L}), ({"FileId", 1L}), ({"CreateLSN", 0L}), ({"DropLSN", 0L}), ({"UniqueId", bset.Header("BackupSetGUID")}),
                       ({"ReadOnlyLSN", 0L}), ({"ReadWriteLSN", 0L}), ({"BackupSizeInBytes", CLng(data.Length)}), ({"SourceBlockSize", 512L}), ({"FileGroupId", 1L}),
                       ({"LogGroupGUID", DBNull.Value}), ({"DifferentialBaseLSN", 0L}), ({"DifferentialBaseGUID", DBNull.Value}), ({"IsReadOnly", False}), ({"IsPresent", True})}
            For Each c In row
                rs.Columns.Add(New ResultColumn With {.Name = CStr(c(0)), .Type = If(TypeOf c(1) Is Long, TdsType.Int, If(TypeOf c(1) Is Boolean, TdsType.Bit, If(CStr(c(0)).EndsWith("GUID") OrElse CStr(c(0)) = "UniqueId", TdsType.Guid, TdsType.NVarChar))),
                                                           .Size = If(TypeOf c(1) Is Long, 8, If(TypeOf c(1) Is Boolean, 1, 16))})
            Next
            rs.Rows.Add(row.Select(Function(c) c(1)).ToArray())
            s.Out.Rows(rs)
            Return
        End If
        If Not bolValid Then Throw New TSqlError(3183, 16, "RESTORE detected an error on page (0:0) in database """ & strName & """ as read from the backup set.")
        If (r.Kind = RestoreStatementKind.TransactionLog) <> (bset.Header("BackupType") = "2") Then
            Throw New TSqlError(3136, 16, "This differential or log backup cannot be restored because the backup set on file " & intFile & " does not match the RESTORE statement.")
        End If
        ' a log backup here is the database as it was when the backup ended: it cannot stop inside
        If r.Kind = RestoreStatementKind.TransactionLog AndAlso Not String.IsNullOrEmpty(Session.AsText(stopAt)) AndAlso Session.AsDate(stopAt) < Session.AsDate(bset.Header("BackupFinishDate")).AddSeconds(-1) Then
            s.Unsupported("RESTORE LOG ... STOPAT before the end of the log backup (" & bset.Header("BackupFinishDate") & ")")
        End If
        Dim strExisting = s.Instance.DatabaseName(strName)
        If strExisting IsNot Nothing Then
            Dim strState = Session.AsText(s.Instance.DatabaseProperty(strExisting, "Status"))
            If strState <> "RESTORING" AndAlso r.Kind = RestoreStatementKind.TransactionLog Then Throw New TSqlError(4306, 16, "The preceding restore operation did not specify WITH NORECOVERY or WITH STANDBY.")
            If strState <> "RESTORING" AndAlso Not bolReplace AndAlso Not String.Equals(bset.Header("DatabaseName"), strExisting, StringComparison.OrdinalIgnoreCase) Then
                Throw New TSqlError(3154, 16, "The backup set holds a backup of a database other than the existing '" & strExisting & "' database.")
            End If
            Dim bolInUse As Boolean
            SyncLock s.Instance.Sessions
                bolInUse = s.Instance.Sessions.Values.Any(Function(x) x IsNot s AndAlso String.Equals(x.Database, strExisting, StringComparison.OrdinalIgnoreCase))
            End SyncLock
            If bolInUse OrElse String.Equals(s.Database, strExisting, StringComparison.OrdinalIgnoreCase) Then Throw New TSqlError(3101, 16, "Exclusive access could not be obtained because the database is in use.")
        ElseIf r.Kind = RestoreStatementKind.TransactionLog Then
            Throw New TSqlError(4305, 16, "The log in this backup set cannot be applied because the database '" & strName & "' does not exist.")
        End If
        Dim started = Now
        Progress(s, intStats, 0, 50, f)
        s.Detach(If(strExisting, strName))
        ' MOVE of the data file (its logical name is the database's) puts the restored file there
        Dim strMoveTo = r.Options.OfType(Of MoveRestoreOption).Where(Function(m) String.Equals(Session.AsText(s.Evaluate(m.LogicalFileName, f)), bset.Header("DatabaseName"), StringComparison.OrdinalIgnoreCase)).
            Select(Function(m) XProcs.LocalPath(Session.AsText(s.Evaluate(m.OSFileName, f)))).FirstOrDefault()
        If strMoveTo IsNot Nothing AndAlso Not Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(strMoveTo))) Then
            Throw New TSqlError(5133, 16, "Directory lookup for the file '" & strMoveTo & "' failed with the operating system error 3(The system cannot find the path specified.).")
        End If
        If strMoveTo IsNot Nothing AndAlso File.Exists(strMoveTo) AndAlso Not bolReplace AndAlso strMoveTo <> s.Instance.DatabaseFile(strName) Then
            Throw New TSqlError(1834, 16, "The file '" & strMoveTo & "' cannot be overwritten. It is being used by database '" & strName & "'.")
        End If
        s.Instance.RestoreDatabase(strName, data, strMoveTo)
        s.Instance.SetDatabaseProperty(strName, "Status", If(bolRecovery, "ONLINE", "RESTORING"))
        Progress(s, intStats, 50, 100, f)
        s.Attach("msdb") : s.Attach("master")
        Dim h = bset.Header, strSetType = If(h("BackupType") = "2", "L", If(h("BackupType") = "5", "I", "D"))
        Dim p As New Dictionary(Of String, Object) From {{"@db", strName}, {"@user", s.Login}, {"@uuid", h("BackupSetGUID")}, {"@type", strSetType},
            {"@replace", If(bolReplace, 1, 0)}, {"@recovery", If(bolRecovery, 1, 0)}, {"@file", s.Instance.DatabaseFile(strName)}}
        p("@set") = s.Scalar("SELECT MAX(backup_set_id) FROM msdb.backupset WHERE backup_set_uuid = @uuid", p)
        If IsDBNull(p("@set")) Then
            ' a set this server has no history of (made elsewhere): the restore records it, as SQL Server does
            Dim Text = Function(strKey As String) If(h.ContainsKey(strKey) AndAlso h(strKey) <> "", CObj(h(strKey)), DBNull.Value)
            p("@set") = RecordSet(s, New Dictionary(Of String, Object) From {{"@dev", strFile}, {"@uuid", h("BackupSetGUID")}, {"@pos", CLng(h("Position"))}, {"@db", h("DatabaseName")},
                {"@type", strSetType}, {"@start", h("BackupStartDate")}, {"@finish", h("BackupFinishDate")}, {"@size", CLng(h("BackupSize"))}, {"@user", h("UserName")}, {"@server", h("ServerName")},
                {"@rec", Text("RecoveryModel")}, {"@name", Text("BackupName")}, {"@desc", Text("BackupDescription")}, {"@exp", Text("ExpirationDate")},
                {"@lsn", CDbl(Session.AsDate(h("BackupFinishDate")).Ticks)}, {"@file", h("DatabaseName") & ".sqlite"}})
        End If
        s.Run("INSERT INTO msdb.restorehistory (restore_date, destination_database_name, user_name, backup_set_id, restore_type, replace, recovery, restart, device_count) " &
              "VALUES (tsql('GETDATE'), @db, @user, @set, @type, @replace, @recovery, 0, 1)", p)
        p("@id") = s.Scalar("SELECT last_insert_rowid()")
        s.Run("INSERT INTO msdb.restorefile VALUES (@id, 1, NULL, @file)", p)
        s.Run("INSERT INTO msdb.restorefilegroup VALUES (@id, 'PRIMARY')", p)
        Dim intPages = (data.Length + 8191) \ 8192, secs = Math.Max(0.001, (Now - started).TotalSeconds)
        s.Out.Message(4035, 0, "Processed " & intPages & " pages for database '" & strName & "', file '" & bset.Header("DatabaseName") & "' on file " & intFile & ".", f.ProcName, 1)
        s.Out.Message(3014, 0, If(r.Kind = RestoreStatementKind.TransactionLog, "RESTORE LOG", "RESTORE DATABASE") & " successfully processed " & intPages & " pages in " & secs.ToString("0.000", Globalization.CultureInfo.InvariantCulture) & " seconds (" &
                      (data.Length / 1048576.0 / secs).ToString("0.000", Globalization.CultureInfo.InvariantCulture) & " MB/sec).", f.ProcName, 1)
    End Sub
End Module
