-- The lab-result database (PostgreSQL): its tables, the settings that the pages read, and one sample bill.

CREATE TABLE patient (pt_no varchar(20) PRIMARY KEY, sac_alias varchar(10), ptc_name varchar(100) NOT NULL,
    ptc_sex char(1), ptn_yearage int, ptn_monthage int, ptn_dayage int);
CREATE TABLE doctor (doc_code varchar(20) PRIMARY KEY, doc_name varchar(100) NOT NULL);
CREATE TABLE bill (bmc_slno varchar(20) PRIMARY KEY, bm_no varchar(20) NOT NULL, bmd_date date NOT NULL,
    ho_code varchar(10) NOT NULL, pt_no varchar(20) NOT NULL REFERENCES patient, doc_code varchar(20) REFERENCES doctor,
    bmc_ipop char(1) DEFAULT 'O', ttc_pttype varchar(2) NOT NULL DEFAULT 'GE', hospitalname varchar(100));
CREATE TABLE test (pd_code varchar(20) PRIMARY KEY, pdc_desc varchar(100) NOT NULL, pg_code varchar(20));
CREATE TABLE labtech (lt_code varchar(20) PRIMARY KEY, ltc_desc varchar(100) NOT NULL, user_code varchar(20));
-- One test of a bill. pdc_testreptype: its report type, H for histopathology; tsc_checked: Y verified, P provisional, N neither; tsc_printed B: blocked from printing;
-- interepretation: the footer note saved with the result.
CREATE TABLE testresult (bmc_slno varchar(20) NOT NULL REFERENCES bill, bmc_cnt varchar(10) NOT NULL,
    pd_code varchar(20) NOT NULL REFERENCES test, tsc_pdcodesub varchar(20) NOT NULL, lb_code varchar(10) NOT NULL,
    pdc_testreptype char(1) NOT NULL, smc_slno int, smc_date date, tsc_worklistno varchar(20), lt_code varchar(20) REFERENCES labtech,
    tsc_checked char(1) NOT NULL DEFAULT 'N', tsc_resulthide char(1) NOT NULL DEFAULT 'N',
    tsc_entered char(1) NOT NULL DEFAULT 'N', tsc_printed char(1) NOT NULL DEFAULT 'N', interepretation text,
    PRIMARY KEY (bmc_slno, bmc_cnt));
CREATE TABLE histopathology (hpc_slno serial PRIMARY KEY, bmc_slno varchar(20) NOT NULL, bmc_cnt varchar(10) NOT NULL,
    pd_code varchar(20) NOT NULL, lab_no varchar(15), hpd_collect date, hpd_recvd date NOT NULL, hpd_reporton date NOT NULL,
    hpc_specimen text, hpc_sitetaken text, hpc_history text, hpc_clinical text, hpc_macroscopic text,
    hpc_microscopic text, hpc_diagnosis text, hdc_commentdetl text, hpc_addendum text, hdc_additional varchar(30),
    hdc_comment varchar(20), hdc_hosp varchar(100), hpc_doctor varchar(100), hpc_fcheckdocode varchar(20) REFERENCES doctor,
    hpc_specheck char(1) NOT NULL, hpc_sitcheck char(1) NOT NULL, hpc_clicheck char(1) NOT NULL,
    hpc_hischeck char(1) NOT NULL, hpc_maccheck char(1) NOT NULL, hpc_miccheck char(1) NOT NULL,
    hpc_diacheck char(1) NOT NULL, hpc_comcheck char(1) NOT NULL, hpc_clinicalycorelated char(1) NOT NULL,
    hpc_cancel char(1) NOT NULL DEFAULT 'N', FOREIGN KEY (bmc_slno, bmc_cnt) REFERENCES testresult);
-- The eight sections of the histopathology result, in the order that the entry page reads them.
CREATE TABLE histosetting (hps_order int PRIMARY KEY, hpc_dispname varchar(50) NOT NULL, hpc_status char(1) NOT NULL);
CREATE TABLE labparameter (ho_code varchar(10), lb_code varchar(10), worklistrequired char(1) NOT NULL,
    screquired char(1) NOT NULL, PRIMARY KEY (ho_code, lb_code));
CREATE TABLE grossmaster (gr_code varchar(10) PRIMARY KEY, grc_desc text NOT NULL);
-- The default texts of a test; int_type F: its footer note.
CREATE TABLE interpretation (pd_code varchar(20) REFERENCES test, ho_code varchar(10), int_type char(1),
    int_text text, PRIMARY KEY (pd_code, ho_code, int_type));
-- The menu rights of each user; module LR, menu type S: the lab-result screens' rights.
CREATE TABLE usermenu (ho_code varchar(10), user_code varchar(20), mdc_code varchar(5), cmenu_type char(1),
    cmenu_uniqueid varchar(30), PRIMARY KEY (ho_code, user_code, mdc_code, cmenu_type, cmenu_uniqueid));

INSERT INTO histosetting VALUES (1, 'Specimen', 'Y'), (2, 'Site Taken', 'Y'), (3, 'Clinical History', 'Y'),
    (4, 'Clinical Impression', 'Y'), (5, 'Gross Description', 'Y'), (6, 'Microscopic Description', 'Y'),
    (7, 'Diagnosis', 'Y'), (8, 'Comment', 'Y');
INSERT INTO labparameter VALUES ('H1', 'LB1', 'Y', 'Y');
INSERT INTO grossmaster VALUES ('G1', 'Received in formalin a single grey-white tissue piece.'),
    ('G2', 'Received in formalin multiple grey-brown tissue bits, all embedded.'),
    ('G3', 'Received a skin ellipse with a central nodule.');
INSERT INTO usermenu VALUES ('H1', 'ADMIN', 'LR', 'S', 'ALLOW_LABTECH_CHANGE'),
    ('H1', 'ADMIN', 'LR', 'S', 'PROVI_RESULTMARK_INENTRY'), ('H1', 'ADMIN', 'LR', 'S', 'ALLOW_TO_VIEW_HIDDEN_RESU');
INSERT INTO labtech VALUES ('LT1', 'Dr. Anita Rao', 'ADMIN'), ('LT2', 'Dr. Vivek Menon', NULL);
INSERT INTO doctor VALUES ('D1', 'Dr. Suresh Kumar'), ('D2', 'Dr. Leela Thomas');
INSERT INTO test VALUES ('HP01', 'Biopsy - Small Specimen', 'PG1'), ('HP02', 'Excision Biopsy', 'PG1');
INSERT INTO interpretation VALUES ('HP01', 'H1', 'F', 'Correlate with clinical findings.'),
    ('HP02', 'H1', 'F', 'Margins to be reviewed with the surgeon.');

-- The sample bill: two histopathology tests, the first with its result saved.
INSERT INTO patient VALUES ('P1001', 'Mrs', 'Meera Nair', 'F', 45, 2, 0);
INSERT INTO bill VALUES ('1001', 'B-1001', CURRENT_DATE - 2, 'H1', 'P1001', 'D1', 'O', 'GE', 'City Clinic');
INSERT INTO testresult (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, lb_code, pdc_testreptype, smc_slno, smc_date,
    tsc_worklistno, lt_code, tsc_entered, interepretation)
    VALUES ('1001', '1', 'HP01', 'HP01', 'LB1', 'H', 5001, CURRENT_DATE - 2, 'W-17', 'LT2', 'Y', 'Correlate with clinical findings.'),
    ('1001', '2', 'HP02', 'HP02', 'LB1', 'H', 5002, CURRENT_DATE - 2, 'W-18', NULL, 'N', NULL);
INSERT INTO histopathology (bmc_slno, bmc_cnt, pd_code, lab_no, hpd_collect, hpd_recvd, hpd_reporton, hpc_specimen,
    hpc_sitetaken, hpc_history, hpc_clinical, hpc_macroscopic, hpc_microscopic, hpc_diagnosis, hdc_commentdetl,
    hdc_hosp, hpc_doctor, hpc_fcheckdocode, hpc_specheck, hpc_sitcheck, hpc_clicheck, hpc_hischeck, hpc_maccheck,
    hpc_miccheck, hpc_diacheck, hpc_comcheck, hpc_clinicalycorelated)
    VALUES ('1001', '1', 'HP01', 'L-501', CURRENT_DATE - 2, CURRENT_DATE - 1, CURRENT_DATE, '<p>Skin biopsy</p>',
    '<p>Left forearm</p>', '<p>Nodule for 3 months</p>', '<p>Dermatofibroma</p>',
    '<p>Received a grey-white skin piece, 0.5 cm.</p>', '<p>Spindle cells in the dermis.</p>',
    '<p>Dermatofibroma</p>', '<p>Excision complete.</p>', 'CITY CLINIC', 'DR. SURESH KUMAR', 'D2',
    'Y', 'Y', 'Y', 'Y', 'Y', 'Y', 'Y', 'Y', 'Y');
