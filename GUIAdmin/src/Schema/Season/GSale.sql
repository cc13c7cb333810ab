-- A season's sale database (<season folder>\DB\GSale.mdb): the sales of the cash desks.
CREATE TABLE Sale (CompanyCode VARCHAR(10) NOT NULL, CashDeskCode VARCHAR(10) NOT NULL, TransactionCode INTEGER NOT NULL, SaleDate DATETIME, Amount DOUBLE NOT NULL DEFAULT 0);
