-- ProSCAN: the tables of a dossier database (NNNsoc.mdb / PWnnnnSOC) that the add-on reads and writes, in the
-- plainest form (columns from the add-on's SQL). A_NN_ stands for an accounting year's prefix (A_01_, ...).
-- INT columns hold Jet long integers; msysobjects and sysobjects list the tables as Jet and SQL Server do.
CREATE VIEW msysobjects AS SELECT name AS Name, 1 AS Type FROM sqlite_master WHERE type = 'table';
CREATE VIEW sysobjects AS SELECT name AS name, 'U' AS xtype FROM sqlite_master WHERE type = 'table';
CREATE TABLE D_Version (Build INT);
CREATE TABLE D_DParam (Name VARCHAR(100), CountryID VARCHAR(2), VATNum VARCHAR(20), VATFormat VARCHAR(2),
    ProSCANWebServiceLicName VARCHAR(50), ProscanGnrlID VARCHAR(20), ProscanGnrlID_Sale VARCHAR(20), ScannerFolder VARCHAR(255),
    IsJallavioLightDossier INT DEFAULT 0);
CREATE TABLE D_ProScan_Batch (ID INT PRIMARY KEY, Scan_Date DATETIME, Scan_User VARCHAR(50), Type INT, BatchType INT, Accting INT,
    sep_guid VARCHAR(40));
CREATE TABLE D_ProScan_InvoiceImage (ID INT PRIMARY KEY, fk_batch_id INT, file_bin BLOB, ResultSet BLOB, OCRResultSet BLOB,
    Processed INT DEFAULT 0, Failed_To_Process INT DEFAULT 0, ErrorMessage VARCHAR(255), NumberOfPages INT, FileName VARCHAR(255));
CREATE TABLE D_Synchronize (ID INTEGER PRIMARY KEY, DataType VARCHAR(1), Operation VARCHAR(1), KeyID VARCHAR(50), ParentName VARCHAR(50));
CREATE TABLE D_AcctSupplier (SuppID VARCHAR(20), Company VARCHAR(100), InputID VARCHAR(20), VATCode VARCHAR(10), VATNum VARCHAR(20),
    VATFormat VARCHAR(2), DueDateID INT, BankNum VARCHAR(40), BankNum2 VARCHAR(40), BankNum3 VARCHAR(40), BankNum4 VARCHAR(40),
    BankNum5 VARCHAR(40), PhoneBusiness VARCHAR(30), PhoneBusiness2 VARCHAR(30), PhoneFax VARCHAR(30), PhoneAssistant VARCHAR(30),
    PhoneHome VARCHAR(30), PhoneHome2 VARCHAR(30), PhoneMobile VARCHAR(30), PhonePager VARCHAR(30), URL VARCHAR(100), URL2 VARCHAR(100),
    URL3 VARCHAR(100), URL4 VARCHAR(100), URL5 VARCHAR(100), email VARCHAR(100), firm_special VARCHAR(100), firm_processlines BIT DEFAULT 0);
CREATE TABLE D_AcctCustomer (CustID VARCHAR(20), Company VARCHAR(100), InputID VARCHAR(20), VATCode VARCHAR(10), VATNum VARCHAR(20),
    VATFormat VARCHAR(2), DueDateID INT, BankNum VARCHAR(40), BankNum2 VARCHAR(40), BankNum3 VARCHAR(40), BankNum4 VARCHAR(40),
    BankNum5 VARCHAR(40), PhoneBusiness VARCHAR(30), PhoneBusiness2 VARCHAR(30), PhoneFax VARCHAR(30), PhoneAssistant VARCHAR(30),
    PhoneHome VARCHAR(30), PhoneHome2 VARCHAR(30), PhoneMobile VARCHAR(30), PhonePager VARCHAR(30), URL VARCHAR(100), URL2 VARCHAR(100),
    URL3 VARCHAR(100), URL4 VARCHAR(100), URL5 VARCHAR(100), email VARCHAR(100), firm_special VARCHAR(100), firm_processlines BIT DEFAULT 0);
CREATE TABLE D_AcctGeneral (GeneralID VARCHAR(20), Name VARCHAR(100), VATCode VARCHAR(10));
CREATE TABLE D_DueTable (DueDateID INT, DiscountRate FLOAT, DiscountDelay INT, DiscountType INT);
CREATE TABLE D_TSearchFormat (Language VARCHAR(10), FieldName VARCHAR(50), format VARCHAR(100), type VARCHAR(20), length INT,
    isnumeric BIT, words INT, sort INT);
CREATE TABLE D_TocrTemplate (ID INT, fk_firm_id VARCHAR(20), template_xml TEXT);
CREATE TABLE A_NN_AParam (AcctingYear VARCHAR(20), ClosingFinal INT DEFAULT 0, CrcyID VARCHAR(3), ProscanJrnlID VARCHAR(10),
    ProscanJrnlIDCN VARCHAR(10), ProscanJrnlID_Sale VARCHAR(10), ProscanJrnlIDCN_Sale VARCHAR(10));
CREATE TABLE A_NN_VatCode (VATCode VARCHAR(10), VatRate FLOAT, JrnlType INT, JrnlSubType INT, Invisible INT DEFAULT 0);
CREATE TABLE A_NN_ProScanVatCodes (AcctType INT, JrnlType INT, JrnlSubType INT, VatRate FLOAT, AcctID VARCHAR(20), VATCode VARCHAR(10),
    GeneralID VARCHAR(20));
CREATE TABLE A_NN_Period (PeriodID INT, BeginDate DATETIME, EndDate DATETIME, Closed INT DEFAULT 0, VATClosed INT DEFAULT 0);
CREATE TABLE A_NN_CrcyRate (CrcyID VARCHAR(3), Rate FLOAT);
CREATE TABLE A_NN_WaitingHistoric (RecordID INT, DocType INT, PDFFile BLOB, OCR_Result BLOB);
