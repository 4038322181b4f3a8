-- The repository database ("SVD"): every table that the data classes (CDataEntity) and the SQL of the
-- parts use, in MariaDB's dialect. Load it into an empty database:
--   mysql -h127.0.0.1 -uenterprise -penterprise -e "CREATE DATABASE IF NOT EXISTS evdavia"
--   mysql -h127.0.0.1 -uenterprise -penterprise evdavia < 003_FENVELIN/src/Schema/repository.sql
-- Column names keep the case that the field maps name, since CDataEntity matches them exactly.
-- The program's connections set sql_mode='MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES' (InitStmt of the ODBC
-- connection string), under which the [bracketed] names and "COUNT (*)" of the given SQL are read, and a
-- backslash in its text is kept.

CREATE TABLE accesor (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  pswd VARCHAR(255),
  type_id INT,
  barred INT,
  extra_1 INT,
  extra_2 INT,
  extra_3 INT,
  extra_4 INT,
  extra_5 INT,
  extra_6 INT,
  user_level_id INT,
  default_systemtype_id INT
);

CREATE TABLE accounthierarchy (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  hierarchy_id INT,
  name VARCHAR(255),
  code VARCHAR(255),
  level INT,
  parent_id INT,
  isleaf SMALLINT,
  layout_code INT,
  financial_cat_code VARCHAR(255),
  financial_cat_desc VARCHAR(255),
  company_id INT
);

CREATE TABLE ace (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  acl_id INT,
  role_id INT
);

CREATE TABLE acl (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  object_id INT,
  object_type_id INT,
  function_id INT,
  restrictive INT
);

CREATE TABLE company_dim (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  code VARCHAR(255),
  name VARCHAR(255),
  financial_year INT,
  per1_start DATETIME,
  per1_end DATETIME,
  per12_start DATETIME,
  per12_end DATETIME,
  consolidation_code VARCHAR(255)
);

CREATE TABLE connection_info (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  connection_type_id INT,
  systemtype_id INT,
  server VARCHAR(255),
  catalog VARCHAR(255),
  uid VARCHAR(255),
  pwd VARCHAR(255),
  is_pvs_auto_connect INT,
  use_date_time_format INT
);

CREATE TABLE connection_type (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  format VARCHAR(255),
  supports_async_exec INT,
  sql_standard_id INT,
  svr_alias VARCHAR(255),
  cat_alias VARCHAR(255),
  uid_alias VARCHAR(255),
  pswd_alias VARCHAR(255),
  date_format VARCHAR(255),
  time_format VARCHAR(255),
  datetime_format VARCHAR(255),
  datetime_delimeter VARCHAR(255),
  add_flags VARCHAR(255),
  license_level INT,
  literals_support INT,
  distinct_support INT,
  scalarfunc_support INT,
  subquery_support INT,
  groupby_support INT,
  toprows_support INT,
  maxrows_support INT,
  storedproc_support INT,
  can_pvs_auto_connect INT,
  hidden INT,
  conn_suffix VARCHAR(255),
  olap_type_id INT,
  driver_name VARCHAR(255),
  use_group_by_alias INT,
  download_url VARCHAR(255)
);

CREATE TABLE container (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  connection_info_id INT,
  query_governor_limit INT,
  source TEXT,
  is_join INT,
  prot_stamp VARCHAR(255)
);

CREATE TABLE cost_code_dim (
  code VARCHAR(50) NOT NULL PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE groups (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  type VARCHAR(255),
  input_mask VARCHAR(255),
  add_dt_stamp DATETIME,
  mod_dt_stamp DATETIME,
  description VARCHAR(255),
  sys_module VARCHAR(255),
  system_code VARCHAR(255)
);

CREATE TABLE hierarchy (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  active SMALLINT
);

CREATE TABLE journals (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  company_id INT,
  description VARCHAR(100),
  account_code VARCHAR(255),
  contra_account_code VARCHAR(255),
  cost_code VARCHAR(255),
  jrnl_date DATETIME,
  debit_amnt DOUBLE,
  credit_amnt DOUBLE,
  reference VARCHAR(100),
  period INT,
  jrnl_year INT
);

CREATE TABLE layout_def (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  code VARCHAR(255),
  def_type VARCHAR(255),
  sort_sequence INT
);

CREATE TABLE licence (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  lic_type INT,
  login_mode INT
);

CREATE TABLE master (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  metabase_version VARCHAR(255),
  pswd VARCHAR(255),
  security_on INT,
  security_paradigm INT
);

CREATE TABLE process_steps (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  description VARCHAR(255),
  functional_guid VARCHAR(255),
  parent_functional_guid VARCHAR(255),
  Status INT,
  last_processed DATETIME
);

CREATE TABLE remote_data_collection_rq (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  contact_name VARCHAR(255),
  status INT,
  requestor VARCHAR(255),
  email VARCHAR(255),
  return_email VARCHAR(255),
  post_url VARCHAR(255),
  etl_guid VARCHAR(255),
  request_id INT,
  return_folder VARCHAR(255),
  extra_txt_1 VARCHAR(255),
  extra_txt_2 VARCHAR(255),
  extra_txt_3 VARCHAR(255),
  extra_lng_1 INT
);

CREATE TABLE report (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  output_template VARCHAR(255),
  functional_guid VARCHAR(255),
  consolidator INT,
  published INT,
  post_macros VARCHAR(255),
  run_addins VARCHAR(255),
  render_method INT,
  description VARCHAR(255) NOT NULL DEFAULT '',
  distinct_rows SMALLINT,
  auto_format_sheet_1 SMALLINT,
  params_to_sheet_2 SMALLINT,
  hide_sheet_1 SMALLINT,
  protect_book SMALLINT,
  retain_run_instances INT,
  instance_audit SMALLINT,
  locked SMALLINT,
  add_dt_stamp DATETIME,
  mod_dt_stamp DATETIME,
  cube_file VARCHAR(255),
  last_refresh_dt_stamp DATETIME,
  locked_pswd VARCHAR(255),
  top_rows INT,
  pump_targ_conn_name VARCHAR(255),
  pump_targ_sql TEXT,
  pump_targ_truncate_first SMALLINT,
  pump_targ_object_check_exist SMALLINT,
  pump_targ_ddl_create TEXT,
  pump_post_scripts TEXT,
  pump_target_action INT,
  pump_key_fields VARCHAR(255),
  unlock_report_on_copy SMALLINT,
  output_to INT,
  close_on_completion SMALLINT,
  book_pswd VARCHAR(255),
  sys_module VARCHAR(255),
  system_code VARCHAR(255),
  report_code VARCHAR(255),
  show_in_pastel INT,
  access_level INT,
  udf_int_1 INT,
  udf_int_2 INT,
  udf_int_3 INT,
  udf_chr_1 VARCHAR(255),
  udf_chr_2 VARCHAR(255),
  udf_chr_3 VARCHAR(255),
  extra_1 INT
);

CREATE TABLE request (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  status INT,
  ReportID INT,
  ExecutionStatus VARCHAR(255),
  TimeLogged DATETIME,
  StartTime DATETIME,
  UserName VARCHAR(255),
  UserPassword VARCHAR(255),
  ParameterString TEXT,
  CompletionTime DATETIME,
  ErrDescription TEXT,
  ErrNumber INT,
  InstanceID VARCHAR(255),
  OutputFile VARCHAR(255),
  ProcessServer VARCHAR(255),
  ProcessID INT,
  ExcelProcessID INT,
  RequestTerminate INT,
  FileFormat INT,
  SysApp VARCHAR(255),
  SysUser VARCHAR(255),
  SysMachine VARCHAR(255),
  DeliveryMethod INT,
  ScheduledFor DATETIME,
  ExternalDataFile TEXT,
  tenant_id BIGINT,
  shell_extra VARCHAR(255),
  repos_code VARCHAR(255)
);

CREATE TABLE role (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  access_mode INT,
  object_access_mode INT,
  admint_access_mode INT,
  admint_object_access_mode INT,
  extra_1 INT,
  extra_2 INT,
  extra_3 INT,
  extra_4 SMALLINT
);

CREATE TABLE role_assign (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  role_id INT,
  accesor_id INT
);

CREATE TABLE saas_addresstype (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_connection_info_customerror4unhandlederrors (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_connection_info_id INT,
  custom_description VARCHAR(255)
);

CREATE TABLE saas_connection_info_customerrorgroup (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_connection_info_id INT,
  custom_description VARCHAR(255)
);

CREATE TABLE saas_connection_info_customerrorgroupitems (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_errorgroup_id INT,
  ado_err_num INT,
  native_err_num INT,
  sqlstate_code VARCHAR(255),
  custom_description VARCHAR(255)
);

CREATE TABLE saas_connection_info_customerrors (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_connection_info_id INT,
  ado_err_num INT,
  native_err_num INT,
  sqlstate_code VARCHAR(255),
  custom_description VARCHAR(255)
);

CREATE TABLE saas_connection_info_visualdescs (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_connection_info_id INT,
  titledesc VARCHAR(255),
  svr_alias VARCHAR(255),
  cat_alias VARCHAR(255),
  uid_alias VARCHAR(255),
  pswd_alias VARCHAR(255),
  svr_help VARCHAR(255),
  cat_help VARCHAR(255),
  uid_help VARCHAR(255),
  pswd_help VARCHAR(255),
  svr_default VARCHAR(255),
  cat_default VARCHAR(255),
  uid_default VARCHAR(255),
  pswd_default VARCHAR(255),
  hide_svr SMALLINT,
  hide_cat SMALLINT,
  hide_uid SMALLINT,
  hide_pswd SMALLINT
);

CREATE TABLE saas_country_currency (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_country_id INT,
  fk_currencymaster_id INT
);

CREATE TABLE saas_country_sitecurrency (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_country_id INT,
  fk_currencymaster_id INT,
  fk_currency_id INT
);

CREATE TABLE saas_currency (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_country_id INT,
  local_official_desc VARCHAR(255),
  international_official_desc VARCHAR(255),
  localdesc_display_R_or_L VARCHAR(255),
  intdesc_display_R_or_L VARCHAR(255),
  local_desc_single VARCHAR(255),
  local_desc_plural VARCHAR(255),
  international_desc_single VARCHAR(255),
  international_desc_plural VARCHAR(255)
);

CREATE TABLE saas_currency_pmtgwyhandler (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_currencymaster_id INT,
  dllname VARCHAR(255),
  classname VARCHAR(255)
);

CREATE TABLE saas_currencymaster (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  code VARCHAR(255),
  symbol VARCHAR(255),
  description VARCHAR(255)
);

CREATE TABLE saas_customer (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  firstname VARCHAR(255),
  lastname VARCHAR(255),
  fk_country_id INT,
  fk_customertype_id INT,
  fk_language_id INT,
  telnr VARCHAR(255),
  faxnr VARCHAR(255),
  cellnr VARCHAR(255),
  email_addr VARCHAR(255),
  vat_nr VARCHAR(255),
  b_active SMALLINT,
  dt_stamp DATETIME,
  b_sendmarketinginfo SMALLINT,
  countrycode_telnr VARCHAR(255),
  areacode_telnr VARCHAR(255),
  countrycode_faxnr VARCHAR(255),
  areacode_faxnr VARCHAR(255),
  b_trialcust SMALLINT,
  dt_trialactivated DATETIME,
  trial_activationcode VARCHAR(255),
  where_heard_of_us VARCHAR(255),
  where_heard_of_us_freetext VARCHAR(255),
  security_question VARCHAR(255),
  security_question_answer VARCHAR(255)
);

CREATE TABLE saas_customer_accesor (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_customer_id INT,
  fk_accesor_id INT,
  b_active INT,
  dt_stamp DATETIME
);

CREATE TABLE saas_customer_address (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_customer_id INT,
  fk_address_type_id INT,
  address_line1 VARCHAR(255),
  address_line2 VARCHAR(255),
  city VARCHAR(255),
  province VARCHAR(255),
  fk_country_id INT,
  postalcode VARCHAR(255)
);

CREATE TABLE saas_customer_report_subs (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_sale_id INT,
  fk_payment_id INT,
  fk_customer_id INT,
  fk_product_id INT,
  fk_report_id INT,
  fk_subscription_unit_id INT,
  valid_from DATETIME,
  valid_to DATETIME,
  valid_foruses INT,
  usage_count INT,
  dt_stamp DATETIME,
  subscription_units INT,
  b_active SMALLINT,
  fk_subscriptionfreetype_id INT,
  is_free SMALLINT
);

CREATE TABLE saas_customer_report_subs_usage (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_subscription_id INT,
  usage_date DATETIME,
  dt_stamp DATETIME
);

CREATE TABLE saas_customer_type (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_errlog (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Login_id INT,
  Err_Num INT,
  Err_Desc VARCHAR(255),
  Err_Src VARCHAR(255),
  Err_Rep VARCHAR(255),
  Err_Trac VARCHAR(255),
  Err_Ver VARCHAR(255)
);

CREATE TABLE saas_language (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_paymentmethod (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_payments (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_sale_id INT,
  fk_paymentmethod_id INT,
  fk_paymentprocessor_id INT,
  sprocessor_ref VARCHAR(255),
  pmt_date DATETIME,
  pmt_amount DOUBLE,
  dt_stamp DATETIME,
  fk_capturedby_accessor_id INT,
  pmt_gwy VARCHAR(255)
);

CREATE TABLE saas_product (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  description VARCHAR(255),
  visual_htmltag VARCHAR(255),
  fk_report_id INT,
  dt_stamp DATETIME,
  b_active SMALLINT
);

CREATE TABLE saas_report_additionaldetail (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_report_id INT,
  average_runtime_secs INT
);

CREATE TABLE saas_sales (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_customer_id INT,
  fk_purchasemethod_id INT,
  fk_currencymaster_id INT,
  fk_currency_id INT,
  sale_date DATETIME,
  paymentorcomplete_date DATETIME,
  sale_note VARCHAR(255),
  sale_nr VARCHAR(255),
  total_amt DOUBLE,
  dt_stamp DATETIME,
  fk_sale_status_id INT,
  fk_capturedby_accessor_id INT,
  recurringsub_transactionid VARCHAR(255),
  recurringsub_nrmonths INT,
  fk_subscription_type_id INT,
  fk_subscriptionfreetype_id INT
);

CREATE TABLE saas_salesitems (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_sales_id INT,
  fk_product_id INT,
  fk_subscriptionpackage_id INT,
  fk_subscription_unit_id INT,
  sale_units INT,
  line_price DOUBLE,
  price_per_unit DOUBLE,
  fk_subscriptionfreetype_id INT,
  is_free SMALLINT,
  dt_stamp DATETIME
);

CREATE TABLE saas_salestatus (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_software_install (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  description VARCHAR(255),
  url VARCHAR(255),
  vendor VARCHAR(255),
  install_params VARCHAR(255)
);

CREATE TABLE saas_subscriptionfreetypes (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_subscriptionpackage (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_report_id INT,
  fk_product_id INT,
  fk_currency_id INT,
  fk_country_id INT,
  fk_subscription_type_id INT,
  fk_subscription_unit_id INT,
  package_units INT,
  package_validfrom DATETIME,
  package_validto DATETIME,
  package_price DOUBLE,
  name VARCHAR(255),
  is_free SMALLINT,
  b_active SMALLINT,
  dt_stamp DATETIME,
  fk_subscriptionfreetype_id INT
);

CREATE TABLE saas_subscriptiontype (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_subscriptionunit (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE simple_schedule (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  report_id INT,
  sched_parameters VARCHAR(255),
  sched_hours VARCHAR(255),
  sched_days VARCHAR(255),
  last_requested_run DATETIME,
  last_request_id INT,
  disabled INT,
  diable_type INT,
  output_format INT
);

CREATE TABLE software_package_type (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  guid_key VARCHAR(255),
  code VARCHAR(255),
  connection_type_id INT,
  auto_conn_server_default VARCHAR(255),
  auto_conn_catalog_default VARCHAR(255),
  auto_conn_user_default VARCHAR(255),
  auto_conn_password_default VARCHAR(255),
  auto_conn_use_auto_create_pvdb SMALLINT,
  metadata_cab VARCHAR(255),
  templates_cab VARCHAR(255),
  etl_metadata_ver INT,
  audit_year_required SMALLINT,
  audit_period1_derivation TEXT,
  audit_period2_derivation TEXT,
  audit_period3_derivation TEXT,
  audit_period4_derivation TEXT,
  audit_period5_derivation TEXT,
  audit_period6_derivation TEXT,
  audit_period7_derivation TEXT,
  audit_period8_derivation TEXT,
  audit_period9_derivation TEXT,
  audit_period10_derivation TEXT,
  audit_period11_derivation TEXT,
  audit_period12_derivation TEXT,
  audit_period13_derivation TEXT,
  audit_prior1_derivation TEXT,
  audit_prior2_derivation TEXT,
  audit_prior3_derivation TEXT,
  audit_prior4_derivation TEXT,
  audit_prior5_derivation TEXT,
  audit_prior6_derivation TEXT,
  audit_prior7_derivation TEXT,
  audit_prior8_derivation TEXT,
  audit_prior9_derivation TEXT,
  audit_prior10_derivation TEXT,
  audit_prior11_derivation TEXT,
  audit_prior12_derivation TEXT,
  audit_prior13_derivation TEXT,
  audit_prior_prior1_derivation TEXT,
  audit_prior_prior2_derivation TEXT,
  audit_prior_prior3_derivation TEXT,
  audit_prior_prior4_derivation TEXT,
  audit_prior_prior5_derivation TEXT,
  audit_prior_prior6_derivation TEXT,
  audit_prior_prior7_derivation TEXT,
  audit_prior_prior8_derivation TEXT,
  audit_prior_prior9_derivation TEXT,
  audit_prior_prior10_derivation TEXT,
  audit_prior_prior11_derivation TEXT,
  audit_prior_prior12_derivation TEXT,
  audit_prior_prior13_derivation TEXT,
  variable1_derivation TEXT,
  variable2_derivation TEXT,
  variable3_derivation TEXT,
  variable4_derivation TEXT,
  variable5_derivation TEXT,
  variable6_derivation TEXT,
  variable7_derivation TEXT,
  variable8_derivation TEXT,
  variable9_derivation TEXT,
  variable10_derivation TEXT,
  variable11_derivation TEXT,
  variable12_derivation TEXT,
  variable13_derivation TEXT,
  variable14_derivation TEXT,
  variable15_derivation TEXT,
  variable16_derivation TEXT,
  variable17_derivation TEXT,
  variable18_derivation TEXT,
  variable19_derivation TEXT,
  variable20_derivation TEXT,
  allow_load_prior_from_diff_db SMALLINT,
  journal_export_format VARCHAR(255),
  remote_data_collect_guid VARCHAR(255),
  extra_int_1 INT,
  extra_int_2 INT,
  extra_int_3 INT,
  extra_int_4 INT
);

CREATE TABLE system_type (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255),
  checkversion_sql VARCHAR(255)
);

CREATE TABLE tenant (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  code VARCHAR(255),
  name VARCHAR(255)
);

CREATE TABLE tenant_accesors (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  tenant_id INT,
  accesor_id INT
);

CREATE TABLE tenant_conn_cache (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  tenant_id INT,
  conn_type_id INT,
  db_server VARCHAR(255),
  db_catalog VARCHAR(255),
  db_uid VARCHAR(255),
  db_pswd VARCHAR(255)
);

CREATE TABLE tenant_roles (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  tenant_id INT,
  role_id INT
);

-- Tables read and written by the parts' own SQL.
CREATE TABLE report_entity (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  report_id INT,
  report_entity_type_id INT,
  entity_id INT,
  name VARCHAR(255),
  sequence_id INT,
  operator_id INT,
  Comparator VARCHAR(255),
  Aggregator INT,
  descending SMALLINT,
  boolean_or_filter SMALLINT,
  pre_logic_breaker SMALLINT,
  suf_logic_breaker SMALLINT,
  filt_type INT
);

CREATE TABLE expression (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  container_id INT,
  name VARCHAR(255),
  source TEXT,
  is_raw_field INT,
  use_dropdown SMALLINT,
  adType INT,
  input_mask VARCHAR(255),
  lookup TEXT,
  lookup_type INT
);

CREATE TABLE group_detail (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  group_id INT,
  member_id INT,
  member_type INT,
  add_dt_stamp DATETIME,
  mod_dt_stamp DATETIME
);

CREATE TABLE tenant_access (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  object_id INT,
  object_type_id INT,
  tenant_id INT
);

-- Reports assigned to tenants (object type 6 is a report).
CREATE VIEW vw_tenant_report_acc AS
  SELECT object_id, tenant_id FROM tenant_access WHERE object_type_id = 6;

CREATE TABLE request_archive LIKE request;

CREATE TABLE company (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  sec_licenses INT
);

-- One row per changed field of an audited (ElneLia) entity.
CREATE TABLE dataentityaudit (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  tbl VARCHAR(255),
  fld VARCHAR(255),
  data_type CHAR(1),
  audit_date DATETIME,
  accesor_id INT,
  entity_id INT,
  audit_action CHAR(1),
  val_num BIGINT,
  val_float DOUBLE,
  val_str TEXT,
  val_date DATETIME
);

-- Functions of the SQL Server and Access dialects that the given SQL calls and MariaDB lacks.
CREATE FUNCTION getdate() RETURNS DATETIME RETURN NOW();
CREATE FUNCTION IIF(c INT, a TEXT, b TEXT) RETURNS TEXT RETURN IF(c, a, b);
CREATE FUNCTION CLNG(v TEXT) RETURNS BIGINT RETURN CAST(v AS SIGNED);

-- The repository's one settings row.
INSERT INTO master (id, name, security_on) VALUES (1, 'Repository', 0);

-- SaaS lookup tables of the business objects (GARMEFEN).
CREATE TABLE saas_country (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_paymentprocessor (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_paymentstatus (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_purchasemethod (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(255)
);

CREATE TABLE saas_productprice (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fk_product_id INT,
  fk_currencymaster_id INT,
  fk_currency_id INT,
  fk_country_id INT,
  fk_subscription_unit_id INT,
  fk_subscription_type_id INT,
  price DOUBLE,
  effective_date DATETIME,
  dt_stamp DATETIME
);

-- A queued request waits (status 0) until the request server takes it.
ALTER TABLE request ALTER status SET DEFAULT 0;
