-- Sample data: two hospitals, a lab user, a hospital user and results of the last days.
INSERT INTO REF_HOSPITAL VALUES ('H001', 'City Hospital'), ('H002', 'Lake View Hospital');

INSERT INTO LP_USER VALUES ('LABUSER', 'lab123', 'SUP', '', 'Y'), ('CITYUSER', 'city123', 'RH', 'H001', 'N');

INSERT INTO LP_RESULT (BMC_SLNO, BILLNO, RH_CODE, PATIENT_NAME, PD_CODE, PDSUBCODE, TEST_NAME, PG_CODE, SCAN_NO, RES_TYPE, PDC_REPTYPE, SMC_SLNO, CHEKUSCODE, RES_DATE) VALUES
('1001', 'B1001', 'H001', 'Anil Kumar',   'P010', '01', 'Haemoglobin',         'HAE', '',      'LAB', 'N', '5001', 'TECH1', CURRENT_DATE - 1),
('1002', 'B1002', 'H001', 'Mary Thomas',  'R020', '',   'Chest X-Ray',         'XRY', 'S7001', 'RAD', '',  '',     'RAD1',  CURRENT_DATE),
('1003', 'B1003', 'H001', 'John Mathew',  'P030', '01', 'Serum Cholesterol',   'BIO', '',      'LAB', 'N', '5003', 'TECH1', CURRENT_DATE - 5),
('2001', 'B2001', 'H002', 'Leela Nair',   'P040', '01', 'Fasting Blood Sugar', 'BIO', '',      'LAB', 'N', '5004', 'TECH2', CURRENT_DATE),
('2002', 'B2002', 'H002', 'Ravi Menon',   'R050', '',   'MRI Brain',           'MRI', 'S7002', 'RAD', '',  '',     'RAD1',  CURRENT_DATE - 1);
