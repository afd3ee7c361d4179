-- Size of each file of the current database, in MB
SELECT name, filename, size / 128 AS size_mb,
       CASE WHEN (status & 0x40) <> 0 THEN 'LOG' ELSE 'DATA' END AS file_type
FROM sysfiles
ORDER BY file_type, name
