-- Machine-interface results and formulas: bills B03xx, samples S03xx.

-- A formula that names a character test (a set-up slip the page reports).
INSERT INTO PROCEDURES (PD_CODE, PDC_DESC, PG_CODE, MH_CODE, PDC_GROUP, PDC_NORMTYPE, PDC_VIEWINCHECKING, PDC_FORMULA,
    PDC_RESULTROUND, PDN_RESULTROUND) VALUES
    ('HBSI', 'HBsAg Index (Calculated)', 'SERO', 'H01', 'N', 'N', 'Y', '#HBSA#/2', 'Y', 2);

INSERT INTO BILL (BMC_SLNO, BM_NO, BMD_DATE, PT_NO, PTC_NAME, BMC_MOBILENO, BMC_EMAIL, MH_CODE, LB_CODE) VALUES
    ('B0301', 'BL-3001', '2026-12-02 08:00:00', 'P002', 'Mary Thomas', '9000000002', NULL, 'H01', 'L01'),
    ('B0302', 'BL-3002', '2026-12-02 08:10:00', 'P003', 'Sam Kurian', NULL, 'sam@invalid', 'H01', 'L01'),
    ('B0303', 'BL-3003', '2026-12-02 08:20:00', 'P001', 'John Mathew', '9000000001', NULL, 'H01', 'L01'),
    ('B0304', 'BL-3004', '2026-12-02 08:30:00', 'P002', 'Mary Thomas', '9000000002', NULL, 'H01', 'L01'),
    ('B0305', 'BL-3005', '2026-12-02 08:40:00', 'P003', 'Sam Kurian', NULL, NULL, 'H01', 'L01'),
    ('B0306', 'BL-3006', '2026-12-02 08:50:00', 'P001', 'John Mathew', '9000000001', NULL, 'H01', 'L01');
INSERT INTO BILL_DETAIL (BMC_SLNO, BMC_CNT, PD_CODE) VALUES
    ('B0301', 1, 'HB01'), ('B0301', 2, 'HBSA'), ('B0302', 1, 'LIPD'), ('B0303', 1, 'LIPD'), ('B0304', 1, 'LIPD'),
    ('B0305', 1, 'LIPD'), ('B0306', 1, 'HBSA'), ('B0306', 2, 'HBSI');

INSERT INTO TEST_RESULT (BMC_SLNO, BMC_CNT, PD_CODE, TSC_PDCODESUB, TGN_NO, SMC_SLNO, BMD_COLL, TSD_DATE, TSC_ENTERED,
    TSN_RESULT, TSC_RESULT, TSC_MACHINERESULT) VALUES
-- B0301: a numeric and a character test, each read by the machine several times; the newest value was taken.
    ('B0301', 1, 'HB01', 'HB01', 1, 'S0301', '2026-12-02 08:15:00', '2026-12-02 09:20:00', 'Y', 13.9, NULL, 'Y'),
    ('B0301', 2, 'HBSA', 'HBSA', 1, 'S0302', '2026-12-02 08:15:00', '2026-12-02 09:25:00', 'Y', NULL, 'Reactive', 'Y'),
-- B0302: the lipid profile's measured tests wait for a choice among the machine's values (J); LDL is calculated.
    ('B0302', 1, 'LIPD', 'CHOL', 1, 'S0303', '2026-12-02 08:20:00', NULL, 'J', NULL, NULL, 'Y'),
    ('B0302', 1, 'LIPD', 'HDLC', 2, 'S0303', '2026-12-02 08:20:00', NULL, 'J', NULL, NULL, 'Y'),
    ('B0302', 1, 'LIPD', 'TRIG', 3, 'S0303', '2026-12-02 08:20:00', NULL, 'J', NULL, NULL, 'Y'),
    ('B0302', 1, 'LIPD', 'LDLC', 4, 'S0303', '2026-12-02 08:20:00', NULL, 'N', NULL, NULL, 'N'),
-- B0303: results entered, LDL not yet calculated (200 - 50 - 150/5 = 120).
    ('B0303', 1, 'LIPD', 'CHOL', 1, 'S0304', '2026-12-02 08:30:00', '2026-12-02 10:00:00', 'Y', 200, NULL, 'N'),
    ('B0303', 1, 'LIPD', 'HDLC', 2, 'S0304', '2026-12-02 08:30:00', '2026-12-02 10:00:00', 'Y', 50, NULL, 'N'),
    ('B0303', 1, 'LIPD', 'TRIG', 3, 'S0304', '2026-12-02 08:30:00', '2026-12-02 10:00:00', 'Y', 150, NULL, 'N'),
    ('B0303', 1, 'LIPD', 'LDLC', 4, 'S0304', '2026-12-02 08:30:00', NULL, 'N', NULL, NULL, 'N'),
-- B0304: HDL has no result yet.
    ('B0304', 1, 'LIPD', 'CHOL', 1, 'S0305', '2026-12-02 08:40:00', '2026-12-02 10:10:00', 'Y', 210, NULL, 'N'),
    ('B0304', 1, 'LIPD', 'HDLC', 2, 'S0305', '2026-12-02 08:40:00', NULL, 'N', NULL, NULL, 'N'),
    ('B0304', 1, 'LIPD', 'TRIG', 3, 'S0305', '2026-12-02 08:40:00', '2026-12-02 10:10:00', 'Y', 140, NULL, 'N'),
    ('B0304', 1, 'LIPD', 'LDLC', 4, 'S0305', '2026-12-02 08:40:00', NULL, 'N', NULL, NULL, 'N'),
-- B0305: triglycerides are not in the bill.
    ('B0305', 1, 'LIPD', 'CHOL', 1, 'S0306', '2026-12-02 08:50:00', '2026-12-02 10:20:00', 'Y', 190, NULL, 'N'),
    ('B0305', 1, 'LIPD', 'HDLC', 2, 'S0306', '2026-12-02 08:50:00', '2026-12-02 10:20:00', 'Y', 45, NULL, 'N'),
    ('B0305', 1, 'LIPD', 'LDLC', 4, 'S0306', '2026-12-02 08:50:00', NULL, 'N', NULL, NULL, 'N'),
-- B0306: the HBsAg index's formula names the character test HBsAg.
    ('B0306', 1, 'HBSA', 'HBSA', 1, 'S0307', '2026-12-02 09:00:00', '2026-12-02 10:30:00', 'Y', NULL, 'Non Reactive', 'N'),
    ('B0306', 2, 'HBSI', 'HBSI', 1, 'S0307', '2026-12-02 09:00:00', NULL, 'N', NULL, NULL, 'N');

-- Machine values, inserted out of time order (the page lists them oldest first).
INSERT INTO MACHINE_RESULT (BMC_SLNO, SMC_SLNO, PD_CODE, MAPCODE, RESULT, NORMTYPE, INS_DATE) VALUES
    ('B0301', 'S0301', 'HB01', 'HB01', '13.9', 'N', '2026-12-02 09:20:00'),
    ('B0301', 'S0301', 'HB01', 'HB01', '12.8', 'N', '2026-12-02 09:00:00'),
    ('B0301', 'S0301', 'HB01', 'HB01', '13.4', 'N', '2026-12-02 09:10:00'),
    ('B0301', 'S0302', 'HBSA', 'HBSA', 'Reactive', 'C', '2026-12-02 09:25:00'),
    ('B0301', 'S0302', 'HBSA', 'HBSA', 'Non Reactive', 'C', '2026-12-02 09:05:00'),
    ('B0302', 'S0303', 'LIPD', 'HDLC', '48', 'N', '2026-12-02 09:30:00'),
    ('B0302', 'S0303', 'LIPD', 'CHOL', '205', 'N', '2026-12-02 09:40:00'),
    ('B0302', 'S0303', 'LIPD', 'CHOL', '198', 'N', '2026-12-02 09:30:00'),
    ('B0302', 'S0303', 'LIPD', 'HDLC', '52', 'N', '2026-12-02 09:40:00'),
    ('B0302', 'S0303', 'LIPD', 'TRIG', '150', 'N', '2026-12-02 09:30:00'),
    ('B0302', 'S0303', 'LIPD', 'TRIG', '162', 'N', '2026-12-02 09:40:00');
