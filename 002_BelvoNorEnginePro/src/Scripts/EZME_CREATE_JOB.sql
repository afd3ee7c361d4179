CREATE PROCEDURE EZME_CREATE_JOB
	@JOB_NAME NVARCHAR(128),
	@JOB_DESC NVARCHAR(512) = N'',
	@JOB_CATEGORY NVARCHAR(128) = N'[Uncategorized (Local)]',
	@STEP_NAME NVARCHAR(128),
	@STEP_SUBSYSTEM NVARCHAR(40) = N'TSQL',
	@STEP_COMMAND NVARCHAR(3200),
	@STEP_DATABASE NVARCHAR(128) = N'master',
	@ON_FAIL_COMMAND NVARCHAR(3200) = N'',
	@ON_FAIL_SUBSYSTEM NVARCHAR(40) = N'',
	@ON_FAIL_DATABASE NVARCHAR(128) = N'',
	@ON_SUCCESS_COMMAND NVARCHAR(3200) = N'',
	@ON_SUCCESS_SUBSYSTEM NVARCHAR(40) = N'',
	@ON_SUCCESS_DATABASE NVARCHAR(128) = N'',
	@SCHEDULE_ENABLED BIT = 1,
	@FREQ_TYPE INT = 4,
	@FREQ_INTERVAL INT = 1,
	@FREQ_SUBDAY_TYPE INT = 1,
	@FREQ_SUBDAY_INTERVAL INT = 0,
	@FREQ_RELATIVE_INTERVAL INT = 0,
	@FREQ_RECURRENCE_FACTOR INT = 0,
	@ACTIVE_START_DATE INT = 19900101,
	@ACTIVE_END_DATE INT = 99991231,
	@ACTIVE_START_TIME INT = 0,
	@ACTIVE_END_TIME INT = 235959
AS
-- (Re)creates the SQL Server Agent job @JOB_NAME on this server: its step, the optional steps run
-- on success and on failure, and one schedule.
SET NOCOUNT ON
DECLARE @SUCCESS_ACTION INT, @SUCCESS_STEP INT, @FAIL_ACTION INT, @FAIL_STEP INT, @NAME NVARCHAR(128)
IF EXISTS (SELECT * FROM msdb..sysjobs WHERE name = @JOB_NAME)
	EXEC msdb..sp_delete_job @job_name = @JOB_NAME
IF NOT EXISTS (SELECT * FROM msdb..syscategories WHERE name = @JOB_CATEGORY)
	EXEC msdb..sp_add_category @class = N'JOB', @type = N'LOCAL', @name = @JOB_CATEGORY
EXEC msdb..sp_add_job @job_name = @JOB_NAME, @enabled = 1, @description = @JOB_DESC, @category_name = @JOB_CATEGORY
SELECT @SUCCESS_ACTION = 1, @SUCCESS_STEP = 0, @FAIL_ACTION = 2, @FAIL_STEP = 0
IF @ON_SUCCESS_COMMAND <> N'' SELECT @SUCCESS_ACTION = 4, @SUCCESS_STEP = 2
IF @ON_FAIL_COMMAND <> N'' SELECT @FAIL_ACTION = 4, @FAIL_STEP = CASE WHEN @ON_SUCCESS_COMMAND <> N'' THEN 3 ELSE 2 END
EXEC msdb..sp_add_jobstep @job_name = @JOB_NAME, @step_name = @STEP_NAME, @subsystem = @STEP_SUBSYSTEM, @command = @STEP_COMMAND, @database_name = @STEP_DATABASE,
	@on_success_action = @SUCCESS_ACTION, @on_success_step_id = @SUCCESS_STEP, @on_fail_action = @FAIL_ACTION, @on_fail_step_id = @FAIL_STEP
IF @ON_SUCCESS_COMMAND <> N''
BEGIN
	SET @NAME = @STEP_NAME + N'_OnSuccess'
	EXEC msdb..sp_add_jobstep @job_name = @JOB_NAME, @step_name = @NAME, @subsystem = @ON_SUCCESS_SUBSYSTEM, @command = @ON_SUCCESS_COMMAND, @database_name = @ON_SUCCESS_DATABASE, @on_success_action = 1, @on_fail_action = 2
END
IF @ON_FAIL_COMMAND <> N''
BEGIN
	SET @NAME = @STEP_NAME + N'_OnFail'
	EXEC msdb..sp_add_jobstep @job_name = @JOB_NAME, @step_name = @NAME, @subsystem = @ON_FAIL_SUBSYSTEM, @command = @ON_FAIL_COMMAND, @database_name = @ON_FAIL_DATABASE, @on_success_action = 2, @on_fail_action = 2
END
SET @NAME = @JOB_NAME + N'_SCHED'
EXEC msdb..sp_add_jobschedule @job_name = @JOB_NAME, @name = @NAME, @enabled = @SCHEDULE_ENABLED, @freq_type = @FREQ_TYPE, @freq_interval = @FREQ_INTERVAL,
	@freq_subday_type = @FREQ_SUBDAY_TYPE, @freq_subday_interval = @FREQ_SUBDAY_INTERVAL, @freq_relative_interval = @FREQ_RELATIVE_INTERVAL,
	@freq_recurrence_factor = @FREQ_RECURRENCE_FACTOR, @active_start_date = @ACTIVE_START_DATE, @active_end_date = @ACTIVE_END_DATE,
	@active_start_time = @ACTIVE_START_TIME, @active_end_time = @ACTIVE_END_TIME
EXEC msdb..sp_add_jobserver @job_name = @JOB_NAME
