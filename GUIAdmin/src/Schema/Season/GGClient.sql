-- A season's client database (<season folder>\DB\GGClient.mdb).
CREATE TABLE Client (CompanyCode VARCHAR(10) NOT NULL, Code VARCHAR(10) NOT NULL, Name VARCHAR(50), PRIMARY KEY (CompanyCode, Code));
CREATE TABLE ClientSale (CompanyCode VARCHAR(10) NOT NULL, ClientCode VARCHAR(10) NOT NULL, SaleDate DATETIME, Amount DOUBLE NOT NULL DEFAULT 0);
