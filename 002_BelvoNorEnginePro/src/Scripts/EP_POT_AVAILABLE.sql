CREATE PROCEDURE EP_POT_AVAILABLE
	@DB_NAME NVARCHAR(128)
AS
-- The time ranges @DB_NAME can be restored to: from each full backup to the last log backup taken
-- before the next full backup.
SET NOCOUNT ON
SELECT s.backup_finish_date AS time_start,
	ISNULL((SELECT MAX(l.backup_finish_date) FROM msdb..backupset l WHERE l.database_name = @DB_NAME AND l.type = 'L' AND l.backup_finish_date > s.backup_finish_date
		AND NOT EXISTS (SELECT * FROM msdb..backupset n WHERE n.database_name = @DB_NAME AND n.type = 'D' AND n.backup_finish_date > s.backup_finish_date AND n.backup_finish_date < l.backup_finish_date)),
		s.backup_finish_date) AS time_finish
FROM msdb..backupset s
WHERE s.database_name = @DB_NAME AND s.type = 'D'
ORDER BY s.backup_finish_date
