-- The report tables (GLocalPath\Admin\GReport.mdb): the rows of a report while it is shown.
CREATE TABLE SupervCashDesks (CashDeskCode VARCHAR(10), CashDeskLabel VARCHAR(50), TreeLevel DOUBLE, HasFiles BIT);
CREATE TABLE SupervFiles (CashDeskCode VARCHAR(10), FileName VARCHAR(255), FCashDeskModel VARCHAR(10), FCashDesk VARCHAR(10), FUser VARCHAR(10), FPositionNb INTEGER, FStatus VARCHAR(100), FCreationDate DATETIME, FAccountingDate DATETIME, FTurnover DOUBLE);
