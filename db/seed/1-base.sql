-- Base seed: one hospital with its lab, a second hospital, two users with different rights, and the masters.
INSERT INTO MULTIHOSPITAL (MH_CODE, MHC_DESC, MULTISTATICIP) VALUES
    ('H01', 'City Hospital', 'http://127.0.0.1:8080'),
    ('H02', 'Lake Clinic', NULL);

INSERT INTO LAB_OUTLET (LB_CODE, LBC_DESC, MH_CODE) VALUES ('L01', 'Central Lab', 'H01'), ('L02', 'Clinic Lab', 'H02');

INSERT INTO LAB_PARAMETER (MH_CODE, LB_CODE, LPN_BACKDAYS, LPC_DBLVERFITESTCAPTION, LPC_DIAGNOSTICCENTER,
    LPC_SENDSMSRESULTREADY, LPC_SHOWCANCELREASON, LPC_DIGITALBILL, LPC_ENABLESRVCENOSEARCH, LPC_PRINTSTATUSRV) VALUES
    ('H01', 'L01', 7, 'Double Verification', 'N', 'Y', 'Y', 'N', 'Y', 'Y'),
    ('H02', 'L02', 3, 'Second Check', 'Y', 'N', 'N', 'N', 'N', 'N');

-- U01 has every right of the page, U02 may only check results.
INSERT INTO USERS (US_CODE, USC_NAME, MH_CODE) VALUES ('U01', 'Asha Menon', 'H01'), ('U02', 'Ravi Das', 'H01');
INSERT INTO USER_RIGHTS (US_CODE, MH_CODE, MODULE, CMENU_UNIQUEID) VALUES
    ('U01', 'H01', 'LR', 'DOUBLE_VERI_TESTAPPROVAL'),
    ('U01', 'H01', 'LR', 'ALLOW_TO_VIEW_HIDDEN_RESU'),
    ('U01', 'H01', 'LR', 'EDITRESULT_INRESULTCHECK'),
    ('U01', 'H01', 'LR', 'PROVI_RESULTMARK_INENTRY'),
    ('U01', 'H01', 'LR', 'RESULTPRNT_BLOCKORUNBLOCK'),
    ('U01', 'H01', 'LR', 'RESULT_ENTRY_CANCELLATION'),
    ('U01', 'H01', 'LR', 'SAMPLE_CANCELLATION'),
    ('U01', 'H01', 'LR', 'ALOW_LABTECHN_EDIT_VERIFICATION'),
    ('U01', 'H01', 'LR', 'RESULT_CHECKING'),
    ('U02', 'H01', 'LR', 'RESULT_CHECKING');

INSERT INTO PROCEDURE_GROUP (PG_CODE, PGC_DESC) VALUES
    ('HAEM', 'HAEMATOLOGY'), ('BIOC', 'BIOCHEMISTRY'), ('SERO', 'SEROLOGY');

INSERT INTO CANCEL_REASON (RS_CODE, RSC_DESC) VALUES
    ('R01', 'Sample haemolysed'), ('R02', 'Wrong sample'), ('R03', 'Duplicate order');

INSERT INTO PROCEDURES (PD_CODE, PDC_DESC, PG_CODE, MH_CODE, PDC_GROUP, PDC_NORMTYPE, PDC_DOUBLEVERIFICATION,
    PDC_VIEWINCHECKING, PDC_FORMULA, PDC_RESULTROUND, PDN_RESULTROUND, PANIC_FROM, PANIC_TO) VALUES
    ('HB01', 'Haemoglobin', 'HAEM', 'H01', 'N', 'N', 'N', 'N', NULL, 'Y', 1, 5, 20),
    ('WBCC', 'WBC Count', 'HAEM', 'H01', 'N', 'N', 'N', 'N', NULL, 'N', 0, 1000, 30000),
    ('GLUC', 'Glucose Fasting', 'BIOC', 'H01', 'N', 'N', 'Y', 'N', NULL, 'Y', 0, 40, 400),
    ('LIPD', 'Lipid Profile', 'BIOC', 'H01', 'Y', 'N', 'N', 'N', NULL, 'N', 0, NULL, NULL),
    ('CHOL', 'Total Cholesterol', 'BIOC', 'H01', 'N', 'N', 'N', 'N', NULL, 'Y', 0, NULL, NULL),
    ('HDLC', 'HDL Cholesterol', 'BIOC', 'H01', 'N', 'N', 'N', 'N', NULL, 'Y', 0, NULL, NULL),
    ('TRIG', 'Triglycerides', 'BIOC', 'H01', 'N', 'N', 'N', 'N', NULL, 'Y', 0, NULL, NULL),
    ('LDLC', 'LDL Cholesterol (Calculated)', 'BIOC', 'H01', 'N', 'N', 'N', 'Y', '#CHOL#-#HDLC#-#TRIG#/5', 'Y', 1, NULL, NULL),
    ('WIDL', 'Widal Test', 'SERO', 'H01', 'N', 'C', 'N', 'N', NULL, 'N', 0, NULL, NULL),
    ('HBSA', 'HBsAg', 'SERO', 'H01', 'N', 'C', 'N', 'N', NULL, 'N', 0, NULL, NULL);

INSERT INTO PATIENT (PT_NO, PTC_PTNAME, PTC_EMAIL, PTC_MOBILE) VALUES
    ('P001', 'John Mathew', 'john.mathew@example.com', '9000000001'),
    ('P002', 'Mary Thomas', NULL, '9000000002'),
    ('P003', 'Sam Kurian', 'sam@invalid', NULL);

INSERT INTO DOCTOR (DO_CODE, DOC_NAME, MH_CODE) VALUES
    ('D01', 'Dr. Anil Kumar', 'H01'), ('D02', 'Dr. Beena Joseph', 'H01'), ('D03', 'Dr. Charles Paul', 'H02');

INSERT INTO CUSTOMER (CU_CODE, CUC_NAME, MH_CODE) VALUES
    ('C01', 'Apex Corporate', 'H01'), ('C02', 'Blue Star Traders', 'H01');

INSERT INTO INSURANCE (INS_CODE, INSC_NAME, INSC_TYPE) VALUES
    ('I01', 'National Health Insurance', 'INS'), ('I02', 'Star Health', 'TPA');

INSERT INTO LAB_TECHNICIAN (LT_CODE, LTC_DESC) VALUES ('T01', 'Deepa Nair'), ('T02', 'Ebin George');

-- Bill B0001: a numeric and a character test, entered and waiting for their check.
INSERT INTO BILL (BMC_SLNO, BM_NO, BMD_DATE, PT_NO, PTC_NAME, BMC_MOBILENO, BMC_EMAIL, MH_CODE, LB_CODE) VALUES
    ('B0001', 'BL-1001', '2026-12-01 09:00:00', 'P001', 'John Mathew', '9000000001', 'john.mathew@example.com', 'H01', 'L01');
INSERT INTO BILL_DETAIL (BMC_SLNO, BMC_CNT, PD_CODE) VALUES ('B0001', 1, 'HB01'), ('B0001', 2, 'WIDL');
INSERT INTO TEST_RESULT (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, TGN_NO, SMC_SLNO, BMD_COLL, TSD_DATE, TSC_ENTERED,
    TSN_RESULT, TSC_RESULT, TSC_UNITS, TSC_NORMAL, TSN_FROM_NORM, TSN_TO_NORM, LT_CODE) VALUES
    ('B0001', 1, 'HB01', 'HB01', 1, 'S0001', '2026-12-01 09:30:00', '2026-12-01 11:00:00', 'Y', 13.5, NULL, 'g/dL', NULL, 12, 16, 'T01'),
    ('B0001', 2, 'WIDL', 'WIDL', 1, 'S0002', '2026-12-01 09:30:00', '2026-12-01 11:10:00', 'Y', NULL, 'Negative', NULL, 'Negative', NULL, NULL, 'T01');
