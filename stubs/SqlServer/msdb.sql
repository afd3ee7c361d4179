-- Stands in for Microsoft SQL Server: msdb's SQL Agent and backup history tables and the job
-- procedures, run by the stand-in's own interpreter when an instance makes its msdb.
CREATE TABLE syscategories (category_id int IDENTITY(1, 1), category_class int, category_type tinyint, name nvarchar(128))
INSERT syscategories (name, category_class, category_type) VALUES (N'[Uncategorized (Local)]', 1, 1)
INSERT syscategories (name, category_class, category_type) VALUES (N'Database Maintenance', 1, 1)
CREATE TABLE sysjobs (job_id uniqueidentifier PRIMARY KEY, originating_server_id int, name nvarchar(128) UNIQUE, enabled tinyint, description nvarchar(512), start_step_id int,
  category_id int, owner_sid varbinary(85), owner_login_name nvarchar(128), notify_level_eventlog int, delete_level int, date_created datetime, date_modified datetime, version_number int)
CREATE TABLE sysjobservers (job_id uniqueidentifier, server_id int, last_run_outcome tinyint, last_outcome_message nvarchar(4000), last_run_date int, last_run_time int, last_run_duration int)
CREATE TABLE sysjobsteps (job_id uniqueidentifier, step_id int, step_name nvarchar(128), subsystem nvarchar(40), command nvarchar(4000), flags int, cmdexec_success_code int,
  on_success_action tinyint, on_success_step_id int, on_fail_action tinyint, on_fail_step_id int, server nvarchar(128), database_name nvarchar(128), database_user_name nvarchar(128),
  retry_attempts int, retry_interval int, os_run_priority int, output_file_name nvarchar(200), last_run_outcome int, last_run_duration int, last_run_retries int, last_run_date int, last_run_time int)
CREATE TABLE sysjobschedules (schedule_id int IDENTITY(1, 1), job_id uniqueidentifier, name nvarchar(128), enabled int, freq_type int, freq_interval int, freq_subday_type int,
  freq_subday_interval int, freq_relative_interval int, freq_recurrence_factor int, active_start_date int, active_end_date int, active_start_time int, active_end_time int,
  next_run_date int, next_run_time int, date_created datetime)
CREATE TABLE sysjobhistory (instance_id int IDENTITY(1, 1), job_id uniqueidentifier, step_id int, step_name nvarchar(128), sql_message_id int, sql_severity int, message nvarchar(1024),
  run_status int, run_date int, run_time int, run_duration int, retries_attempted int, server nvarchar(128))
CREATE TABLE backupmediaset (media_set_id int IDENTITY(1, 1), media_uuid uniqueidentifier, media_family_count tinyint, name nvarchar(128), description nvarchar(255), software_name nvarchar(128))
CREATE TABLE backupmediafamily (media_set_id int, family_sequence_number tinyint, media_family_id uniqueidentifier, media_count int, logical_device_name nvarchar(128), physical_device_name nvarchar(260), device_type tinyint)
CREATE TABLE backupset (backup_set_id int IDENTITY(1, 1), backup_set_uuid uniqueidentifier, media_set_id int, first_family_number tinyint, first_media_number smallint, position int,
  expiration_date datetime, name nvarchar(128), description nvarchar(255), user_name nvarchar(128), backup_start_date datetime, backup_finish_date datetime, type char(1),
  database_creation_date datetime, backup_size float, database_name nvarchar(128), server_name nvarchar(128), machine_name nvarchar(128), recovery_model nvarchar(60),
  first_lsn float, last_lsn float, checkpoint_lsn float, database_backup_lsn float, is_copy_only bit)
CREATE TABLE backupfile (backup_set_id int, first_family_number tinyint, file_type char(1), logical_name nvarchar(128), physical_name nvarchar(260), file_size float, backup_size float, filegroup_name nvarchar(128))
CREATE TABLE backupfilegroup (backup_set_id int, name nvarchar(128), filegroup_id int, type char(2))
CREATE TABLE restorehistory (restore_history_id int IDENTITY(1, 1), restore_date datetime, destination_database_name nvarchar(128), user_name nvarchar(128), backup_set_id int,
  restore_type char(1), replace bit, recovery bit, restart bit, stop_at datetime, device_count tinyint)
CREATE TABLE restorefile (restore_history_id int, file_number int, destination_phys_drive nvarchar(260), destination_phys_name nvarchar(260))
CREATE TABLE restorefilegroup (restore_history_id int, filegroup_name nvarchar(128))
GO
CREATE PROCEDURE sp_verify_job_identifiers @job_name nvarchar(128), @job_id uniqueidentifier OUTPUT AS
IF @job_id IS NULL SELECT @job_id = job_id FROM sysjobs WHERE name = @job_name
IF @job_id IS NULL
BEGIN
  RAISERROR(N'The specified @job_name (''%s'') does not exist.', 16, 1, @job_name)
  RETURN 1
END
RETURN 0
GO
CREATE PROCEDURE sp_add_category @class nvarchar(8) = N'JOB', @type nvarchar(12) = N'LOCAL', @name nvarchar(128) AS
IF EXISTS (SELECT * FROM syscategories WHERE name = @name AND category_class = CASE @class WHEN N'JOB' THEN 1 WHEN N'ALERT' THEN 2 ELSE 3 END)
BEGIN
  RAISERROR(N'The specified @name (''%s'') already exists.', 16, 1, @name)
  RETURN 1
END
INSERT syscategories (category_class, category_type, name) VALUES (CASE @class WHEN N'JOB' THEN 1 WHEN N'ALERT' THEN 2 ELSE 3 END, CASE @type WHEN N'LOCAL' THEN 1 WHEN N'MULTI-SERVER' THEN 2 ELSE 3 END, @name)
RETURN 0
GO
CREATE PROCEDURE sp_add_job @job_name nvarchar(128), @enabled tinyint = 1, @description nvarchar(512) = NULL, @start_step_id int = 1, @category_name nvarchar(128) = NULL,
  @category_id int = NULL, @owner_login_name nvarchar(128) = NULL, @notify_level_eventlog int = 2, @delete_level int = 0, @job_id uniqueidentifier = NULL OUTPUT AS
IF EXISTS (SELECT * FROM sysjobs WHERE name = @job_name)
BEGIN
  RAISERROR(N'The specified @job_name (''%s'') already exists.', 16, 1, @job_name)
  RETURN 1
END
IF @category_id IS NULL SELECT @category_id = category_id FROM syscategories WHERE name = ISNULL(@category_name, N'[Uncategorized (Local)]') AND category_class = 1
IF @category_id IS NULL
BEGIN
  RAISERROR(N'The specified @category_name (''%s'') does not exist.', 16, 1, @category_name)
  RETURN 1
END
SET @job_id = NEWID()
INSERT sysjobs (job_id, originating_server_id, name, enabled, description, start_step_id, category_id, owner_login_name, notify_level_eventlog, delete_level, date_created, date_modified, version_number)
  VALUES (@job_id, 0, @job_name, @enabled, ISNULL(@description, N'No description available.'), @start_step_id, @category_id, ISNULL(@owner_login_name, SUSER_SNAME()), @notify_level_eventlog, @delete_level, GETDATE(), GETDATE(), 1)
RETURN 0
GO
CREATE PROCEDURE sp_add_jobserver @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @server_name nvarchar(128) = N'(LOCAL)' AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
IF NOT EXISTS (SELECT * FROM sysjobservers WHERE job_id = @job_id)
  INSERT sysjobservers (job_id, server_id, last_run_outcome, last_outcome_message, last_run_date, last_run_time, last_run_duration) VALUES (@job_id, 0, 5, NULL, 0, 0, 0)
RETURN 0
GO
CREATE PROCEDURE sp_update_job @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @new_name nvarchar(128) = NULL, @enabled tinyint = NULL, @description nvarchar(512) = NULL,
  @start_step_id int = NULL, @category_name nvarchar(128) = NULL, @owner_login_name nvarchar(128) = NULL, @notify_level_eventlog int = NULL, @delete_level int = NULL AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
UPDATE sysjobs SET name = ISNULL(@new_name, name), enabled = ISNULL(@enabled, enabled), description = ISNULL(@description, description), start_step_id = ISNULL(@start_step_id, start_step_id),
  category_id = ISNULL((SELECT category_id FROM syscategories WHERE name = @category_name AND category_class = 1), category_id), owner_login_name = ISNULL(@owner_login_name, owner_login_name),
  notify_level_eventlog = ISNULL(@notify_level_eventlog, notify_level_eventlog), delete_level = ISNULL(@delete_level, delete_level), date_modified = GETDATE(), version_number = version_number + 1
  WHERE job_id = @job_id
RETURN 0
GO
CREATE PROCEDURE sp_delete_job @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @delete_history bit = 1, @delete_unused_schedule bit = 1 AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
EXEC sp_sqlagent_notify @op_type = N'J', @job_id = @job_id, @action_type = N'D'
DELETE sysjobsteps WHERE job_id = @job_id
DELETE sysjobschedules WHERE job_id = @job_id
DELETE sysjobservers WHERE job_id = @job_id
IF @delete_history = 1 DELETE sysjobhistory WHERE job_id = @job_id
DELETE sysjobs WHERE job_id = @job_id
RETURN 0
GO
CREATE PROCEDURE sp_add_jobstep @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @step_id int = NULL, @step_name nvarchar(128), @subsystem nvarchar(40) = N'TSQL',
  @command nvarchar(4000) = NULL, @cmdexec_success_code int = 0, @on_success_action tinyint = 1, @on_success_step_id int = 0, @on_fail_action tinyint = 2, @on_fail_step_id int = 0,
  @server nvarchar(128) = NULL, @database_name nvarchar(128) = NULL, @database_user_name nvarchar(128) = NULL, @retry_attempts int = 0, @retry_interval int = 0,
  @os_run_priority int = 0, @output_file_name nvarchar(200) = NULL, @flags int = 0 AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
IF @step_id IS NULL SELECT @step_id = ISNULL(MAX(step_id), 0) + 1 FROM sysjobsteps WHERE job_id = @job_id
UPDATE sysjobsteps SET step_id = step_id + 1 WHERE job_id = @job_id AND step_id >= @step_id
INSERT sysjobsteps (job_id, step_id, step_name, subsystem, command, flags, cmdexec_success_code, on_success_action, on_success_step_id, on_fail_action, on_fail_step_id, server, database_name,
  database_user_name, retry_attempts, retry_interval, os_run_priority, output_file_name, last_run_outcome, last_run_duration, last_run_retries, last_run_date, last_run_time)
  VALUES (@job_id, @step_id, @step_name, @subsystem, @command, @flags, @cmdexec_success_code, @on_success_action, @on_success_step_id, @on_fail_action, @on_fail_step_id, @server,
  ISNULL(@database_name, N'master'), @database_user_name, @retry_attempts, @retry_interval, @os_run_priority, @output_file_name, 0, 0, 0, 0, 0)
UPDATE sysjobs SET date_modified = GETDATE(), version_number = version_number + 1 WHERE job_id = @job_id
RETURN 0
GO
CREATE PROCEDURE sp_update_jobstep @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @step_id int, @step_name nvarchar(128) = NULL, @subsystem nvarchar(40) = NULL,
  @command nvarchar(4000) = NULL, @cmdexec_success_code int = NULL, @on_success_action tinyint = NULL, @on_success_step_id int = NULL, @on_fail_action tinyint = NULL,
  @on_fail_step_id int = NULL, @server nvarchar(128) = NULL, @database_name nvarchar(128) = NULL, @database_user_name nvarchar(128) = NULL, @retry_attempts int = NULL,
  @retry_interval int = NULL, @os_run_priority int = NULL, @output_file_name nvarchar(200) = NULL, @flags int = NULL AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
IF NOT EXISTS (SELECT * FROM sysjobsteps WHERE job_id = @job_id AND step_id = @step_id)
BEGIN
  RAISERROR(N'The specified @step_id (''%d'') does not exist.', 16, 1, @step_id)
  RETURN 1
END
UPDATE sysjobsteps SET step_name = ISNULL(@step_name, step_name), subsystem = ISNULL(@subsystem, subsystem), command = ISNULL(@command, command),
  cmdexec_success_code = ISNULL(@cmdexec_success_code, cmdexec_success_code), on_success_action = ISNULL(@on_success_action, on_success_action),
  on_success_step_id = ISNULL(@on_success_step_id, on_success_step_id), on_fail_action = ISNULL(@on_fail_action, on_fail_action), on_fail_step_id = ISNULL(@on_fail_step_id, on_fail_step_id),
  server = ISNULL(@server, server), database_name = ISNULL(@database_name, database_name), database_user_name = ISNULL(@database_user_name, database_user_name),
  retry_attempts = ISNULL(@retry_attempts, retry_attempts), retry_interval = ISNULL(@retry_interval, retry_interval), os_run_priority = ISNULL(@os_run_priority, os_run_priority),
  output_file_name = ISNULL(@output_file_name, output_file_name), flags = ISNULL(@flags, flags)
  WHERE job_id = @job_id AND step_id = @step_id
UPDATE sysjobs SET date_modified = GETDATE(), version_number = version_number + 1 WHERE job_id = @job_id
RETURN 0
GO
CREATE PROCEDURE sp_delete_jobstep @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @step_id int AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
IF @step_id = 0 DELETE sysjobsteps WHERE job_id = @job_id
ELSE
BEGIN
  IF NOT EXISTS (SELECT * FROM sysjobsteps WHERE job_id = @job_id AND step_id = @step_id)
  BEGIN
    RAISERROR(N'The specified @step_id (''%d'') does not exist.', 16, 1, @step_id)
    RETURN 1
  END
  DELETE sysjobsteps WHERE job_id = @job_id AND step_id = @step_id
  UPDATE sysjobsteps SET step_id = step_id - 1 WHERE job_id = @job_id AND step_id > @step_id
END
RETURN 0
GO
CREATE PROCEDURE sp_add_jobschedule @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @name nvarchar(128), @enabled tinyint = 1, @freq_type int = 1, @freq_interval int = 0,
  @freq_subday_type int = 0, @freq_subday_interval int = 0, @freq_relative_interval int = 0, @freq_recurrence_factor int = 0, @active_start_date int = NULL,
  @active_end_date int = 99991231, @active_start_time int = 0, @active_end_time int = 235959, @schedule_id int = NULL OUTPUT AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
INSERT sysjobschedules (job_id, name, enabled, freq_type, freq_interval, freq_subday_type, freq_subday_interval, freq_relative_interval, freq_recurrence_factor, active_start_date,
  active_end_date, active_start_time, active_end_time, next_run_date, next_run_time, date_created)
  VALUES (@job_id, @name, @enabled, @freq_type, @freq_interval, @freq_subday_type, @freq_subday_interval, @freq_relative_interval, @freq_recurrence_factor,
  ISNULL(@active_start_date, CAST(CONVERT(nvarchar(8), GETDATE(), 112) AS int)), @active_end_date, @active_start_time, @active_end_time, 0, 0, GETDATE())
SET @schedule_id = @@IDENTITY
RETURN 0
GO
CREATE PROCEDURE sp_update_jobschedule @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @name nvarchar(128), @new_name nvarchar(128) = NULL, @enabled tinyint = NULL,
  @freq_type int = NULL, @freq_interval int = NULL, @freq_subday_type int = NULL, @freq_subday_interval int = NULL, @freq_relative_interval int = NULL,
  @freq_recurrence_factor int = NULL, @active_start_date int = NULL, @active_end_date int = NULL, @active_start_time int = NULL, @active_end_time int = NULL AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
IF NOT EXISTS (SELECT * FROM sysjobschedules WHERE job_id = @job_id AND name = @name)
BEGIN
  RAISERROR(N'The specified @name (''%s'') does not exist.', 16, 1, @name)
  RETURN 1
END
UPDATE sysjobschedules SET name = ISNULL(@new_name, name), enabled = ISNULL(@enabled, enabled), freq_type = ISNULL(@freq_type, freq_type), freq_interval = ISNULL(@freq_interval, freq_interval),
  freq_subday_type = ISNULL(@freq_subday_type, freq_subday_type), freq_subday_interval = ISNULL(@freq_subday_interval, freq_subday_interval),
  freq_relative_interval = ISNULL(@freq_relative_interval, freq_relative_interval), freq_recurrence_factor = ISNULL(@freq_recurrence_factor, freq_recurrence_factor),
  active_start_date = ISNULL(@active_start_date, active_start_date), active_end_date = ISNULL(@active_end_date, active_end_date),
  active_start_time = ISNULL(@active_start_time, active_start_time), active_end_time = ISNULL(@active_end_time, active_end_time), next_run_date = 0, next_run_time = 0
  WHERE job_id = @job_id AND name = @name
RETURN 0
GO
CREATE PROCEDURE sp_delete_jobschedule @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @name nvarchar(128) AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
DELETE sysjobschedules WHERE job_id = @job_id AND name = @name
IF @@ROWCOUNT = 0
BEGIN
  RAISERROR(N'The specified @name (''%s'') does not exist.', 16, 1, @name)
  RETURN 1
END
RETURN 0
GO
CREATE PROCEDURE sp_help_jobstep @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @step_id int = NULL AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
SELECT step_id, step_name, subsystem, command, flags, cmdexec_success_code, on_success_action, on_success_step_id, on_fail_action, on_fail_step_id, server, database_name,
  database_user_name, retry_attempts, retry_interval, os_run_priority, output_file_name, last_run_outcome, last_run_duration, last_run_retries, last_run_date, last_run_time
  FROM sysjobsteps WHERE job_id = @job_id AND (@step_id IS NULL OR step_id = @step_id) ORDER BY step_id
RETURN 0
GO
CREATE PROCEDURE sp_help_jobschedule @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @schedule_name nvarchar(128) = NULL AS
DECLARE @rc int
EXEC @rc = sp_verify_job_identifiers @job_name, @job_id OUTPUT
IF @rc <> 0 RETURN 1
SELECT schedule_id, name AS schedule_name, enabled, freq_type, freq_interval, freq_subday_type, freq_subday_interval, freq_relative_interval, freq_recurrence_factor, active_start_date,
  active_end_date, active_start_time, active_end_time, date_created, CASE WHEN next_run_date < 0 THEN 0 ELSE next_run_date END AS next_run_date, next_run_time
  FROM sysjobschedules WHERE job_id = @job_id AND (@schedule_name IS NULL OR name = @schedule_name) ORDER BY schedule_id
RETURN 0
GO
CREATE PROCEDURE sp_help_jobhistory @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @step_id int = NULL, @mode nvarchar(7) = N'SUMMARY' AS
IF @job_id IS NULL AND @job_name IS NOT NULL SELECT @job_id = job_id FROM sysjobs WHERE name = @job_name
SELECT h.instance_id, h.job_id, j.name AS job_name, h.step_id, h.step_name, h.sql_message_id, h.sql_severity, h.message, h.run_status, h.run_date, h.run_time, h.run_duration,
  h.retries_attempted, h.server
  FROM sysjobhistory h INNER JOIN sysjobs j ON h.job_id = j.job_id
  WHERE (@job_id IS NULL OR h.job_id = @job_id) AND (@step_id IS NULL OR h.step_id = @step_id) ORDER BY h.instance_id DESC
RETURN 0
GO
CREATE PROCEDURE sp_help_job @job_id uniqueidentifier = NULL, @job_name nvarchar(128) = NULL, @job_aspect nvarchar(9) = NULL AS
IF @job_id IS NULL AND @job_name IS NOT NULL
BEGIN
  SELECT @job_id = job_id FROM sysjobs WHERE name = @job_name
  IF @job_id IS NULL
  BEGIN
    RAISERROR(N'The specified @job_name (''%s'') does not exist.', 16, 1, @job_name)
    RETURN 1
  END
END
CREATE TABLE #state (job_id uniqueidentifier, last_run_date int, last_run_time int, next_run_date int, next_run_time int, next_run_schedule_id int, requested_to_run int,
  request_source int, request_source_id nvarchar(512), running int, current_step int, current_retry_attempt int, job_state int)
INSERT INTO #state EXEC master..xp_sqlagent_enum_jobs 1, N''
SELECT j.job_id, j.originating_server_id AS originating_server, j.name, j.enabled, j.description, j.start_step_id, c.name AS category, j.owner_login_name AS owner,
  j.notify_level_eventlog, j.delete_level, j.date_created, j.date_modified, j.version_number, s.last_run_date, s.last_run_time, s.last_run_outcome, s.next_run_date, s.next_run_time,
  s.current_execution_status, s.current_execution_step, s.current_retry_attempt,
  (SELECT COUNT(*) FROM sysjobservers WHERE job_id = j.job_id) AS has_target,
  (SELECT COUNT(*) FROM sysjobsteps WHERE job_id = j.job_id) AS has_step,
  (SELECT COUNT(*) FROM sysjobschedules WHERE job_id = j.job_id) AS has_schedule
  FROM sysjobs j INNER JOIN syscategories c ON j.category_id = c.category_id
  LEFT OUTER JOIN (SELECT x.job_id, x.last_run_date, x.last_run_time, v.last_run_outcome, x.next_run_date, x.next_run_time, x.job_state AS current_execution_status,
    CAST(x.current_step AS nvarchar(10)) AS current_execution_step, x.current_retry_attempt FROM #state x LEFT OUTER JOIN sysjobservers v ON x.job_id = v.job_id) s ON j.job_id = s.job_id
  WHERE @job_id IS NULL OR j.job_id = @job_id ORDER BY j.name
DROP TABLE #state
RETURN 0
