CREATE PROCEDURE EZME_ACTION_ATTACH_RULE_SCHED
	@JOB_NAME NVARCHAR(128),
	@FREQ_TYPE INT,
	@FREQ_INTERVAL INT,
	@FREQ_SUBDAY_TYPE INT = 1,
	@FREQ_SUBDAY_INTERVAL INT = 0,
	@FREQ_RELATIVE_INTERVAL INT = 0,
	@FREQ_RECURRENCE_FACTOR INT = 0,
	@ACTIVE_START_TIME INT = 0
AS
-- Alert action: puts a rule's job @JOB_NAME on the given schedule (its <job>_SCHED schedule),
-- starting today.
SET NOCOUNT ON
DECLARE @NAME NVARCHAR(128), @TODAY INT
SELECT @NAME = @JOB_NAME + N'_SCHED', @TODAY = CAST(CONVERT(NVARCHAR(8), GETDATE(), 112) AS INT)
IF EXISTS (SELECT * FROM msdb..sysjobschedules s INNER JOIN msdb..sysjobs j ON j.job_id = s.job_id WHERE j.name = @JOB_NAME AND s.name = @NAME)
	EXEC msdb..sp_delete_jobschedule @job_name = @JOB_NAME, @name = @NAME
EXEC msdb..sp_add_jobschedule @job_name = @JOB_NAME, @name = @NAME, @enabled = 1, @freq_type = @FREQ_TYPE, @freq_interval = @FREQ_INTERVAL,
	@freq_subday_type = @FREQ_SUBDAY_TYPE, @freq_subday_interval = @FREQ_SUBDAY_INTERVAL, @freq_relative_interval = @FREQ_RELATIVE_INTERVAL,
	@freq_recurrence_factor = @FREQ_RECURRENCE_FACTOR, @active_start_date = @TODAY, @active_end_date = 99991231, @active_start_time = @ACTIVE_START_TIME,
	@active_end_time = 235959
