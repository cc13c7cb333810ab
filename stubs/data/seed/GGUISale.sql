-- Try-out shift control records of company 1, desk 02: a stopped shift whose file has more tickets
-- (not conformable), a transmitted one, an open one, one whose file is damaged, one whose file is missing.
INSERT INTO SCashStateControl VALUES ('1','CASH-00000-02-1','CASH','02','00000','2026-12-14 08:00:00',1,'2026-12-14',1,20,2,100),
('1','CASH-00000-02-2','CASH','02','00000','2026-12-14 14:00:00',2,'2026-12-14',26,30,6,50),
('1','CASH-00000-02-3','CASH','02','00000','2026-12-15 08:00:00',3,'2026-12-15',31,31,1,0),
('1','CASH-00000-02-4','CASH','02','00000','2026-12-13 08:00:00',4,'2026-12-13',1,10,2,80),
('1','CASH-00000-02-5','CASH','02','00000','2026-12-12 08:00:00',5,'2026-12-12',1,5,2,40);
