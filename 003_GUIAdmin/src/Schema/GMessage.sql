-- The message database (G7Path\GMessage.mdb): one text per domain and number.
CREATE TABLE Message (Domain INTEGER NOT NULL, Number INTEGER NOT NULL, Text VARCHAR(255), PRIMARY KEY (Domain, Number));
-- 1: main window
INSERT INTO Message VALUES (1,1,'&Administration'),(1,2,'&Window'),(1,3,'&Cascade'),(1,4,'Close &all'),(1,5,'&Doctor'),(1,6,'&About'),
(1,7,'&Cash state analyser'),(1,8,'&Configuration'),(1,9,'Season &list'),(1,10,'&Season'),(1,11,'Season list'),(1,12,'Switch &database'),
(1,14,'Configuration'),(1,15,'&Tools'),(1,17,'&Shift control'),(1,18,'Reset all the sale data of this cash desk?'),(1,19,'Init sale'),
(1,20,'The sale data have been reset. The program will now close.'),(1,21,'&Encryption'),(1,25,'&Init sale'),(1,26,'Sa&ve'),
(1,27,'C&ompact'),(1,28,'Compacting the databases'),(1,29,'Compact the databases of the active season?'),(1,30,'Compact'),
(1,31,'Shift control'),(1,32,'&Help summary'),(1,33,'&Unlock'),(1,34,'&Sale'),(1,36,'&Accounting'),(1,37,'Unlock the shared data?'),
(1,38,'Unlock'),(1,39,'The accounting has been unlocked.'),(1,40,'Unlock accounting'),(1,42,'&Refresh inventory data'),
(1,43,'The inventory data have been refreshed.'),(1,44,'Refresh inventory data'),(1,54,'Su&pervision'),(1,55,'&Databases'),
(1,56,'&Client database'),(1,57,'&Reset'),(1,58,'Supervision of the &automats'),(1,59,'Database &tool'),(1,65,'&Help'),
(1,66,'Acc&ount analyser'),(1,67,'C&reate databases'),(1,68,'&Transfer databases'),(1,71,'Reset the &last ticket produced'),
(1,72,'Reset the number of the last ticket produced?'),(1,73,'Last ticket produced'),(1,74,'The number of the last ticket produced has been reset.'),
(1,75,'The work is finished.'),(1,93,'Change the &lock keys'),(1,94,'Change the lock keys of the seasons in error?'),
(1,95,'The sale cannot be reset: a shift is still pending.');
-- 2: login
INSERT INTO Message VALUES (2,1,'OK'),(2,2,'Cancel'),(2,3,'Password'),(2,4,'User code'),(2,5,'User'),(2,6,'Company'),
(2,7,'The user code or the password is wrong.');
-- 9: global
INSERT INTO Message VALUES (9,0,'Some users are still connected to the season databases.'),(9,1,'The program is open on another station.'),(9,2,'Warning');
