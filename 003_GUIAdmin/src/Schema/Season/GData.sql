-- A season's company database (<season folder>\DB\GData.mdb).
CREATE TABLE Geski (VersionNumber VARCHAR(20));
INSERT INTO Geski VALUES ('7.0');
CREATE TABLE GDConfig (FrenchFiscalRule BIT NOT NULL DEFAULT 0, StartDate DATETIME, EndDate DATETIME, ResettingPassword VARCHAR(50));
INSERT INTO GDConfig (FrenchFiscalRule) VALUES (0);
CREATE TABLE Currency (Code VARCHAR(3) NOT NULL PRIMARY KEY, CodeAlpha VARCHAR(5), Main BIT NOT NULL DEFAULT 0, SymbolFirst BIT NOT NULL DEFAULT 0, WithBlank BIT NOT NULL DEFAULT 1, CFormat VARCHAR(20));
CREATE TABLE Company (Code VARCHAR(10) NOT NULL PRIMARY KEY, Name VARCHAR(50), WithDongle BIT NOT NULL DEFAULT 0);
CREATE TABLE CompanyOption (CompanyCode VARCHAR(10) NOT NULL REFERENCES Company(Code), OptionCode VARCHAR(40) NOT NULL, PRIMARY KEY (CompanyCode, OptionCode));
CREATE TABLE CashDesk (CompanyCode VARCHAR(10) NOT NULL REFERENCES Company(Code), Code VARCHAR(10) NOT NULL, Label VARCHAR(50), CashDeskType_Code VARCHAR(10) NOT NULL, IsCentral BIT NOT NULL DEFAULT 0, Authorizations INTEGER NOT NULL DEFAULT 0, LockKey VARCHAR(50), MasterCode VARCHAR(10), AutomatForceDeposit BIT NOT NULL DEFAULT 0, AutomatCaskDeskModelCode VARCHAR(10), SiteProfile VARCHAR(10), PRIMARY KEY (CompanyCode, Code));
CREATE TABLE Cashier (CompanyCode VARCHAR(10) NOT NULL REFERENCES Company(Code), Code VARCHAR(10) NOT NULL, Name VARCHAR(50), Surname VARCHAR(50), Password VARCHAR(50), IsAdmin BIT NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, Code));
CREATE TABLE CashierRight (CompanyCode VARCHAR(10) NOT NULL, CashierCode VARCHAR(10) NOT NULL, RightCode VARCHAR(40) NOT NULL, PRIMARY KEY (CompanyCode, CashierCode, RightCode));
CREATE TABLE TransmissionConfig (CompanyCode VARCHAR(10) NOT NULL, CashDeskCode VARCHAR(10) NOT NULL, CurrentTransmission INTEGER NOT NULL DEFAULT 0, UseFTP BIT NOT NULL DEFAULT 0, NetworkPath VARCHAR(255), FTPHost VARCHAR(100), FTPUser VARCHAR(50), FTPPassword VARCHAR(50), PRIMARY KEY (CompanyCode, CashDeskCode));
CREATE TABLE TmpCashDeskOpen (CompanyCode VARCHAR(10) NOT NULL, CashDeskCode VARCHAR(10) NOT NULL, OpenDate DATETIME, PRIMARY KEY (CompanyCode, CashDeskCode));
CREATE TABLE Support (CompanyCode VARCHAR(10) NOT NULL, Code VARCHAR(10) NOT NULL, MediaKind INTEGER NOT NULL DEFAULT 0, Ticket_Code VARCHAR(10), PRIMARY KEY (CompanyCode, Code));
