-- The lab result entry's tables (PostgreSQL).
CREATE TABLE hospital (
    ho_code varchar(10) PRIMARY KEY,
    hospitalname varchar(100) NOT NULL
);
CREATE TABLE labparameter (
    ho_code varchar(10) REFERENCES hospital,
    lb_code varchar(10),
    worklistrequired char(1) NOT NULL,
    screquired char(1) NOT NULL,
    PRIMARY KEY (ho_code, lb_code)
);
CREATE TABLE labtechnician (
    lt_code varchar(10) PRIMARY KEY,
    ltc_desc varchar(100) NOT NULL
);
-- Each user with the technician that the entry page proposes.
CREATE TABLE appuser (
    user_code varchar(10) PRIMARY KEY,
    user_name varchar(100) NOT NULL,
    lt_code varchar(10) REFERENCES labtechnician
);
CREATE TABLE usermenu (
    ho_code varchar(10) REFERENCES hospital,
    user_code varchar(10) REFERENCES appuser,
    module_code varchar(5),
    menu_type char(1),
    cmenu_uniqueid varchar(50),
    PRIMARY KEY (ho_code, user_code, module_code, menu_type, cmenu_uniqueid)
);
-- ttc_pttype: VI for a VIP, VV for a VVIP.
CREATE TABLE patient (
    pt_no varchar(20) PRIMARY KEY,
    sac_alias varchar(10),
    ptc_name varchar(100) NOT NULL,
    ptc_sex char(1),
    ptn_yearage integer,
    ptn_monthage integer,
    ptn_dayage integer,
    ttc_pttype varchar(2) NOT NULL DEFAULT 'GN'
);
CREATE TABLE doctor (
    doc_code varchar(10) PRIMARY KEY,
    doc_name varchar(100) NOT NULL
);
CREATE TABLE bill (
    bmc_slno varchar(20) PRIMARY KEY,
    bm_no varchar(20) NOT NULL,
    ho_code varchar(10) NOT NULL REFERENCES hospital,
    pt_no varchar(20) NOT NULL REFERENCES patient,
    doc_code varchar(10) REFERENCES doctor,
    bmc_ipop char(1) NOT NULL,
    bmd_date timestamp NOT NULL
);
-- pdn_duration: the minutes a result may take from the sample.
CREATE TABLE procedure (
    pd_code varchar(10) PRIMARY KEY,
    pdc_name varchar(100) NOT NULL,
    pdn_duration integer NOT NULL DEFAULT 0,
    pg_code varchar(10)
);
CREATE TABLE sample (
    smc_slno varchar(20) PRIMARY KEY,
    smc_date timestamp NOT NULL
);
-- One billed test. tsc_checked: Y verified, P provisional, N not; tsc_printed: B blocked.
CREATE TABLE testresult (
    bmc_slno varchar(20) REFERENCES bill,
    bmc_cnt varchar(5),
    pd_code varchar(10) NOT NULL REFERENCES procedure,
    tsc_pdcodesub varchar(10) REFERENCES procedure,
    lb_code varchar(10) NOT NULL,
    pdc_testreptype char(1) NOT NULL,
    smc_slno varchar(20) REFERENCES sample,
    tsc_worklistno varchar(20),
    tsc_entrydone char(1) NOT NULL DEFAULT 'N',
    tsc_checked char(1) NOT NULL DEFAULT 'N',
    tsc_resulthide char(1) NOT NULL DEFAULT 'N',
    tsc_printed char(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (bmc_slno, bmc_cnt, tsc_pdcodesub)
);
CREATE TABLE specimen (
    sm_code varchar(10) PRIMARY KEY,
    smc_desc varchar(100) NOT NULL
);
CREATE TABLE antibiotic (
    ab_code varchar(10) PRIMARY KEY,
    abc_desc varchar(100) NOT NULL
);
-- The saved serology or microscopy entry of one test.
CREATE TABLE microresult (
    mrc_slno serial PRIMARY KEY,
    bmc_slno varchar(20) NOT NULL,
    bmc_cnt varchar(5) NOT NULL,
    pd_code varchar(10) NOT NULL,
    mrc_labno varchar(10),
    mrd_colldate timestamp,
    preliminary_date timestamp,
    mrd_provdate timestamp,
    sm_code varchar(10) REFERENCES specimen,
    mrc_site varchar(50),
    clinical_detl text,
    mrc_diagnosis text,
    mrc_preliminary text,
    mrc_report text,
    mrc_opinion text,
    mrc_done varchar(10) REFERENCES labtechnician,
    ho_code varchar(10),
    user_code varchar(10),
    ou_code varchar(10),
    FOREIGN KEY (bmc_slno, bmc_cnt, pd_code) REFERENCES testresult
);
CREATE TABLE microantibiotic (
    mrc_slno integer REFERENCES microresult ON DELETE CASCADE,
    ab_code varchar(10) REFERENCES antibiotic,
    doze varchar(20),
    duration varchar(20),
    line_no integer NOT NULL,
    PRIMARY KEY (mrc_slno, ab_code)
);
