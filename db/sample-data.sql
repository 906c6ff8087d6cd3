-- Sample data: patients, financial years, and one outlet (OU01) with two sterile kits in stock.

INSERT INTO patient (ptno, ptfullname, ptgender, ptdob, ptmobile, ptemail, ptnationality) VALUES
('PT000001', 'Arjun Menon', 'M', '1985-03-14', '9847001001', 'arjun.menon@example.com', 'Indian'),
('PT000002', 'Priya Nair', 'F', '1990-07-22', '9847001002', 'priya.nair@example.com', 'Indian'),
('PT000003', 'Rahul Sharma', 'M', '1978-11-02', '9847001003', 'rahul.sharma@example.com', 'Indian'),
('PT000004', 'Anjali Das', 'F', '2001-01-30', '9847001004', 'anjali.das@example.com', 'Indian'),
('PT000005', 'Mohammed Ali', 'M', '1969-05-17', '9847001005', 'm.ali@example.com', 'Omani'),
('PT000006', 'Fatima Khan', 'F', '1995-09-09', '9847001006', 'fatima.khan@example.com', 'Indian'),
('PT000007', 'John Mathew', 'M', '1982-12-25', '9847001007', 'john.mathew@example.com', 'Indian'),
('PT000008', 'Lakshmi Iyer', 'F', '1975-04-04', '9847001008', 'lakshmi.iyer@example.com', 'Indian'),
('PT000009', 'Suresh Kumar', 'M', '1960-08-15', '9847001009', 'suresh.kumar@example.com', 'Indian'),
('PT000010', 'Meera Pillai', 'F', '1988-02-29', '9847001010', 'meera.pillai@example.com', 'Indian'),
('PT000011', 'Vijay Raghavan', 'M', '1999-06-11', '9847001011', 'vijay.r@example.com', 'Indian'),
('PT000012', 'Deepa Thomas', 'F', '1993-10-19', '9847001012', 'deepa.thomas@example.com', 'Indian'),
('PT000013', 'Ahmed Saleh', 'M', '1972-03-03', '9847001013', 'ahmed.saleh@example.com', 'Emirati'),
('PT000014', 'Kavya Reddy', 'F', '2005-12-01', '9847001014', 'kavya.reddy@example.com', 'Indian'),
('PT000015', 'Ravi Varma', 'M', '1980-07-07', '9847001015', 'ravi.varma@example.com', 'Indian'),
('PT000016', 'Sneha Joseph', 'F', '1997-05-05', '9847001016', 'sneha.joseph@example.com', 'Indian'),
('PT000017', 'George Kurian', 'M', '1965-01-20', '9847001017', 'george.kurian@example.com', 'Indian'),
('PT000018', 'Nisha Menon', 'F', '1987-08-08', '9847001018', 'nisha.menon@example.com', 'Indian'),
('PT000019', 'Imran Sheikh', 'M', '1991-11-11', '9847001019', 'imran.sheikh@example.com', 'Indian'),
('PT000020', 'Divya Krishnan', 'F', '1984-09-27', '9847001020', 'divya.k@example.com', 'Indian'),
('PT000021', 'Anil Kapoor', 'M', '1970-12-24', '9847001021', 'anil.kapoor@example.com', 'Indian'),
('PT000022', 'Rekha Nair', 'F', '1962-06-30', '9847001022', 'rekha.nair@example.com', 'Indian'),
('PT000023', 'Thomas Chacko', 'M', '2010-04-15', '9847001023', 'thomas.chacko@example.com', 'Indian'),
('PT000024', 'Sara Williams', 'F', '1983-03-21', '+447700900024', 'sara.williams@example.com', 'British'),
('PT000025', 'Manoj Pillai', 'M', '1977-10-10', '9847001025', 'manoj.pillai@example.com', 'Indian'),
('PT000026', 'Asha Varghese', 'F', '1998-02-14', '9847001026', 'asha.v@example.com', 'Indian'),
('PT000027', 'Hari Prasad', 'M', '1955-09-05', '9847001027', 'hari.prasad@example.com', 'Indian'),
('PT000028', 'Lina Haddad', 'F', '1992-07-01', '9847001028', 'lina.haddad@example.com', 'Lebanese');

-- Financial years run from 1 April to 31 March: '2026-27' holds 16 Dec 2026.
INSERT INTO financial_year (fy_code, fy_start, fy_end)
SELECT y || '-' || lpad(((y + 1) % 100)::text, 2, '0'), make_date(y, 4, 1), make_date(y + 1, 3, 31)
FROM generate_series(2020, 2040) AS y;

INSERT INTO tax (tx_code, txn_salper) VALUES ('T0', 0), ('T5', 5);

INSERT INTO item_category (mcc_code, mcc_name, mcc_stockable) VALUES ('KIT', 'Sterile kits', 'Y'), ('INS', 'Instruments', 'Y'), ('CON', 'Consumables', 'Y');

INSERT INTO item (it_code, it_name, mcc_code, it_returnable, it_batchrqd, tx_code) VALUES
('KIT001', 'Dressing Kit', 'KIT', 'N', 'Y', 'T5'),
('KIT002', 'Suture Kit', 'KIT', 'N', 'Y', 'T5'),
('INS001', 'Artery Forceps', 'INS', 'Y', 'N', 'T0'),
('INS002', 'Scissors', 'INS', 'Y', 'N', 'T0'),
('INS003', 'Needle Holder', 'INS', 'Y', 'N', 'T0'),
('CON001', 'Gauze Pad', 'CON', 'N', 'Y', 'T5'),
('CON002', 'Suture Thread', 'CON', 'N', 'Y', 'T5');

INSERT INTO stock (ou_code, it_code, itc_batchno, itd_docdt, itc_docno, itc_doctype, itc_slno, itd_expdate, itn_mrp, itc_mrptype, itn_originalmrp, itn_pack, itc_purtype, itn_qty, itn_prate, itn_strip, su_code) VALUES
('OU01', 'INS001', 'AF-2026', '2026-06-01', 'GR0101', 'GR', 1, '2031-05-31', 250.00, 'M', 250.00, 1, 'P', 20, 200.00, 1, 'SU01'),
('OU01', 'INS002', 'SC-2026', '2026-06-01', 'GR0101', 'GR', 2, '2031-05-31', 180.00, 'M', 180.00, 1, 'P', 15, 150.00, 1, 'SU01'),
('OU01', 'INS003', 'NH-2026', '2026-06-01', 'GR0101', 'GR', 3, '2031-05-31', 320.00, 'M', NULL, 1, 'P', 10, 280.00, 1, 'SU01'),
('OU01', 'CON001', 'GZ-0426', '2026-06-05', 'GR0102', 'GR', 1, '2028-04-30', 12.50, 'M', 12.50, 10, 'P', 200, 9.00, 10, 'SU02'),
('OU01', 'CON002', 'ST-0526', '2026-06-05', 'GR0102', 'GR', 2, '2028-05-31', 45.00, 'M', 45.00, 12, 'P', 100, 38.00, 12, 'SU02'),
('OU01', 'KIT001', 'DK-001', '2026-07-01', 'KP0001', 'KP', 1, '2027-06-30', 600.00, 'M', 600.00, 1, 'K', 5, 520.00, 1, NULL),
('OU01', 'KIT002', 'SK-001', '2026-07-02', 'KP0002', 'KP', 1, '2027-06-30', 750.00, 'M', 750.00, 1, 'K', 3, 650.00, 1, NULL);

INSERT INTO kit_production (ou_code, pr_docno, pr_docdt, it_code, pr_qty) VALUES
('OU01', 'KP0001', '2026-07-01', 'KIT001', 5),
('OU01', 'KP0002', '2026-07-02', 'KIT002', 3);

INSERT INTO kit_production_line (ou_code, pr_docno, prl_slno, it_code, itc_batchno, itc_docno, itc_doctype, itc_slno, prl_qty) VALUES
('OU01', 'KP0001', 1, 'INS001', 'AF-2026', 'GR0101', 'GR', 1, 2),
('OU01', 'KP0001', 2, 'INS002', 'SC-2026', 'GR0101', 'GR', 2, 1),
('OU01', 'KP0001', 3, 'CON001', 'GZ-0426', 'GR0102', 'GR', 1, 4),
('OU01', 'KP0002', 1, 'INS003', 'NH-2026', 'GR0101', 'GR', 3, 1),
('OU01', 'KP0002', 2, 'INS002', 'SC-2026', 'GR0101', 'GR', 2, 1),
('OU01', 'KP0002', 3, 'CON002', 'ST-0526', 'GR0102', 'GR', 2, 2);
