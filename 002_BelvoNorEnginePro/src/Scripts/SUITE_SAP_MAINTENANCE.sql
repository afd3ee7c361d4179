-- The "SAP Business One Maintenance Suite": the default rules a SAP Business One company database
-- takes (daily full and hourly log backups, full recovery, weekly index defragmentation and
-- integrity check, daily statistics and a daily copy of the company's files), under whichever
-- name prefix they were installed. Rules already in the suite are not added twice.
SET NOCOUNT ON
INSERT INTO sqlmanage..ET_RULES_SUITE (suite_name, rule_category, rule_name)
SELECT N'SAP Business One Maintenance Suite', r.rule_category, r.rule_name
FROM sqlmanage..ET_RULES r
WHERE r.rule_name IN (N'AlneTro SQL: FULL DATA DAILY', N'SQL Manage: FULL DATA DAILY', N'AlneTro SQL: LOG DAILY', N'SQL Manage: LOG DAILY', N'AlneTro SQL: PROD FULL', N'SQL Manage: PROD FULL', N'AlneTro SQL: REINDEX WEEKLY', N'SQL Manage: REINDEX WEEKLY', N'AlneTro SQL: STATISTICS DAILY', N'SQL Manage: STATISTICS DAILY', N'AlneTro SQL: INTEGRITY WEEKLY', N'SQL Manage: INTEGRITY WEEKLY', N'AlneTro SQL: SAP BUSINESS ONE FILES', N'SQL Manage: SAP BUSINESS ONE FILES')
	AND NOT EXISTS (SELECT * FROM sqlmanage..ET_RULES_SUITE s WHERE s.suite_name = N'SAP Business One Maintenance Suite' AND s.rule_name = r.rule_name)
