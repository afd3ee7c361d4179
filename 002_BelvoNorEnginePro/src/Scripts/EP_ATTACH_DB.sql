CREATE PROCEDURE EP_ATTACH_DB
	@ATTACH_DB NVARCHAR(128),
	@FILE_NAME NVARCHAR(1200)
AS
-- Attaches the data file @FILE_NAME as database @ATTACH_DB, with a new log.
SET NOCOUNT ON
EXEC master..sp_attach_single_file_db @dbname = @ATTACH_DB, @physname = @FILE_NAME
