INSERT INTO DTASale VALUES ('1','S-1001','2026-12-14 10:00:00',45),('1','S-1002','2026-12-15 09:30:00',90);
INSERT INTO B2CContact VALUES ('1','B2C-1','CL1','Anna Berg'),('1','B2C-2','CL9','Unknown client');
