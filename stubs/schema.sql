-- Schema and seed of the database that the SQL Server stand-in serves: the tables the six screens,
-- the audit, the combo boxes and the SNOMED look-up use, with a patient and the lists to pick from.
create table patient_care_additional (care_additional_id int primary key, patient_id int, care_type varchar(10),
  goal varchar(60), description varchar(500), status varchar(10), start_dt datetime, end_dt datetime,
  snomed_ct_id bigint, provider_id int, office_id int, referral_patient_id int, referral_code bigint,
  create_employee_id int, row_version int);
create table providers (provider_id int primary key, first_name varchar(30), last_name varchar(30), status varchar(10));
create table offices (office_id int primary key, name varchar(60), address1 varchar(60));
create table patient (patient_id int primary key, title varchar(10), first_name varchar(30), last_name varchar(30),
  credentials varchar(20), status varchar(10), referral varchar(1));
create table cqm_referral_codes (referral_code bigint primary key, description varchar(200));
create table visit_audit (screen_id int, patient_id int, case_id int, visit_id int, original_value varchar(1000),
  current_value varchar(1000), table_name varchar(30), column_name varchar(60), action varchar(1),
  employee_id int, audit_dt datetime);
create table snomed_ct (snomed_ct_id bigint primary key, description varchar(255));
create table combo_boxes (combo_box_id int primary key, sql_text varchar(1000));

insert into patient values (1, 'Ms', 'Anna', 'Berger', null, 'Active', 'N');
insert into patient values (2, 'Dr', 'Paul', 'Novak', 'MD', 'Active', 'Y');
insert into patient values (3, 'Dr', 'Lisa', 'Hart', null, null, 'Y');
insert into patient values (4, 'Dr', 'Otto', 'Kern', 'DO', 'Inactive', 'Y');
insert into providers values (1, 'John', 'Miller', 'Active');
insert into providers values (2, 'Sara', 'Quinn', null);
insert into providers values (3, 'Mark', 'Olsen', 'Inactive');
insert into offices values (1, 'Main Street Clinic', '12 Main Street');
insert into offices values (2, 'Riverside Office', '4 River Road');
insert into cqm_referral_codes values (306206005, 'Referral to service');
insert into cqm_referral_codes values (308470006, 'Referral to physiotherapist');
insert into cqm_referral_codes values (183519002, 'Referral to orthopedic surgeon');
insert into snomed_ct values (161891005, 'Backache');
insert into snomed_ct values (279039007, 'Low back pain');
insert into snomed_ct values (81680005, 'Neck pain');
insert into snomed_ct values (229070002, 'Stretching exercises');
insert into snomed_ct values (284545001, 'Ability to walk');
insert into combo_boxes values (64, 'select referral_code, description from cqm_referral_codes order by description');

insert into patient_care_additional (care_additional_id, patient_id, care_type, goal, description, status, start_dt, end_dt, snomed_ct_id, create_employee_id, row_version)
  values (1, 1, 'CAREPLAN', 'Reduce back pain', 'Stretch twice a day', 'Active', '2026-11-02', null, 279039007, 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, goal, description, status, start_dt, end_dt, snomed_ct_id, create_employee_id, row_version)
  values (2, 1, 'CAREPLAN', 'Ease neck pain', 'Heat pack in the evening', 'InActive', '2026-11-20', '2026-12-01', 81680005, 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, goal, description, status, start_dt, end_dt, snomed_ct_id, create_employee_id, row_version)
  values (9, 1, 'CAREPLAN', 'Improve posture', 'Sit upright at work', 'Active', '2026-09-01', null, 229070002, 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, provider_id, office_id, start_dt, create_employee_id, row_version)
  values (3, 1, 'CARETEAM', 1, 1, '2026-10-05', 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, description, status, start_dt, snomed_ct_id, create_employee_id, row_version)
  values (4, 1, 'FUNCTION', 'Walks a mile without pain', 'Active', '2026-11-02', 284545001, 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, provider_id, office_id, start_dt, create_employee_id, row_version)
  values (5, 1, 'FUTURE', 2, 2, '2026-12-30', 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, description, status, start_dt, create_employee_id, row_version)
  values (6, 1, 'INSTRUCT', 'Avoid lifting heavy loads', 'Active', '2026-11-02', 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, referral_patient_id, description, start_dt, referral_code, create_employee_id, row_version)
  values (7, 1, 'REFERRAL', 2, 'MRI of the lumbar spine', '2026-11-02', 306206005, 1, 1);
insert into patient_care_additional (care_additional_id, patient_id, care_type, referral_patient_id, description, start_dt, referral_code, create_employee_id, row_version)
  values (8, 1, 'REFERRAL', 3, 'Second opinion', '2026-10-05', null, 1, 1);
