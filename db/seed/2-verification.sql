-- Verification seed: bills B01xx, samples S01xx.

-- Bill B0101 (John Mathew): one bill that reaches each branch of the result list, all waiting for their check.
INSERT INTO BILL (BMC_SLNO, BM_NO, BMD_DATE, PT_NO, PTC_NAME, BMC_MOBILENO, BMC_EMAIL, MH_CODE, LB_CODE) VALUES
    ('B0101', 'BL-1101', '2026-12-02 08:00:00', 'P001', 'John Mathew', '9000000001', 'john.mathew@example.com', 'H01', 'L01');
INSERT INTO BILL_DETAIL (BMC_SLNO, BMC_CNT, PD_CODE, BDN_REFUNDAMT, BDC_REMARKS) VALUES
    ('B0101', 1, 'HB01', 0, NULL),                        -- low haemoglobin (abnormal, with symbol), print blocked
    ('B0101', 2, 'WBCC', 150, NULL),                      -- panic value with advice; partly refunded
    ('B0101', 3, 'WIDL', 0, 'PATIENT''S FEVER SINCE FIVE DAYS'), -- character test done outside; procedure remarks
    ('B0101', 4, 'HBSA', 0, NULL),                        -- not entered
    ('B0101', 5, 'GLUC', 0, NULL),                        -- double verification, no preliminary check yet
    ('B0101', 6, 'LIPD', 0, NULL);                        -- group: CHOL (no lower bound) HDLC TRIG (hidden) LDLC (formula)
INSERT INTO TEST_RESULT (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, TSC_MAIN_PDCODESUB, TGN_NO, SMC_SLNO, BMD_COLL, TSD_DATE,
    TSC_ENTERED, TSC_PRINTED, TSC_RESULTHIDE, TSC_RESULT, TSN_RESULT, TSC_RESULTSYMBOL, TSC_UNITS, TSC_NORMAL, TSN_FROM_NORM,
    TSN_TO_NORM, TSC_ABNORMAL, TSC_PANIC, TSC_TESTOUTSIDE, TSC_TESTOUTSIDEREMARKS, TSC_ADVICE, LT_CODE) VALUES
    ('B0101', 1, 'HB01', 'HB01', NULL, 1, 'S0101', '2026-12-02 08:30:00', '2026-12-02 10:00:00', 'Y', 'B', 'N', NULL, 10.24, 'L', 'g/dL', NULL, 12, 16, 'Y', 'N', 'N', NULL, NULL, 'T01'),
    ('B0101', 2, 'WBCC', 'WBCC', NULL, 1, 'S0101', '2026-12-02 08:30:00', '2026-12-02 10:05:00', 'Y', 'N', 'N', NULL, 35000, NULL, 'cells/cumm', NULL, 4000, 11000, 'Y', 'Y', 'N', NULL, 'Repeat the count', 'T01'),
    ('B0101', 3, 'WIDL', 'WIDL', NULL, 1, 'S0102', '2026-12-02 08:30:00', '2026-12-02 12:00:00', 'Y', 'N', 'N', 'Positive 1:160', NULL, NULL, NULL, 'Negative', NULL, NULL, 'Y', 'N', 'Y', 'Done at Metro Labs', NULL, 'T02'),
    ('B0101', 4, 'HBSA', 'HBSA', NULL, 1, 'S0102', '2026-12-02 08:30:00', NULL, 'N', 'N', 'N', NULL, NULL, NULL, NULL, 'Non Reactive', NULL, NULL, 'N', 'N', 'N', NULL, NULL, NULL),
    ('B0101', 5, 'GLUC', 'GLUC', NULL, 1, 'S0103', '2026-12-02 08:30:00', '2026-12-02 10:10:00', 'Y', 'N', 'N', NULL, 98, NULL, 'mg/dL', NULL, 70, 110, 'N', 'N', 'N', NULL, NULL, 'T01'),
    ('B0101', 6, 'LIPD', 'CHOL', 'LIPD', 1, 'S0104', '2026-12-02 08:30:00', '2026-12-02 11:00:00', 'Y', 'N', 'N', NULL, 240, NULL, 'mg/dL', NULL, NULL, 200, 'Y', 'N', 'N', NULL, NULL, 'T02'),
    ('B0101', 6, 'LIPD', 'HDLC', 'LIPD', 2, 'S0104', '2026-12-02 08:30:00', '2026-12-02 11:00:00', 'Y', 'N', 'N', NULL, 40, NULL, 'mg/dL', NULL, 40, 60, 'N', 'N', 'N', NULL, NULL, 'T02'),
    ('B0101', 6, 'LIPD', 'TRIG', 'LIPD', 3, 'S0104', '2026-12-02 08:30:00', '2026-12-02 11:00:00', 'Y', 'N', 'Y', NULL, 150, NULL, 'mg/dL', NULL, 0, 150, 'N', 'N', 'N', NULL, NULL, 'T02'),
    ('B0101', 6, 'LIPD', 'LDLC', 'LIPD', 4, 'S0104', '2026-12-02 08:30:00', '2026-12-02 11:00:00', 'Y', 'N', 'N', NULL, 170, NULL, 'mg/dL', NULL, 0, 130, 'Y', 'N', 'N', NULL, NULL, 'T02');
INSERT INTO PRINT_BLOCK (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, RBC_REASON, US_CODE, RBD_DATE) VALUES
    ('B0101', 1, 'HB01', 'HB01', 'Payment pending', 'U01', '2026-12-02 10:30:00');

-- Bill B0102 (Mary Thomas): one test per mode of the list: glucose after its preliminary check (double
-- verification), a provisional haemoglobin, a verified WBC count with a hidden result (addendum).
INSERT INTO BILL (BMC_SLNO, BM_NO, BMD_DATE, PT_NO, PTC_NAME, BMC_MOBILENO, BMC_EMAIL, MH_CODE, LB_CODE) VALUES
    ('B0102', 'BL-1102', '2026-12-03 08:00:00', 'P002', 'Mary Thomas', '9000000002', NULL, 'H01', 'L01');
INSERT INTO BILL_DETAIL (BMC_SLNO, BMC_CNT, PD_CODE) VALUES ('B0102', 1, 'GLUC'), ('B0102', 2, 'HB01'), ('B0102', 3, 'WBCC');
INSERT INTO TEST_RESULT (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, TGN_NO, SMC_SLNO, BMD_COLL, TSD_DATE, TSC_ENTERED,
    TSC_CHECKED, TSC_RESULTHIDE, TSN_RESULT, TSC_UNITS, TSN_FROM_NORM, TSN_TO_NORM, LT_CODE, TSC_CHECKEDUSER, TSD_CHECKEDDATE) VALUES
    ('B0102', 1, 'GLUC', 'GLUC', 1, 'S0105', '2026-12-03 08:20:00', '2026-12-03 09:00:00', 'Y', 'F', 'N', 182, 'mg/dL', 70, 110, 'T01', 'U02', '2026-12-03 09:30:00'),
    ('B0102', 2, 'HB01', 'HB01', 1, 'S0106', '2026-12-03 08:20:00', '2026-12-03 09:10:00', 'Y', 'P', 'N', 12.8, 'g/dL', 12, 16, 'T01', 'U01', '2026-12-03 09:40:00'),
    ('B0102', 3, 'WBCC', 'WBCC', 1, 'S0106', '2026-12-03 08:20:00', '2026-12-03 09:10:00', 'Y', 'Y', 'Y', 7200, 'cells/cumm', 4000, 11000, 'T01', 'U01', '2026-12-03 09:45:00');
