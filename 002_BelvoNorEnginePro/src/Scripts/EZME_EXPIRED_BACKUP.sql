CREATE PROCEDURE EZME_EXPIRED_BACKUP
	@DELETE_FILES BIT = 1,
	@DELETE_HISTORY BIT = 1
AS
-- Removes the backups whose every backup set has expired (RETAINDAYS): their files and/or their
-- msdb history.
SET NOCOUNT ON
DECLARE @MEDIA_SET_ID INT, @FILE NVARCHAR(260), @EXISTS INT
DECLARE EXPIRED_BACKUPS CURSOR LOCAL FOR
	SELECT DISTINCT m.media_set_id, m.physical_device_name
	FROM msdb..backupset s INNER JOIN msdb..backupmediafamily m ON m.media_set_id = s.media_set_id
	WHERE s.expiration_date < GETDATE()
		AND NOT EXISTS (SELECT * FROM msdb..backupset n WHERE n.media_set_id = s.media_set_id AND (n.expiration_date IS NULL OR n.expiration_date >= GETDATE()))
OPEN EXPIRED_BACKUPS
FETCH NEXT FROM EXPIRED_BACKUPS INTO @MEDIA_SET_ID, @FILE
WHILE @@FETCH_STATUS = 0
BEGIN
	IF @DELETE_FILES = 1
	BEGIN
		SET @EXISTS = 0
		EXEC master..xp_fileexist @FILE, @EXISTS OUTPUT
		IF @EXISTS = 1 EXEC master..xp_sqlm_file_delete @FILE
	END
	IF @DELETE_HISTORY = 1
	BEGIN
		DELETE msdb..restorefilegroup WHERE restore_history_id IN (SELECT restore_history_id FROM msdb..restorehistory WHERE backup_set_id IN (SELECT backup_set_id FROM msdb..backupset WHERE media_set_id = @MEDIA_SET_ID))
		DELETE msdb..restorefile WHERE restore_history_id IN (SELECT restore_history_id FROM msdb..restorehistory WHERE backup_set_id IN (SELECT backup_set_id FROM msdb..backupset WHERE media_set_id = @MEDIA_SET_ID))
		DELETE msdb..restorehistory WHERE backup_set_id IN (SELECT backup_set_id FROM msdb..backupset WHERE media_set_id = @MEDIA_SET_ID)
		DELETE msdb..backupfilegroup WHERE backup_set_id IN (SELECT backup_set_id FROM msdb..backupset WHERE media_set_id = @MEDIA_SET_ID)
		DELETE msdb..backupfile WHERE backup_set_id IN (SELECT backup_set_id FROM msdb..backupset WHERE media_set_id = @MEDIA_SET_ID)
		DELETE msdb..backupset WHERE media_set_id = @MEDIA_SET_ID
		DELETE msdb..backupmediafamily WHERE media_set_id = @MEDIA_SET_ID
		DELETE msdb..backupmediaset WHERE media_set_id = @MEDIA_SET_ID
	END
	FETCH NEXT FROM EXPIRED_BACKUPS INTO @MEDIA_SET_ID, @FILE
END
CLOSE EXPIRED_BACKUPS
DEALLOCATE EXPIRED_BACKUPS
