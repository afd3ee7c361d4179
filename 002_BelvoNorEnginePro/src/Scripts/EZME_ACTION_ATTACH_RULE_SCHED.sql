CREATE PROCEDURE EZME_ACTION_ATTACH_RULE_SCHED
	@JOB_NAME NVARCHAR(128),
	@RULE_NAME NVARCHAR(256),
	@FREQ_TYPE INT,
	@FREQ_INTERVAL INT,
	@FREQ_SUBDAY_TYPE INT = 1,
	@FREQ_SUBDAY_INTERVAL INT = 0,
	@FREQ_RELATIVE_INTERVAL INT = 0,
	@FREQ_RECURRENCE_FACTOR INT = 0,
	@ACTIVE_START_TIME INT = 0
AS
-- Alert action: moves the schedule of rule @RULE_NAME on its job @JOB_NAME (the schedule the console
-- names "[EZMENT_Schedule] <rule>") to the given frequency, starting today.
SET NOCOUNT ON
DECLARE @NAME NVARCHAR(300), @TODAY INT
SELECT @NAME = N'[EZMENT_Schedule] ' + @RULE_NAME, @TODAY = CAST(CONVERT(NVARCHAR(8), GETDATE(), 112) AS INT)
EXEC msdb..sp_update_jobschedule @job_name = @JOB_NAME, @name = @NAME, @enabled = 1, @freq_type = @FREQ_TYPE, @freq_interval = @FREQ_INTERVAL,
	@freq_subday_type = @FREQ_SUBDAY_TYPE, @freq_subday_interval = @FREQ_SUBDAY_INTERVAL, @freq_relative_interval = @FREQ_RELATIVE_INTERVAL,
	@freq_recurrence_factor = @FREQ_RECURRENCE_FACTOR, @active_start_date = @TODAY, @active_start_time = @ACTIVE_START_TIME
