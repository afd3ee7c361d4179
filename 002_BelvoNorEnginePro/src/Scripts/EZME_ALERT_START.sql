CREATE PROCEDURE EZME_ALERT_START
AS
-- Checks every configured alert at once, then makes sure the alert manager job runs.
SET NOCOUNT ON
EXEC sqlmanage..EZMPS_MONITOR_ALL_ALERTS N'00:00:00'
EXEC sqlmanage..EZMPS_VERIFY_JOB_RUNNING N'EZMENT_AlertManager'
