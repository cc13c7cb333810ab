-- A season's DTA exchange database (<season folder>\DB\GDta.mdb): sales sent to the back end and B2C contacts.
CREATE TABLE DTASale (CompanyCode VARCHAR(10) NOT NULL, SaleId VARCHAR(40) NOT NULL, SaleDate DATETIME, Amount DOUBLE NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, SaleId));
CREATE TABLE B2CContact (CompanyCode VARCHAR(10) NOT NULL, ContactId VARCHAR(40) NOT NULL, ClientCode VARCHAR(10), Name VARCHAR(50), PRIMARY KEY (CompanyCode, ContactId));
