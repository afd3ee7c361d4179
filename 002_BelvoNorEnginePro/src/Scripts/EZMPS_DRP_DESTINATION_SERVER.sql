CREATE PROCEDURE EZMPS_DRP_DESTINATION_SERVER
	@SOURCE_SERVER NVARCHAR(128),
	@SOURCE_DB NVARCHAR(128),
	@BACKUP_TYPE NVARCHAR(10),
	@COMPATIBILITY_LEVEL INT,
	@FOLDER_DATA NVARCHAR(1200),
	@FOLDER_LOG NVARCHAR(1200),
	@FOLDER_DIFF NVARCHAR(1200),
	@DESTINATION_DB_SUFFIX NVARCHAR(128)
AS
-- Pull side of a DRP rule on the destination server: restores into [@SOURCE_DB + suffix] the
-- source's backup files (named by EP_VDI_BACKUP <db>_<D|I|L>_<yyyymmddhhmmss>.bak...) found in its
-- backup folders that were not restored here yet and are not older than the last one restored:
-- the newest full backup, then for DIFF the newest differential, for LOG each log backup in turn.
-- A DATA rule leaves the database open (at the source's compatibility level); DIFF and LOG keep
-- it restoring.
SET NOCOUNT ON
DECLARE @DB NVARCHAR(128), @LAST NVARCHAR(14), @STEP INT, @T NCHAR(1), @FOLDER NVARCHAR(1200), @NAME NVARCHAR(512),
	@FILE NVARCHAR(1200), @KEEPOPEN BIT, @COMPRESSED BIT
SET @DB = @SOURCE_DB + ISNULL(@DESTINATION_DB_SUFFIX, N'')
SET @KEEPOPEN = CASE WHEN @BACKUP_TYPE = N'DATA' THEN 0 ELSE 1 END
CREATE TABLE #files (subdirectory NVARCHAR(512), depth INT, [file] INT)
CREATE TABLE #restored (path NVARCHAR(1200))
INSERT INTO #restored SELECT m.physical_device_name FROM msdb..restorehistory r INNER JOIN msdb..backupset s ON s.backup_set_id = r.backup_set_id
	INNER JOIN msdb..backupmediafamily m ON m.media_set_id = s.media_set_id WHERE r.destination_database_name = @DB
SET @STEP = 1
WHILE @STEP <= 3
BEGIN
	SELECT @T = SUBSTRING(N'DIL', @STEP, 1), @FOLDER = CASE @STEP WHEN 1 THEN @FOLDER_DATA WHEN 2 THEN @FOLDER_DIFF ELSE @FOLDER_LOG END
	IF (@STEP = 2 AND @BACKUP_TYPE <> N'DIFF') OR (@STEP = 3 AND @BACKUP_TYPE <> N'LOG') SET @FOLDER = N''
	SELECT @LAST = MAX(SUBSTRING(RIGHT(REPLACE(path, N'\', N'/'), CHARINDEX(N'/', REVERSE(REPLACE(path, N'\', N'/'))) - 1), LEN(@SOURCE_DB) + 4, 14)) FROM #restored
	DELETE #files
	IF ISNULL(@FOLDER, N'') <> N''
	BEGIN
		INSERT INTO #files EXEC master..xp_dirtree @FOLDER, 1, 1
		IF RIGHT(@FOLDER, 1) NOT IN (N'\', N'/') SET @FOLDER = @FOLDER + CASE WHEN CHARINDEX(N'/', @FOLDER) > 0 THEN N'/' ELSE N'\' END
	END
	DECLARE DRP_FILES CURSOR LOCAL FOR
		SELECT subdirectory FROM #files
		WHERE [file] = 1 AND LEFT(subdirectory, LEN(@SOURCE_DB) + 3) = @SOURCE_DB + N'_' + @T + N'_' AND SUBSTRING(subdirectory, LEN(@SOURCE_DB) + 4, 14) >= ISNULL(@LAST, N'')
			AND NOT EXISTS (SELECT * FROM #restored WHERE path IN (@FOLDER + subdirectory, @FOLDER + subdirectory + N'.tmp'))
		ORDER BY CASE WHEN @T = N'L' THEN subdirectory ELSE N'' END, subdirectory DESC
	OPEN DRP_FILES
	FETCH NEXT FROM DRP_FILES INTO @NAME
	WHILE @@FETCH_STATUS = 0
	BEGIN
		SET @FILE = @FOLDER + @NAME
		SET @COMPRESSED = CASE WHEN RIGHT(@NAME, 1) = N'c' THEN 1 ELSE 0 END
		IF @T = N'D'
			EXEC sqlmanage..EP_VDI_RESTORE @DATABASE_NAME = @SOURCE_DB, @BACKUP_TYPE = N'D', @FILENAME = @FILE, @KEEPOPEN = @KEEPOPEN, @COMPRESSED = @COMPRESSED, @NEW_DATABASE_NAME = @DB
		ELSE
			EXEC sqlmanage..EP_VDI_RESTORE @DATABASE_NAME = @DB, @BACKUP_TYPE = @T, @FILENAME = @FILE, @KEEPOPEN = 1, @COMPRESSED = @COMPRESSED
		INSERT INTO #restored VALUES (@FILE)
		IF @T = N'D' AND @KEEPOPEN = 0 EXEC master..sp_dbcmptlevel @DB, @COMPATIBILITY_LEVEL
		IF @T <> N'L' BREAK
		FETCH NEXT FROM DRP_FILES INTO @NAME
	END
	CLOSE DRP_FILES
	DEALLOCATE DRP_FILES
	SET @STEP = @STEP + 1
END
