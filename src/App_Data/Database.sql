-- Schema and seed data of the Outside Result Attachment page (PostgreSQL).
CREATE TABLE app_user (user_code varchar(20) PRIMARY KEY, user_name varchar(100) NOT NULL, password_hash varchar(64) NOT NULL,
    ho_code varchar(10) NOT NULL, counter_code varchar(10) NOT NULL, lb_code varchar(10) NOT NULL);
CREATE TABLE lab_parameter (ho_code varchar(10), counter_code varchar(10), enable_srvce_nosearch varchar(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (ho_code, counter_code));
CREATE TABLE lab (lb_code varchar(10) PRIMARY KEY, lb_name varchar(100) NOT NULL);
CREATE TABLE procedure_group (pg_code varchar(10) PRIMARY KEY, pgc_desc varchar(100) NOT NULL, module varchar(10) NOT NULL);
CREATE TABLE user_procedure_group (user_code varchar(20) REFERENCES app_user, pg_code varchar(10) REFERENCES procedure_group,
    PRIMARY KEY (user_code, pg_code));
CREATE TABLE menu_right (ho_code varchar(10), user_code varchar(20) REFERENCES app_user, module varchar(10), menu_type varchar(1),
    menu_code varchar(20), menu_name varchar(100) NOT NULL, PRIMARY KEY (ho_code, user_code, module, menu_type, menu_code));
CREATE TABLE patient (pt_no varchar(20) PRIMARY KEY, ptc_ptname varchar(100) NOT NULL, age integer NOT NULL, gender varchar(1) NOT NULL);
CREATE TABLE procedure (pd_code varchar(10) PRIMARY KEY, pd_desc varchar(100) NOT NULL, pg_code varchar(10) REFERENCES procedure_group);
CREATE TABLE bill (bm_no varchar(20) PRIMARY KEY, bmd_date timestamp NOT NULL, pt_no varchar(20) NOT NULL REFERENCES patient,
    bill_category varchar(30) NOT NULL, bmn_netamt numeric(10, 2) NOT NULL);
CREATE TABLE outside_test (bmc_slno serial PRIMARY KEY, bm_no varchar(20) NOT NULL REFERENCES bill, bmc_cnt integer NOT NULL DEFAULT 1,
    pd_code varchar(10) NOT NULL REFERENCES procedure, tsc_pdcodesub varchar(10) NOT NULL REFERENCES procedure,
    lb_code varchar(10) NOT NULL REFERENCES lab, outlab varchar(100) NOT NULL, batchno varchar(20) NOT NULL, batchdate date NOT NULL,
    service_no varchar(20) NOT NULL, bdc_docattached varchar(1) NOT NULL DEFAULT 'N', tsc_entered varchar(1) NOT NULL DEFAULT 'N',
    tsc_checked varchar(1) NOT NULL DEFAULT 'N', tsc_taskdone varchar(1) NOT NULL DEFAULT 'N');

INSERT INTO lab VALUES ('L1', 'Main Laboratory'), ('L2', 'Branch Laboratory');
INSERT INTO app_user VALUES ('LAB1', 'Lab Technician', encode(sha256('lab123'::bytea), 'hex'), 'H1', 'C1', 'L1');
INSERT INTO lab_parameter VALUES ('H1', 'C1', 'Y');
INSERT INTO procedure_group VALUES ('P1', 'BIOCHEMISTRY', 'LR'), ('P2', 'MICROBIOLOGY', 'LR'), ('P3', 'HISTOPATHOLOGY', 'LR');
INSERT INTO user_procedure_group VALUES ('LAB1', 'P1'), ('LAB1', 'P2');
INSERT INTO menu_right VALUES ('H1', 'LAB1', 'LR', 'S', 'OUTSIDE', 'Outside Result Attachment');
INSERT INTO patient VALUES ('PT001', 'John Mathew', 45, 'M'), ('PT002', 'Mary Thomas', 32, 'F'), ('PT003', 'Ravi Kumar', 60, 'M');
INSERT INTO procedure VALUES ('THY', 'Thyroid Profile', 'P1'), ('TSH', 'TSH', 'P1'), ('VITD', 'Vitamin D', 'P1'),
    ('CUL', 'Urine Culture', 'P2'), ('CULS', 'Culture Sensitivity', 'P2'), ('BIO', 'Biopsy', 'P3');
INSERT INTO bill VALUES ('B001', current_date + time '00:01', 'PT001', 'CASH', 1200),
    ('B002', current_date - 2 + time '10:30', 'PT002', 'CREDIT', 850),
    ('B003', current_date - 4 + time '09:15', 'PT003', 'CASH', 2400),
    ('B004', current_date - 20 + time '11:00', 'PT001', 'CASH', 500);
INSERT INTO outside_test (bm_no, pd_code, tsc_pdcodesub, lb_code, outlab, batchno, batchdate, service_no, bdc_docattached, tsc_entered, tsc_checked) VALUES
    ('B001', 'THY', 'TSH', 'L1', 'City Reference Lab', 'BT01', current_date, 'S1001', 'N', 'Y', 'N'),
    ('B002', 'CUL', 'CULS', 'L1', 'Metro Microbiology', 'BT02', current_date - 2, 'S1002', 'N', 'N', 'Y'),
    ('B003', 'VITD', 'VITD', 'L1', 'City Reference Lab', 'BT03', current_date - 4, 'S1003', 'Y', 'Y', 'Y'),
    ('B001', 'BIO', 'BIO', 'L1', 'Pathology Centre', 'BT01', current_date, 'S1004', 'N', 'N', 'N'),
    ('B002', 'THY', 'TSH', 'L2', 'City Reference Lab', 'BT04', current_date - 2, 'S1005', 'N', 'N', 'N'),
    ('B004', 'CUL', 'CULS', 'L1', 'Metro Microbiology', 'BT05', current_date - 20, 'S1006', 'N', 'N', 'N');
