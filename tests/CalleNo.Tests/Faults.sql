-- A dossier with the faults CalleNo looks for (year 01), on top of ../../013_WeldetecSoftwareCalleNo/sql/dossier.sql.
INSERT INTO D_Version VALUES (1234);
INSERT INTO D_DParam VALUES (0, '', '655000');
INSERT INTO D_AcctGeneral VALUES ('400000', 0, 'Clients', 'Klanten', 'Customers', 'Kunden');
INSERT INTO D_AcctGeneral VALUES ('411000', 0, 'TVA a recuperer', 'Terug te vorderen BTW', 'VAT receivable', 'Vorsteuer');
INSERT INTO D_AcctGeneral VALUES ('499000', 0, 'Compte d''attente', 'Wachtrekening', 'Suspense', 'Zwischenkonto');
INSERT INTO D_AcctGeneral VALUES ('550000', 0, 'Banque', 'Bank', 'Bank', 'Bank');
INSERT INTO D_AcctGeneral VALUES ('655000', 0, 'Pertes de change', 'Wisselverliezen', 'Exchange loss', 'Kursverluste');
INSERT INTO D_AcctGeneral VALUES ('755000', 0, '', 'Wisselwinsten', 'Exchange profit', 'Kursgewinne');
INSERT INTO D_AcctGeneral VALUES ('70A1', 0, 'Ventes', 'Verkopen', 'Sales', 'Umsatz');
-- customer without address, zip code or city; IBAN without BIC; unknown country; complete; also a supplier
INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C2', NULL, '', NULL, 'BE');
INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID, IBAN1, BIC1) VALUES ('C3', 'Rue Haute 1', '1000', 'Bruxelles', 'BE', 'BE68539007547034', '');
INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C4', 'Main Street 5', '12345', 'Springfield', 'XX');
INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C5', 'Markt 2', '9000', 'Gent', 'BE');
INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('100', 'Place 3', '4000', 'Liege', 'BE');
INSERT INTO D_AcctSupplier (SuppID, Address, ZipCodeID, City, CountryID) VALUES ('S1', 'Kerkstraat 8', '', 'Antwerpen', 'BE');
INSERT INTO D_AcctSupplier (SuppID, Address, ZipCodeID, City, CountryID) VALUES ('100', 'Place 3', '4000', 'Liege', 'BE');
INSERT INTO D_BankAccounts VALUES ('001-1234567-89', 'BE68539007547034');
INSERT INTO A_01_AParam VALUES ('', '655000', '');
-- duplicate VAT code; a code without accounts; a zero-rate code without debit/credit accounts
INSERT INTO A_01_VATCode VALUES ('21', 1, 0, '451000', '411000', '', 0, 21);
INSERT INTO A_01_VATCode VALUES ('21', 2, 0, '451000', '411000', '', 0, 21);
INSERT INTO A_01_VATCode VALUES ('EX', 1, 0, '', '000', NULL, 0, 0);
INSERT INTO A_01_VATCode VALUES ('ZR', 2, 0, NULL, '', '', 3, 0);
-- bank journal without IBAN; sales journal to split; complete purchase journal
INSERT INTO A_01_Journal VALUES ('BQ1', 4, 0, 'CODA', '001-1234567-89', '', 'BQ1-0001');
INSERT INTO A_01_Journal VALUES ('VEN', 1, 0, '', '', '', 'VEN-2024-0001');
INSERT INTO A_01_Journal VALUES ('ACH', 2, 1, '', '', '', 'ACH-01');
