CREATE PROCEDURE EZMPS_VERIFY_JOB_RUNNING
	@JOB_NAME NVARCHAR(128)
AS
-- Starts the SQL Server Agent job @JOB_NAME unless it is running already.
SET NOCOUNT ON
CREATE TABLE #xp_results (job_id UNIQUEIDENTIFIER, last_run_date INT, last_run_time INT, next_run_date INT, next_run_time INT,
	next_run_schedule_id INT, requested_to_run INT, request_source INT, request_source_id NVARCHAR(512) NULL, running INT,
	current_step INT, current_retry_attempt INT, job_state INT)
INSERT INTO #xp_results EXEC master..xp_sqlagent_enum_jobs 1, N''
IF EXISTS (SELECT * FROM msdb..sysjobs WHERE name = @JOB_NAME)
	AND NOT EXISTS (SELECT * FROM #xp_results r INNER JOIN msdb..sysjobs j ON j.job_id = r.job_id WHERE j.name = @JOB_NAME AND r.running = 1)
	EXEC msdb..sp_start_job @job_name = @JOB_NAME
