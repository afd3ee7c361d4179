-- Connections to the server, with their database and current command
SELECT spid, loginame, hostname, program_name, DB_NAME(dbid) AS database_name, status, cmd, blocked
FROM master..sysprocesses
ORDER BY spid
