-- A small sample repository to try the VB programs on (Security Manager, Tenant Viewer, Scope Manager,
-- Date Dimension Builder): two tenants with a cached database connection each, two folders of reports,
-- three reports on two containers, two roles and two users. It adds to what the repository holds. Load it
-- after repository.sql:
--   mysql -h127.0.0.1 -uenterprise -penterprise evdavia < 003_FENVELIN/src/Schema/sample.sql

INSERT INTO tenant (code, name) VALUES ('ACME', 'Acme Ltd');
SET @acme = LAST_INSERT_ID();
INSERT INTO tenant (code, name) VALUES ('GLOBEX', 'Globex Corporation');
SET @globex = LAST_INSERT_ID();

INSERT INTO connection_type (name, format, distinct_support, datetime_delimeter) VALUES ('SQL Server', 'Driver={ODBC Driver 18 for SQL Server};Server=%SERVER%;Database=%CAT%;Uid=%UID%;Pwd=%PWD%', 1, '''');
SET @sqlserver = LAST_INSERT_ID();
INSERT INTO connection_type (name, format, distinct_support, datetime_delimeter) VALUES ('MariaDB', 'Driver={MariaDB Unicode};Server=%SERVER%;Port=3306;Database=%CAT%;Uid=%UID%;Pwd=%PWD%', 1, '''');
SET @mariadb = LAST_INSERT_ID();

-- The Tenant Viewer stores the passwords encrypted; none is set yet.
INSERT INTO tenant_conn_cache (tenant_id, conn_type_id, db_server, db_catalog, db_uid) VALUES
  (@acme, @sqlserver, 'sql01', 'acme_sales', 'acme'),
  (@globex, @mariadb, '127.0.0.1', 'globex', 'globex');

-- Folders have type GROUP.
INSERT INTO groups (name, type) VALUES ('Sales', 'GROUP');
SET @sales = LAST_INSERT_ID();
INSERT INTO groups (name, type) VALUES ('Finance', 'GROUP');
SET @finance = LAST_INSERT_ID();

-- Each container reads its source through a connection of a connection type.
INSERT INTO connection_info (name, connection_type_id, server, catalog, uid) VALUES ('Acme sales', @sqlserver, 'sql01', 'acme_sales', 'acme');
INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('Orders', LAST_INSERT_ID(), 'orders', 0);
SET @orders = LAST_INSERT_ID();
INSERT INTO connection_info (name, connection_type_id, server, catalog, uid) VALUES ('Globex ledger', @mariadb, '127.0.0.1', 'globex', 'globex');
INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('General Ledger', LAST_INSERT_ID(), 'journals', 0);
SET @ledger = LAST_INSERT_ID();

INSERT INTO report (name, description, consolidator, published) VALUES ('Sales by Region', 'Order totals by sales region', 0, 0);
SET @r1 = LAST_INSERT_ID();
INSERT INTO report (name, description, consolidator, published) VALUES ('Monthly Orders', 'Orders taken each month', 0, 0);
SET @r2 = LAST_INSERT_ID();
INSERT INTO report (name, description, consolidator, published) VALUES ('Trial Balance', 'Balances of the ledger accounts', 0, 0);
SET @r3 = LAST_INSERT_ID();

-- Entity type 1 ties a report to its container; member type 1 puts a report in a folder.
INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name) VALUES
  (@r1, 1, @orders, 'Orders'), (@r2, 1, @orders, 'Orders'), (@r3, 1, @ledger, 'General Ledger');
INSERT INTO group_detail (group_id, member_id, member_type) VALUES (@sales, @r1, 1), (@sales, @r2, 1), (@finance, @r3, 1);

INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode, extra_1, extra_2, extra_3, extra_4)
  VALUES ('Sales Team', 2, 1, 2, 2, 1, 1, 1, 0);
SET @team = LAST_INSERT_ID();
INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode, extra_1, extra_2, extra_3, extra_4)
  VALUES ('Finance Team', 2, 1, 2, 2, 1, 1, 1, 0);

INSERT INTO accesor (name, pswd, type_id, barred, extra_1) VALUES ('alice', 'alice', 1, 0, 0);
SET @alice = LAST_INSERT_ID();
INSERT INTO accesor (name, pswd, type_id, barred, extra_1) VALUES ('bob', 'bob', 1, 0, 0);

INSERT INTO role_assign (name, role_id, accesor_id) VALUES ('Sales Team - alice', @team, @alice);
