CREATE PROCEDURE EZME_ALERT_ACTION
	@ALERT_ID INT
AS
-- Sends the notifications the raised alert @ALERT_ID asks for: mail to its recipient group and an
-- entry in the server's event log.
SET NOCOUNT ON
DECLARE @EMAIL BIT, @GROUP NVARCHAR(256), @EVENT_LOG BIT, @SUBJECT NVARCHAR(512), @BODY NVARCHAR(2000)
SELECT @EMAIL = ISNULL(email, 0), @GROUP = email_group, @EVENT_LOG = ISNULL(event_log, 0),
	@SUBJECT = N'AlneTro SQL alert on ' + CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)) + CASE WHEN applies_to = 1 THEN N' [' + applies_to_name + N']' ELSE N'' END + N': ' + ISNULL(alert_desc, alert_name),
	@BODY = N'Alert: ' + alert_name + CHAR(13) + CHAR(10) + N'Category: ' + ISNULL(category, N'') + CHAR(13) + CHAR(10) + N'Severity: ' + CAST(ISNULL(severity, 0) AS NVARCHAR(10))
		+ CHAR(13) + CHAR(10) + N'Started: ' + CONVERT(NVARCHAR(19), start_date, 120) + CHAR(13) + CHAR(10) + ISNULL(alert_desc, N'')
FROM sqlmanage..ET_ALERTS WHERE id = @ALERT_ID
IF @EMAIL = 1 AND ISNULL(@GROUP, N'') <> N''
	EXEC sqlmanage..EZME_ALERT_SENDMAIL @GROUP, @SUBJECT, @BODY
IF @EVENT_LOG = 1
	EXEC master..xp_logevent 60000, @SUBJECT, N'WARNING'
