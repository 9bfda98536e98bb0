-- ProSCAN: the tables of the common database (common.mdb / PWCOMMON) that the add-on reads and writes,
-- in the plainest form (columns from the add-on's SQL). INT columns hold Jet long integers.
CREATE TABLE Proscan_BatchDalmeren (ID INT, KirCode VARCHAR(50), BatchID INT, BatchNummer VARCHAR(50), BatchInvoicesCount INT,
    BatchIsPurchase INT, BatchDateNow VARCHAR(30), BatchDateBook VARCHAR(30), BatchResult BLOB, InvoiceID INT, SocietyName VARCHAR(100));
CREATE TABLE ProScan_ProcessQueue (InvoiceID INT, DossierID INT, QueueID INT, IsOcr INT DEFAULT 0);
CREATE TABLE Proscan_SearchFormat (ID INT, Language VARCHAR(10), FieldName VARCHAR(50), format VARCHAR(100), type VARCHAR(20),
    length INT, isnumeric BIT, words INT, sort INT);
CREATE TABLE Users (UserID VARCHAR(50), LoginCompanyWeb VARCHAR(50), PWDCompanyWeb VARCHAR(50));
CREATE TABLE CParam (LoginCompanyWeb VARCHAR(50), PWDCompanyWeb VARCHAR(50));
