-- Try-out data of season S2026: company 1 (no dongle) with a central desk 01 (this machine),
-- an admin cashier ADM (adm123) and a plain cashier CASH (cash123); company 2 flagged WithDongle.
UPDATE GDConfig SET StartDate='2026-11-01', EndDate='2027-04-30', ResettingPassword='reset';
INSERT INTO Currency VALUES ('EUR','EUR',1,0,1,'#,##0.00');
INSERT INTO Company VALUES ('1','Mountain Lifts',0),('2','Glacier Resort',1);
INSERT INTO CompanyOption VALUES ('1','SCRMClientManagement');
INSERT INTO CashDesk VALUES ('1','01','Central desk','0-CEN',1,1,'KEY-01',NULL,0,'00000',NULL),
('1','02','Ticket office','1-BIL',0,0,'KEY-02','01',0,'00000',NULL),
('1','03','Presale','2-INT',0,0,'KEY-03',NULL,0,'00000',NULL),
('2','01','Central desk','0-CEN',1,0,'KEY-21',NULL,0,'00000',NULL);
INSERT INTO Cashier VALUES ('1','ADM','Admin','Anna','adm123',1),('1','CASH','Smith','John','cash123',0),('2','CASH2','Doe','Jane','pw2',0);
INSERT INTO CashierRight VALUES ('1','CASH','SCRMClientManagement');
-- Self-service machines A1 (networked: its folder stands in for the machine's share), A2 and A3.
INSERT INTO CashDesk VALUES ('1','A1','Machine at the lift','3-AUT',0,0,'KEY-A1',NULL,1,'00000',NULL),('1','A2','Machine at the car park','3-AUT',0,0,'KEY-A2',NULL,1,'00000',NULL),('1','A3','Machine at the shop','3-AUT',0,0,'KEY-A3',NULL,1,'00000',NULL);
INSERT INTO TransmissionConfig VALUES ('1','A1',1,0,'@TRYOUT@/Machines/A1',NULL,NULL,NULL);
INSERT INTO TmpCashDeskOpen VALUES ('1','02','2026-12-15 08:00:00');
