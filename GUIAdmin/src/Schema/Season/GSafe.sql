-- A season's safe database (<season folder>\DB\GSafe.mdb): the machine's cash safe movements.
CREATE TABLE SafeMovement (CompanyCode VARCHAR(10) NOT NULL, CashDeskCode VARCHAR(10) NOT NULL, MovementDate DATETIME, Amount DOUBLE NOT NULL DEFAULT 0);
