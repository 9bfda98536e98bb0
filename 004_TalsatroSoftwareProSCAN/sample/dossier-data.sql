-- A sample dossier for the proscan verbs: a Belgian company on Jallavio build 3200, one open accounting year
-- (A_NN_ is the year's prefix) with monthly periods, VAT rates 21/6/0 on purchase and sales journals, and two suppliers.
INSERT INTO D_Version (Build) VALUES (3200);
INSERT INTO D_DParam (Name, CountryID, VATNum, VATFormat, ProSCANWebServiceLicName, ProscanGnrlID, ProscanGnrlID_Sale, ScannerFolder, IsJallavioLightDossier)
    VALUES ('Sample Dossier NV', 'BE', '0123456749', 'BE', 'SAMPLEJV', '604000', '700000', '', 0);
INSERT INTO A_NN_AParam (AcctingYear, ClosingFinal, CrcyID, ProscanJrnlID, ProscanJrnlIDCN, ProscanJrnlID_Sale, ProscanJrnlIDCN_Sale)
    VALUES ('2024', 0, 'EUR', 'AAN', 'AANCN', 'VER', 'VERCN');
INSERT INTO A_NN_Period (PeriodID, BeginDate, EndDate, Closed, VATClosed) VALUES
    (1, '2024-01-01', '2024-01-31', 1, 1), (2, '2024-02-01', '2024-02-29', 0, 1), (3, '2024-03-01', '2024-03-31', 0, 0),
    (4, '2024-04-01', '2024-04-30', 0, 0), (5, '2024-05-01', '2024-05-31', 0, 0), (6, '2024-06-01', '2024-06-30', 0, 0),
    (7, '2024-07-01', '2024-07-31', 0, 0), (8, '2024-08-01', '2024-08-31', 0, 0), (9, '2024-09-01', '2024-09-30', 0, 0),
    (10, '2024-10-01', '2024-10-31', 0, 0), (11, '2024-11-01', '2024-11-30', 0, 0), (12, '2024-12-01', '2024-12-31', 0, 0);
INSERT INTO A_NN_VatCode (VATCode, VatRate, JrnlType, JrnlSubType, Invisible) VALUES
    ('V21', 21, 1, 1, 0), ('V06', 6, 1, 1, 0), ('V00', 0, 1, 1, 0), ('A21', 21, 2, 1, 0), ('A06', 6, 2, 1, 0), ('A00', 0, 2, 1, 0);
INSERT INTO A_NN_ProScanVatCodes (AcctType, JrnlType, JrnlSubType, VatRate, AcctID, VATCode, GeneralID) VALUES
    (0, 2, 1, 21, '', 'A21', '604000'), (0, 2, 1, 21, '', 'A21D', '604000'), (0, 2, 1, 6, '', 'A06', '604000'), (0, 2, 1, 6, '', 'A06D', '604000'),
    (0, 2, 1, 0, '', 'A00', '604000'), (0, 2, 1, 0, '', 'A00D', '604000'),
    (0, 1, 1, 21, '', 'V21', '700000'), (0, 1, 1, 21, '', 'V21D', '700000'), (0, 1, 1, 6, '', 'V06', '700000'), (0, 1, 1, 6, '', 'V06D', '700000'),
    (0, 1, 1, 0, '', 'V00', '700000'), (0, 1, 1, 0, '', 'V00D', '700000'),
    (20, 2, 1, 21, 'OFFICEPRO', 'A21F', '612000');
INSERT INTO A_NN_CrcyRate (CrcyID, Rate) VALUES ('EUR', 1), ('USD', 1.08);
INSERT INTO D_AcctGeneral (GeneralID, Name, VATCode) VALUES ('604000', 'Purchases of goods', 'A21'), ('612000', 'Office supplies', 'A21'), ('700000', 'Sales', 'V21');
INSERT INTO D_AcctSupplier (SuppID, Company, InputID, VATCode, VATNum, VATFormat, DueDateID, BankNum, PhoneBusiness, URL, email, firm_special) VALUES
    ('OFFICEPRO', 'Office Pro BVBA', '612000', 'A21', '0477123456', 'BE', 1, 'BE71096123456769', '+32 2 123 45 67', 'www.officepro.example', 'invoices@officepro.example', ''),
    ('PAPERCO', 'Paper Company SA', '', '', '0412345678', 'BE', 1, 'BE68539007547034', '+32 3 765 43 21', 'www.paperco.example', 'billing@paperco.example', 'PAPERCO-REF');
INSERT INTO D_DueTable (DueDateID, DiscountRate, DiscountDelay, DiscountType) VALUES (1, 2, 10, 1);
