-- Default maintenance rule "AlneTro SQL: PROD FULL": Production database: full recovery model, no auto close, no auto shrink.
SET NOCOUNT ON
IF NOT EXISTS (SELECT * FROM sqlmanage..ET_RULES WHERE rule_category = 0 AND rule_name IN (N'SQL Manage: PROD FULL', N'AlneTro SQL: PROD FULL'))
BEGIN
	DECLARE @SCHEDULE_ID INT, @ACTION_ID INT
	SET @SCHEDULE_ID = 0
	INSERT INTO sqlmanage..ET_ACTION_PROP (Status, Recovery, UserAccess, Updateability, AutoClose, AutoCreateStatistics, AutoShrink, AutoUpdateStatistics, RecursiveTriggersEnabled, TornPageDetectionEnabled, CloseCursorsOnCommit, LocalCursorDefault, AnsiNullDefault, AnsiNullsEnabled, AnsiPaddingEnabled, AnsiWarningsEnabled, ArithmeticAbortEnabled, NullConcat, NumericRoundAbortEnabled, QuotedIdentifiersEnabled)
	VALUES (0, 2, 0, 0, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
	SET @ACTION_ID = SCOPE_IDENTITY()
	INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update, sequential_rule)
	VALUES (0, N'AlneTro SQL: PROD FULL', N'Production database: full recovery model, no auto close, no auto shrink', N'', @ACTION_ID, @SCHEDULE_ID, GETDATE(), 0)
END
