CREATE PROCEDURE EZME_ACTION_ATTACH_NOTIFICATION_DB_DEFAULT
	@DB_NAME NVARCHAR(128)
AS
-- Alert action: configures for @DB_NAME every active database alert marked for defaults that it
-- lacks, with the definition's default severity and first parameter, shown as a popup.
SET NOCOUNT ON
INSERT INTO sqlmanage..ET_ALERTS_CFG (alert_name, alert_category, applies_to, applies_to_name, severity, popup, email, event_log, snmp, param1)
SELECT d.alert_name, d.alert_category, 1, @DB_NAME, ISNULL(d.default_severity, 0), 1, 0, 0, 0,
	(SELECT TOP 1 COALESCE(NULLIF(p.list_default, N''), NULLIF(p.text_default, N''), CAST(p.numeric_default AS NVARCHAR(20)))
	 FROM sqlmanage..EZMPS_ALERT_PARAM_DEF p WHERE p.alert_name = d.alert_name AND p.applies_to = 1 AND p.param_id = 1)
FROM sqlmanage..EZMPS_ALERT_DEF d
WHERE d.applies_to = 1 AND d.use_for_defaults = 1 AND d.active = 1
	AND NOT EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_CFG c WHERE c.alert_name = d.alert_name AND c.applies_to = 1 AND c.applies_to_name = @DB_NAME)
