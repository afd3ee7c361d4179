CREATE PROCEDURE EZME_ALERT_REMOVE_IRRELEVANT
AS
-- Ends the active alerts that no configuration asks for any more, or whose database is gone.
SET NOCOUNT ON
UPDATE a SET current_status = 0, end_date = GETDATE()
FROM sqlmanage..ET_ALERTS a
WHERE a.current_status = 1
	AND (NOT EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_CFG c WHERE c.alert_name = a.alert_name AND c.applies_to = a.applies_to AND ISNULL(c.applies_to_name, N'') = ISNULL(a.applies_to_name, N''))
		OR (a.applies_to = 1 AND NOT EXISTS (SELECT * FROM master..sysdatabases d WHERE d.name = a.applies_to_name)))
