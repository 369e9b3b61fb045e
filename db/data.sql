-- Master data and one sample bill to open the result entry page on.
INSERT INTO hospital VALUES ('H01', 'Mes Medical College Hospital');
INSERT INTO labparameter VALUES ('H01', 'L01', 'Y', 'Y');
INSERT INTO labtechnician VALUES ('LT01', 'Anitha K'), ('LT02', 'Biju Mathew'), ('LT03', 'Chitra Nair');
INSERT INTO appuser VALUES ('U01', 'Lab Supervisor', 'LT01'), ('U02', 'Lab Assistant', 'LT02');
-- U01 has the three rights that the page checks, U02 none.
INSERT INTO usermenu VALUES
    ('H01', 'U01', 'LR', 'S', 'ALLOW_LABTECH_CHANGE'),
    ('H01', 'U01', 'LR', 'S', 'PROVI_RESULTMARK_INENTRY'),
    ('H01', 'U01', 'LR', 'S', 'ALLOW_TO_VIEW_HIDDEN_RESU');
INSERT INTO specimen VALUES ('SP01', 'Blood'), ('SP02', 'Urine'), ('SP03', 'Sputum'), ('SP04', 'Pus swab');
INSERT INTO antibiotic VALUES ('AB01', 'Amikacin'), ('AB02', 'Amoxicillin'), ('AB03', 'Ceftriaxone'), ('AB04', 'Ciprofloxacin'), ('AB05', 'Gentamicin');
INSERT INTO doctor VALUES ('D01', 'Dr. Suresh Menon');
INSERT INTO patient VALUES ('PT1001', 'Mr.', 'Rahul Varma', 'M', 34, 2, 0, 'GN');
INSERT INTO procedure VALUES ('SER01', 'Widal Test', 240, 'SER'), ('MIC01', 'Culture And Sensitivity', 2880, 'MIC');
INSERT INTO sample VALUES ('S5001', now() - interval '30 minutes');
INSERT INTO bill VALUES ('1001', 'B24-1001', 'H01', 'PT1001', 'D01', 'O', date_trunc('day', now()) - interval '1 day');
-- Test 1 reports as type C; test 2 is the bill's second test.
INSERT INTO testresult (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, lb_code, pdc_testreptype, smc_slno, tsc_worklistno) VALUES
    ('1001', '1', 'SER01', 'SER01', 'L01', 'C', 'S5001', 'W12'),
    ('1001', '2', 'MIC01', 'MIC01', 'L01', 'M', 'S5001', 'W12');
