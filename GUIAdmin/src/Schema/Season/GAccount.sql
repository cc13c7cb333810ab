-- A season's accounting database (<season folder>\DB\GAccount.mdb).
CREATE TABLE CashState (CompanyCode VARCHAR(10) NOT NULL, InternalRef VARCHAR(40) NOT NULL, CashDeskCode VARCHAR(10), AccountingDate DATETIME NOT NULL, TurnOver DOUBLE NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, InternalRef));
CREATE TABLE ValidationJournal (CompanyCode VARCHAR(10) NOT NULL, RowType INTEGER NOT NULL, ValidationType INTEGER NOT NULL, StartDate DATETIME, EndDate DATETIME);
CREATE TABLE AccountLock (CompanyCode VARCHAR(10) NOT NULL PRIMARY KEY, LockDate DATETIME);
