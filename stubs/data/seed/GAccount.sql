-- Try-out accounting of company 1: two accounted shifts of desk 02, and the lock an interrupted accounting left.
INSERT INTO CashState VALUES ('1','CASH-00000-02-1','02','2026-12-14',100),('1','CASH-00000-02-2','02','2026-12-14',50);
INSERT INTO AccountLock VALUES ('1','2026-12-15 18:00:00');
