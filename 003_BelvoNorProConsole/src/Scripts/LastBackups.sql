-- Last full, differential and log backup of each database
SELECT d.name AS database_name,
       (SELECT MAX(b.backup_finish_date) FROM msdb..backupset b WHERE b.database_name = d.name AND b.type = 'D') AS last_full,
       (SELECT MAX(b.backup_finish_date) FROM msdb..backupset b WHERE b.database_name = d.name AND b.type = 'I') AS last_differential,
       (SELECT MAX(b.backup_finish_date) FROM msdb..backupset b WHERE b.database_name = d.name AND b.type = 'L') AS last_log
FROM master..sysdatabases d
ORDER BY d.name
