CREATE PROCEDURE EZME_ALERT_MANAGER_CHECK
AS
-- Run by the EZMENT_AlertManagerCheck job: keeps the alert manager job running.
SET NOCOUNT ON
EXEC sqlmanage..EZMPS_VERIFY_JOB_RUNNING N'EZMENT_AlertManager'
