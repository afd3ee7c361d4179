CREATE PROCEDURE EZMPS_EXECUTE_ALERT_ACTIONS
AS
-- Runs the actions that raised alerts queued in EZMPS_ALERT_ACTION_QUEUE, oldest first, each once,
-- in its execution context with @DATABASE_NAME set to the alert's database. An action that
-- succeeds dismisses its alert when the definition says so (auto_dismiss_alert).
SET NOCOUNT ON
DECLARE @ID INT, @ALERT NVARCHAR(256), @APPLIES_TO INT, @NAME NVARCHAR(256), @CONTEXT NVARCHAR(128), @ACTION NVARCHAR(3200), @SQL NVARCHAR(4000)
DECLARE ALERT_ACTIONS CURSOR LOCAL FOR
	SELECT id, alert_name, applies_to, ISNULL(applies_to_name, N''), ISNULL(NULLIF(execution_context, N''), N'master'), action_query FROM sqlmanage..EZMPS_ALERT_ACTION_QUEUE
	WHERE execution_date IS NULL AND disabled_date IS NULL ORDER BY id
OPEN ALERT_ACTIONS
FETCH NEXT FROM ALERT_ACTIONS INTO @ID, @ALERT, @APPLIES_TO, @NAME, @CONTEXT, @ACTION
WHILE @@FETCH_STATUS = 0
BEGIN
	UPDATE sqlmanage..EZMPS_ALERT_ACTION_QUEUE SET execution_date = GETDATE() WHERE id = @ID
	SET @SQL = N'USE ' + QUOTENAME(@CONTEXT) + N' ' + @ACTION
	EXEC sp_executesql @SQL, N'@DATABASE_NAME NVARCHAR(128)', @NAME
	IF @@ERROR = 0 AND EXISTS (SELECT * FROM sqlmanage..EZMPS_ALERT_DEF WHERE alert_name = @ALERT AND applies_to = @APPLIES_TO AND auto_dismiss_alert = 1)
		UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE()
		WHERE alert_name = @ALERT AND applies_to = @APPLIES_TO AND ISNULL(applies_to_name, N'') = @NAME AND current_status = 1
	FETCH NEXT FROM ALERT_ACTIONS INTO @ID, @ALERT, @APPLIES_TO, @NAME, @CONTEXT, @ACTION
END
CLOSE ALERT_ACTIONS
DEALLOCATE ALERT_ACTIONS
