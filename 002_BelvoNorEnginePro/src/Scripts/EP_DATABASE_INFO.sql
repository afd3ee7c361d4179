CREATE PROCEDURE EP_DATABASE_INFO
	@DB_NAME NVARCHAR(128)
AS
-- One row of facts about @DB_NAME.
SET NOCOUNT ON
SELECT name, dbid, crdate, cmptlevel,
	CONVERT(NVARCHAR(128), DATABASEPROPERTYEX(name, 'Status')) AS status,
	CONVERT(NVARCHAR(128), DATABASEPROPERTYEX(name, 'Recovery')) AS recovery,
	CONVERT(NVARCHAR(128), DATABASEPROPERTYEX(name, 'Updateability')) AS updateability,
	CONVERT(NVARCHAR(128), DATABASEPROPERTYEX(name, 'UserAccess')) AS useraccess,
	CONVERT(NVARCHAR(128), DATABASEPROPERTYEX(name, 'Collation')) AS collation
FROM master..sysdatabases WHERE name = @DB_NAME
