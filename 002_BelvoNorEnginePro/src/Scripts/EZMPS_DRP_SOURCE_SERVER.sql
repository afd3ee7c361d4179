CREATE PROCEDURE EZMPS_DRP_SOURCE_SERVER
	@SOURCE_DB NVARCHAR(128),
	@DESTINATION_SERVER NVARCHAR(128),
	@BACKUP_TYPE NVARCHAR(1),
	@DESTINATION_DB_SUFFIX NVARCHAR(128),
	@INITIATE_FULL_BACKUP_IF_NEEDED BIT,
	@CONTINUE_ON_FORCE_BACKUP_ERROR BIT,
	@WAIT_FOR_COMPLETION BIT,
	@FORCE_BACKUP_LOCATION NVARCHAR(1200),
	@FORCE_BACKUP BIT,
	@FORCE_BACKUP_EXPIRATION_DAYS INT,
	@DESTINATION_INTEGRATED_SECURITY BIT,
	@DESTINATION_USER NVARCHAR(800),
	@DESTINATION_PASSWORD NVARCHAR(800)
AS
-- Push side of a DRP rule on the source server: makes the backup of @SOURCE_DB that the
-- destination server's pull job (EZMPS_DRP_DESTINATION_SERVER) restores from the backup folders.
-- "Force always" (@WAIT_FOR_COMPLETION) backs up on every run, "force if needed"
-- (@CONTINUE_ON_FORCE_BACKUP_ERROR) only when no backup of the type follows the last full backup,
-- and a failed forced backup then does not fail the job; "existing only" makes none. A log or
-- differential backup without a full backup before it gets a full backup first when asked.
-- The destination's name and login are not needed here: the destination reads the files itself.
SET NOCOUNT ON
DECLARE @LAST_FULL DATETIME, @RESULT INT
IF @FORCE_BACKUP = 0 OR (@CONTINUE_ON_FORCE_BACKUP_ERROR = 0 AND @WAIT_FOR_COMPLETION = 0) RETURN 0
SELECT @LAST_FULL = MAX(backup_finish_date) FROM msdb..backupset WHERE database_name = @SOURCE_DB AND type = 'D'
IF @BACKUP_TYPE <> N'D' AND @LAST_FULL IS NULL AND @INITIATE_FULL_BACKUP_IF_NEEDED = 1
BEGIN
	EXEC @RESULT = sqlmanage..EP_VDI_BACKUP @DATABASE_NAME = @SOURCE_DB, @BACKUP_TYPE = N'D', @LOCATION = @FORCE_BACKUP_LOCATION, @TTL = @FORCE_BACKUP_EXPIRATION_DAYS
	IF @RESULT <> 0 AND @CONTINUE_ON_FORCE_BACKUP_ERROR = 0 RETURN @RESULT
	SELECT @LAST_FULL = MAX(backup_finish_date) FROM msdb..backupset WHERE database_name = @SOURCE_DB AND type = 'D'
END
IF @WAIT_FOR_COMPLETION = 1 OR NOT EXISTS (SELECT * FROM msdb..backupset WHERE database_name = @SOURCE_DB AND type = @BACKUP_TYPE AND backup_finish_date >= ISNULL(@LAST_FULL, 0))
BEGIN
	EXEC @RESULT = sqlmanage..EP_VDI_BACKUP @DATABASE_NAME = @SOURCE_DB, @BACKUP_TYPE = @BACKUP_TYPE, @LOCATION = @FORCE_BACKUP_LOCATION, @TTL = @FORCE_BACKUP_EXPIRATION_DAYS
	IF @RESULT <> 0 AND @CONTINUE_ON_FORCE_BACKUP_ERROR = 0 RETURN @RESULT
END
RETURN 0
