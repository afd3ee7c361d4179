CREATE PROCEDURE EP_RESTORE_LIST
	@DB_NAME NVARCHAR(128),
	@BACKUP_SET_ID INT
AS
-- The backups to restore, in order, to bring @DB_NAME to backup set @BACKUP_SET_ID: the last full
-- backup up to it, the last differential after that full, then the log backups after both.
SET NOCOUNT ON
DECLARE @TARGET DATETIME, @FULL DATETIME, @DIFF DATETIME
SELECT @TARGET = backup_finish_date FROM msdb..backupset WHERE backup_set_id = @BACKUP_SET_ID AND database_name = @DB_NAME
SELECT @FULL = MAX(backup_finish_date) FROM msdb..backupset WHERE database_name = @DB_NAME AND type = 'D' AND backup_finish_date <= @TARGET
SELECT @DIFF = MAX(backup_finish_date) FROM msdb..backupset WHERE database_name = @DB_NAME AND type = 'I' AND backup_finish_date > @FULL AND backup_finish_date <= @TARGET
SELECT m.physical_device_name, s.media_set_id, s.backup_set_id, s.type, s.backup_finish_date, s.position
FROM msdb..backupset s INNER JOIN msdb..backupmediafamily m ON m.media_set_id = s.media_set_id
WHERE s.database_name = @DB_NAME AND s.backup_finish_date <= @TARGET
	AND ((s.type = 'D' AND s.backup_finish_date = @FULL) OR (s.type = 'I' AND s.backup_finish_date = @DIFF)
		OR (s.type = 'L' AND s.backup_finish_date > ISNULL(@DIFF, @FULL)))
ORDER BY s.backup_finish_date
