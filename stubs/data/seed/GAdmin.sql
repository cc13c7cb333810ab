-- Try-out data: the administrator (ADMIN / admin) and the active season S2026.
INSERT INTO ADMConfig VALUES ('ADMIN','admin');
INSERT INTO Season VALUES ('S2026','Winter 2026-2027','2026-11-01','2027-04-30','@TRYOUT@/Seasons',2);
