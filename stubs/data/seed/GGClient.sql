INSERT INTO Client VALUES ('1','CL1','Anna Berg'),('1','CL2','Paul Roux');
INSERT INTO ClientSale VALUES ('1','CL1','2026-12-14 10:00:00',45),('1','CL2','2026-12-15 11:00:00',30);
