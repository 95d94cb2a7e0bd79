-- Print seed (print, mail, result-ready SMS, print blocks): bills B02xx, samples S02xx.
INSERT INTO BILL (BMC_SLNO, BM_NO, BMD_DATE, PT_NO, PTC_NAME, BMC_MOBILENO, BMC_EMAIL, MH_CODE, LB_CODE) VALUES
    ('B0201', 'BL-2001', '2026-12-02 09:00:00', 'P001', 'John Mathew', '9000000001', 'john.mathew@example.com', 'H01', 'L01'),
    ('B0202', 'BL-2002', '2026-12-02 09:10:00', 'P002', 'Mary Thomas', '9000000002', NULL, 'H01', 'L01'),
    ('B0203', 'BL-2003', '2026-12-02 09:20:00', 'P003', 'Sam Kurian', NULL, 'sam@invalid', 'H01', 'L01'),
    ('B0204', 'BL-2004', '2026-12-02 09:30:00', 'P001', 'John Mathew', '9000000001', 'john.mathew@example.com', 'H01', 'L01');
INSERT INTO BILL_DETAIL (BMC_SLNO, BMC_CNT, PD_CODE) VALUES
    ('B0201', 1, 'HB01'), ('B0201', 2, 'WBCC'), ('B0201', 3, 'GLUC'), ('B0201', 4, 'HBSA'), ('B0201', 5, 'WIDL'),
    ('B0202', 1, 'HB01'), ('B0202', 2, 'WIDL'),
    ('B0203', 1, 'HB01'),
    ('B0204', 1, 'WIDL');
-- B0201: verified HB01, verified but hidden WBCC, verified but print-blocked GLUC, verified and printed HBSA,
--        WIDL still open. B0202: HB01 verified, WIDL result cancelled (all done: the SMS goes).
-- B0203: HB01 verified, invalid mail address. B0204: WIDL entered, not verified.
INSERT INTO TEST_RESULT (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, TGN_NO, SMC_SLNO, BMD_COLL, TSD_DATE, TSC_ENTERED,
    TSC_CHECKED, TSC_PRINTED, TSC_RESULTHIDE, TSN_RESULT, TSC_RESULT, TSC_UNITS, LT_CODE, RS_CODE) VALUES
    ('B0201', 1, 'HB01', 'HB01', 1, 'S0201', '2026-12-02 09:30:00', '2026-12-02 11:00:00', 'Y', 'Y', 'N', 'N', 14.1, NULL, 'g/dL', 'T01', NULL),
    ('B0201', 2, 'WBCC', 'WBCC', 1, 'S0201', '2026-12-02 09:30:00', '2026-12-02 11:00:00', 'Y', 'Y', 'N', 'Y', 7200, NULL, '/cumm', 'T01', NULL),
    ('B0201', 3, 'GLUC', 'GLUC', 1, 'S0202', '2026-12-02 09:30:00', '2026-12-02 11:05:00', 'Y', 'Y', 'B', 'N', 96, NULL, 'mg/dL', 'T02', NULL),
    ('B0201', 4, 'HBSA', 'HBSA', 1, 'S0203', '2026-12-02 09:30:00', '2026-12-02 11:10:00', 'Y', 'Y', 'Y', 'N', NULL, 'Non Reactive', NULL, 'T02', NULL),
    ('B0201', 5, 'WIDL', 'WIDL', 1, 'S0203', '2026-12-02 09:30:00', '2026-12-02 11:10:00', 'Y', 'N', 'N', 'N', NULL, 'Negative', NULL, 'T02', NULL),
    ('B0202', 1, 'HB01', 'HB01', 1, 'S0204', '2026-12-02 09:40:00', '2026-12-02 11:20:00', 'Y', 'Y', 'N', 'N', 12.8, NULL, 'g/dL', 'T01', NULL),
    ('B0202', 2, 'WIDL', 'WIDL', 1, 'S0205', '2026-12-02 09:40:00', '2026-12-02 11:20:00', 'Y', 'W', 'N', 'N', NULL, 'Negative', NULL, 'T01', 'R01'),
    ('B0203', 1, 'HB01', 'HB01', 1, 'S0206', '2026-12-02 09:50:00', '2026-12-02 11:30:00', 'Y', 'Y', 'N', 'N', 15.2, NULL, 'g/dL', 'T01', NULL),
    ('B0204', 1, 'WIDL', 'WIDL', 1, 'S0207', '2026-12-02 10:00:00', '2026-12-02 11:40:00', 'Y', 'N', 'N', 'N', NULL, 'Positive', NULL, 'T02', NULL);
INSERT INTO PRINT_BLOCK (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, RBC_REASON, US_CODE, RBD_DATE) VALUES
    ('B0201', 3, 'GLUC', 'GLUC', 'Sample clotted, recheck', 'U01', '2026-12-02 11:15:00');
