CREATE PROCEDURE EZMPS_MONITOR_ALERT
	@ALERT_CFG_ID INT
AS
-- Checks the alert configured in ET_ALERTS_CFG row @ALERT_CFG_ID against its definition in
-- EZMPS_ALERT_DEF. The preliminary and base queries run in the definition's execution context (the
-- database itself when none) with @DATABASE_NAME and @PARAM1..@PARAM9 (numbers as FLOAT). Monitor
-- type 0 is a state: the alert is active while the base query returns rows and ends when it
-- returns none. Type 1 (row count falls) and type 2 (the modified field's value changes) are events
-- against the value kept in the configuration's last inactive ET_ALERTS row. A raised alert gets
-- its notifications (EZME_ALERT_ACTION) and, when the definition has one, its queued action.
SET NOCOUNT ON
DECLARE @NAME NVARCHAR(180), @APPLIES_TO INT, @APPLIES_TO_NAME NVARCHAR(128), @P1 NVARCHAR(128), @P2 NVARCHAR(128), @P3 NVARCHAR(128),
	@P4 NVARCHAR(128), @P5 NVARCHAR(128), @P6 NVARCHAR(128), @P7 NVARCHAR(128), @P8 NVARCHAR(128), @P9 NVARCHAR(128),
	@TYPE INT, @FIELD NVARCHAR(256), @PRELIMINARY NVARCHAR(3200), @BASE NVARCHAR(3200), @CONTEXT NVARCHAR(128), @TEXT NVARCHAR(512),
	@EXECUTE_ACTION BIT, @ACTION NVARCHAR(3200), @SQL NVARCHAR(4000), @PARAMS NVARCHAR(1000), @VALUE NVARCHAR(512), @LAST_VALUE NVARCHAR(512),
	@LAST_STATUS INT, @RAISE BIT, @ALERT_ID INT
SELECT @NAME = alert_name, @APPLIES_TO = applies_to, @APPLIES_TO_NAME = ISNULL(applies_to_name, N''), @P1 = param1, @P2 = param2, @P3 = param3,
	@P4 = param4, @P5 = param5, @P6 = param6, @P7 = param7, @P8 = param8, @P9 = param9
FROM sqlmanage..ET_ALERTS_CFG WHERE id = @ALERT_CFG_ID
SELECT TOP 1 @TYPE = ISNULL(monitor_type, 0), @FIELD = monitor_modified_field, @PRELIMINARY = ISNULL(preliminary_query, N''), @BASE = base_query,
	@CONTEXT = monitor_execution_context, @TEXT = alert_line_text, @EXECUTE_ACTION = ISNULL(execute_action, 0), @ACTION = action_query
FROM sqlmanage..EZMPS_ALERT_DEF WHERE alert_name = @NAME AND applies_to = @APPLIES_TO AND active = 1
IF ISNULL(@BASE, N'') = N'' RETURN
SET @CONTEXT = ISNULL(NULLIF(@CONTEXT, N''), CASE WHEN @APPLIES_TO = 1 THEN @APPLIES_TO_NAME ELSE N'master' END)
SET @PARAMS = N'@DATABASE_NAME NVARCHAR(128), @VALUE NVARCHAR(512) OUTPUT'
	+ N', @PARAM1 ' + CASE WHEN ISNUMERIC(@P1) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM2 ' + CASE WHEN ISNUMERIC(@P2) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM3 ' + CASE WHEN ISNUMERIC(@P3) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM4 ' + CASE WHEN ISNUMERIC(@P4) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM5 ' + CASE WHEN ISNUMERIC(@P5) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM6 ' + CASE WHEN ISNUMERIC(@P6) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM7 ' + CASE WHEN ISNUMERIC(@P7) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM8 ' + CASE WHEN ISNUMERIC(@P8) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
	+ N', @PARAM9 ' + CASE WHEN ISNUMERIC(@P9) = 1 THEN N'FLOAT' ELSE N'NVARCHAR(128)' END
SET @SQL = N'USE ' + QUOTENAME(@CONTEXT) + N' ' + @PRELIMINARY + N' ' + CASE @TYPE
	WHEN 0 THEN N'IF EXISTS (' + @BASE + N') SET @VALUE = N''1'' ELSE SET @VALUE = N''0'''
	WHEN 1 THEN N'SELECT @VALUE = CAST(COUNT(*) AS NVARCHAR(20)) FROM (' + @BASE + N') AS q'
	ELSE N'SELECT TOP 1 @VALUE = CAST(' + QUOTENAME(@FIELD) + N' AS NVARCHAR(512)) FROM (' + @BASE + N') AS q' END
EXEC sp_executesql @SQL, @PARAMS, @APPLIES_TO_NAME, @VALUE OUTPUT, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9
SELECT TOP 1 @LAST_STATUS = current_status FROM sqlmanage..ET_ALERTS
WHERE alert_name = @NAME AND applies_to = @APPLIES_TO AND ISNULL(applies_to_name, N'') = @APPLIES_TO_NAME ORDER BY id DESC
SET @RAISE = 0
IF @TYPE = 0
BEGIN
	IF @VALUE = N'1' AND ISNULL(@LAST_STATUS, 0) = 0 SET @RAISE = 1
	IF @VALUE = N'0' AND @LAST_STATUS = 1
		UPDATE sqlmanage..ET_ALERTS SET current_status = 0, end_date = GETDATE()
		WHERE alert_name = @NAME AND applies_to = @APPLIES_TO AND ISNULL(applies_to_name, N'') = @APPLIES_TO_NAME AND current_status = 1
	IF @VALUE = N'0' AND @LAST_STATUS = 2
		INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, end_date, applies_to, applies_to_name, alert_desc)
		VALUES (@NAME, 0, GETDATE(), GETDATE(), @APPLIES_TO, @APPLIES_TO_NAME, N'')
END
ELSE
BEGIN
	SELECT TOP 1 @LAST_VALUE = alert_desc FROM sqlmanage..ET_ALERTS
	WHERE alert_name = @NAME AND applies_to = @APPLIES_TO AND ISNULL(applies_to_name, N'') = @APPLIES_TO_NAME AND current_status = 0 ORDER BY id DESC
	IF @LAST_VALUE IS NOT NULL AND ((@TYPE = 1 AND CAST(@VALUE AS INT) < CAST(@LAST_VALUE AS INT)) OR (@TYPE = 2 AND ISNULL(@VALUE, N'') <> @LAST_VALUE))
		SELECT @RAISE = 1, @TEXT = @TEXT + N' (' + ISNULL(@VALUE, N'') + N')'
	IF @LAST_VALUE IS NULL OR @LAST_VALUE <> ISNULL(@VALUE, N'')
		INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, end_date, applies_to, applies_to_name, alert_desc)
		VALUES (@NAME, 0, GETDATE(), GETDATE(), @APPLIES_TO, @APPLIES_TO_NAME, ISNULL(@VALUE, N''))
END
IF @RAISE = 1
BEGIN
	INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, applies_to, applies_to_name, category, alert_desc, popup, email, email_group, event_log, snmp, severity)
	SELECT alert_name, 1, GETDATE(), applies_to, applies_to_name, alert_category, @TEXT, popup, email, email_group, event_log, snmp, severity
	FROM sqlmanage..ET_ALERTS_CFG WHERE id = @ALERT_CFG_ID
	SET @ALERT_ID = SCOPE_IDENTITY()
	EXEC sqlmanage..EZME_ALERT_ACTION @ALERT_ID
	IF @EXECUTE_ACTION = 1 AND ISNULL(@ACTION, N'') <> N''
	BEGIN
		INSERT INTO sqlmanage..EZMPS_ALERT_ACTION_QUEUE (alert_name, applies_to, applies_to_name, execution_context, request_date, action_query)
		VALUES (@NAME, @APPLIES_TO, @APPLIES_TO_NAME, @CONTEXT, GETDATE(), @ACTION)
		EXEC sqlmanage..EZMPS_VERIFY_JOB_RUNNING N'EZMENT_AlertManagerActions'
	END
END
