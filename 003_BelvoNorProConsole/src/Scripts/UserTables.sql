-- User tables of the current database, with their row counts
SELECT o.name AS table_name, i.rows, o.crdate
FROM sysobjects o INNER JOIN sysindexes i ON i.id = o.id AND i.indid < 2
WHERE o.type = 'U'
ORDER BY o.name
