-- Default maintenance rule "AlneTro SQL: SHRINK WEEKLY": Shrink of the database, leaving 10 percent free, and of its log every Sunday at 04:00.
SET NOCOUNT ON
IF NOT EXISTS (SELECT * FROM sqlmanage..ET_RULES WHERE rule_category = 2 AND rule_name IN (N'SQL Manage: SHRINK WEEKLY', N'AlneTro SQL: SHRINK WEEKLY'))
BEGIN
	DECLARE @SCHEDULE_ID INT, @ACTION_ID INT
	INSERT INTO sqlmanage..ET_SCHEDULE (freq_type, freq_interval, freq_subday_type, freq_subday_interval, freq_relative_interval, freq_recurrence_factor, active_start_date, active_end_date, active_start_time, active_end_time)
	VALUES (8, 1, 1, 0, 0, 1, 20000101, 99991231, 40000, 235959)
	SET @SCHEDULE_ID = SCOPE_IDENTITY()
	INSERT INTO sqlmanage..ET_ACTION (param_int_1, param_int_2, param_int_3, param_int_4, param_int_5, param_int_6, param_int_7, param_int_8, param_bit_1, param_bit_2, param_bit_3, param_bit_4, param_bit_5, param_nvarchar_1, param_nvarchar_2, param_nvarchar_3, param_nvarchar_4, param_nvarchar_5)
	VALUES (10, 0, 0, 0, 0, 0, 0, 0, 1, 1, 0, 0, 0, N'SHRINK', N'', N'', N'', N'')
	SET @ACTION_ID = SCOPE_IDENTITY()
	INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update, sequential_rule)
	VALUES (2, N'AlneTro SQL: SHRINK WEEKLY', N'Shrink of the database, leaving 10 percent free, and of its log every Sunday at 04:00', N'SHRINK_WEEKLY', @ACTION_ID, @SCHEDULE_ID, GETDATE(), 0)
END
