-- Two folders and two reports over the repository's own request queue, added to a repository that doesn't
-- hold them yet. The reports read their data through a MariaDB connection type whose format names the
-- connection's server, catalog, user and password.
INSERT INTO connection_type (name, format, distinct_support, datetime_delimeter) VALUES ('MariaDB', 'Driver={MariaDB Unicode};Server=%SERVER%;Port=3306;Database=%CAT%;Uid=%UID%;Pwd=%PWD%;InitStmt=SET sql_mode=''MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES''', 1, '''');
SET @ct = LAST_INSERT_ID();
INSERT INTO connection_info (name, connection_type_id, server, catalog, uid, pwd) VALUES ('Repository', @ct, '127.0.0.1', 'evdavia', 'enterprise', 'enterprise');
SET @ci = LAST_INSERT_ID();
INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('Requests', @ci, 'request', 0);
SET @co = LAST_INSERT_ID();
INSERT INTO expression (container_id, name, source, is_raw_field, adType, lookup_type) VALUES (@co, 'User', 'request.UserName', 0, 200, 3);
SET @user = LAST_INSERT_ID();
INSERT INTO expression (container_id, name, source, is_raw_field, adType, lookup_type) VALUES (@co, 'Report', 'request.ReportID', 0, 3, 0);
SET @report = LAST_INSERT_ID();
INSERT INTO expression (container_id, name, source, is_raw_field, adType, lookup_type) VALUES (@co, 'Logged', 'request.TimeLogged', 0, 135, 0);
SET @logged = LAST_INSERT_ID();
INSERT INTO groups (name, description) VALUES ('Request queue', 'Reports on the queued requests');
SET @queue = LAST_INSERT_ID();
INSERT INTO groups (name, description) VALUES ('Housekeeping', 'Reports for the administrator');
SET @house = LAST_INSERT_ID();
INSERT INTO report (name, description, published, show_in_pastel, consolidator) VALUES ('Requests by user', 'The requests one user has queued', 0, 1, 0);
SET @r1 = LAST_INSERT_ID();
INSERT INTO report (name, description, published, show_in_pastel, consolidator) VALUES ('Requests since', 'The requests logged since a date', 0, 1, 0);
SET @r2 = LAST_INSERT_ID();
INSERT INTO group_detail (group_id, member_id, member_type) VALUES (@queue, @r1, 1), (@house, @r2, 1);
INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id) VALUES (@r1, 1, @co, 'Requests', 0), (@r2, 1, @co, 'Requests', 0);
INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id) VALUES (@r1, 2, @user, 'User', 1), (@r1, 2, @report, 'Report', 2), (@r1, 2, @logged, 'Logged', 3), (@r2, 2, @report, 'Report', 1), (@r2, 2, @logged, 'Logged', 2);
INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, operator_id, Comparator, boolean_or_filter, pre_logic_breaker, suf_logic_breaker) VALUES (@r1, 4, @user, 'User', 1, 1, 'ann', 0, 0, 0), (@r2, 4, @logged, 'Logged since', 1, 5, '2026-01-01', 0, 0, 0);
