-- A season's rental database (<season folder>\DB\GRent.mdb).
CREATE TABLE Rental (CompanyCode VARCHAR(10) NOT NULL, RentalId VARCHAR(20) NOT NULL, ClientCode VARCHAR(10), StartDate DATETIME, EndDate DATETIME, PRIMARY KEY (CompanyCode, RentalId));
