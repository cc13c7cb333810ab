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
-- 5: new or edited season
INSERT INTO Message VALUES (5,0,'New season'),(5,6,'Choose the folder of the season'),(5,7,'Folder'),(5,9,'The dates are not valid.'),
(5,10,'Start date'),(5,11,'End date'),(5,12,'Storage'),(5,14,'Season'),(5,15,'New season from'),
(5,16,'A season cannot be created inside the folder of the current season data.'),(5,17,'Creating the season'),
(5,18,'The folder has changed.'),(5,19,'The folder is not on a usable disk.'),(5,20,'The season data will be compressed.'),
(5,21,'The season data will be moved to the new folder. Continue?'),(5,22,'Move the season'),(5,23,'Compress the season'),
(5,24,'Status'),(5,29,'Moving the season data'),(5,30,'The season data cannot be uncompressed on a remote folder.'),
(5,31,''),(5,32,'The new period does not cover all the shifts of the season.');
-- 6: season list
INSERT INTO Message VALUES (6,0,'Seasons'),(6,2,'Code'),(6,3,'Label'),(6,4,'Start'),(6,5,'End'),(6,7,'Folder'),(6,8,'Status'),
(6,9,'This season was made by another version and cannot be used as a model.'),(6,13,'Activate'),(6,14,'Close'),
(6,15,'The season'),(6,16,'is activated. The program will now close.'),(6,17,'Activation'),(6,18,'Activating the season'),
(6,19,'Make current'),(6,20,'The season has not started yet. Make it current anyway?'),(6,21,'The season has not ended yet. Close it anyway?'),
(6,22,'Current season'),(6,23,'Close the season'),(6,24,'Make this season the current one?'),(6,25,'is now the current season.'),
(6,26,'Making the season current'),(6,27,'Done'),(6,28,'Current season'),(6,29,'Create on a folder'),
(6,30,'The season has not been validated.'),(6,31,'Please validate the season before closing it.');
-- 7: season status
INSERT INTO Message VALUES (7,1,'Open'),(7,2,'Current'),(7,3,'Closed'),(7,4,'Copying'),(7,5,'Error');
-- 8: close season
INSERT INTO Message VALUES (8,0,'Close the season'),(8,1,'Close'),(8,2,'Cancel'),(8,3,'Keep the shifts'),
(8,4,'Once closed, the season can no longer be sold.'),(8,5,'Close the current season?'),(8,6,'The season is closed.'),
(8,7,'Close the current season and keep its shifts?'),(8,8,'Closing the season'),(8,9,'Done'),(8,10,'Folder'),(8,11,'Browse'),
(8,12,'Choose the folder of the season'),(8,13,'The season is on a remote folder.');
-- 4: configuration
INSERT INTO Message VALUES (4,0,'Configuration'),(4,3,'Folders'),(4,4,'Background picture'),(4,6,''),(4,7,'Interface'),(4,8,'Administrator'),
(4,9,'Login'),(4,10,'Password'),(4,11,'Working folder'),(4,13,'Working folder'),(4,14,'Move the working data to the new folder?'),
(4,15,'A user is working on this cash desk. Move the working data anyway?'),(4,16,'The working folder must be on a fixed or network disk.'),
(4,17,'Working folder'),(4,18,'Moving the working data'),(4,19,'Picture'),(4,20,'Shared folder'),(4,21,'Supervision refresh (seconds)'),
(4,22,'Supervision refresh'),(4,23,'Enter a number of seconds.'),(4,24,'The refresh time must be greater than zero.'),
(4,25,'The new folder already exists.');
-- 11: save and restore
INSERT INTO Message VALUES (11,0,'Save the season'),(11,1,'Save'),(11,2,'Restore'),(11,4,'...'),(11,5,'Backup folder'),(11,6,'Archives'),
(11,7,'Choose the backup folder'),(11,9,'Season saved'),(11,11,'Keep this choice as the default content?'),
(11,12,'The chosen data of the season will be replaced by the archive. Continue?'),(11,13,'Restore'),(11,16,'SQL Server backup folder');
-- 25: backup content
INSERT INTO Message VALUES (25,0,'Content'),(25,1,'Season data'),(25,2,'Data of all seasons');
-- 0: shift control records (GGGUISale)
INSERT INTO Message VALUES (0,0,'The shift reference differs from its control record.'),(0,1,'The first ticket number differs from the control record.'),
(0,2,'The last ticket number differs from the control record.'),(0,3,'The shift status differs from the control record.'),
(0,4,'The turnover differs from the control record.'),(0,5,'Several shifts are open for this user and cash desk.');
-- 10: shift control
INSERT INTO Message VALUES (10,0,'Shift control'),(10,1,'Close'),(10,2,'Send'),(10,3,'Receive'),(10,4,'Print'),(10,5,'Reset'),
(10,6,'Cash desk'),(10,7,'Created'),(10,8,'Accounting date'),(10,9,'Position'),(10,10,'Turnover'),(10,11,'State'),(10,12,'Adjusted'),
(10,13,'All'),(10,14,'Not accounted'),(10,15,'Not transmitted'),(10,16,'Not stopped'),(10,17,'Sending the shift control...'),
(10,18,'Receiving the shift control...'),(10,19,'Resetting the shift control...'),(10,20,'The shift control has been sent.'),
(10,21,'The shift control has been received.'),(10,22,'The shift control has been reset.'),(10,23,'Reset the shift control?'),
(10,24,'List'),(10,25,'Delete'),(10,26,'This position cannot be deleted.'),(10,27,'Comment'),(10,28,'Unlock'),(10,29,'Unlock the shift'),
(10,30,'Unlock the selected shift and put it on account?'),(10,31,'The shift has been unlocked.'),(10,32,'Missing.'),
(10,33,'Not conformable:'),(10,34,'Damaged.'),(10,35,'Update'),(10,36,'Update the shift control from the shared sale data');
-- 12: shift control states
INSERT INTO Message VALUES (12,1,'Not stopped'),(12,2,'Not transmitted'),(12,3,'Not accounted'),(12,4,'Conformable');
-- 13: shift control report
INSERT INTO Message VALUES (13,0,'Shift control'),(13,1,'Printed on'),(13,3,'Yes'),(13,4,'No');
-- 14: unlock sale
INSERT INTO Message VALUES (14,0,'Unlock the sale'),(14,1,'Cancel'),(14,2,'Unlock the sale'),(14,3,'The sale has been unlocked from that date.'),(14,4,'OK'),(14,5,'From date');
-- 15: supervision calendar
INSERT INTO Message VALUES (15,0,'Supervision calendar'),(15,1,'OK'),(15,2,'Cancel'),(15,3,'shift(s)');
-- 16: month and day names
INSERT INTO Message VALUES (16,0,'January'),(16,1,'February'),(16,2,'March'),(16,3,'April'),(16,4,'May'),(16,5,'June'),(16,6,'July'),
(16,7,'August'),(16,8,'September'),(16,9,'October'),(16,10,'November'),(16,11,'December'),(16,12,'Sunday'),(16,13,'Monday'),
(16,14,'Tuesday'),(16,15,'Wednesday'),(16,16,'Thursday'),(16,17,'Friday'),(16,18,'Saturday');
-- 17: supervision
INSERT INTO Message VALUES (17,0,'Supervision'),(17,1,'Model'),(17,2,'Cash desk'),(17,3,'User'),(17,4,'Position'),(17,5,'Created'),
(17,6,'Accounting date'),(17,7,'Open'),(17,8,'Stopped'),(17,9,'Transmitted'),(17,10,'Accounted'),(17,11,'Adjusted'),(17,12,'Turnover'),
(17,13,'shift(s)'),(17,14,'Refresh interval'),(17,15,'Refresh every how many seconds?'),(17,16,'Refresh interval'),
(17,17,'Enter a number of seconds.'),(17,18,'The interval must be greater than zero.'),(17,19,'&Settings'),(17,20,'Refresh &interval...'),
(17,21,'&Refresh'),(17,22,'&On'),(17,23,'O&ff'),(17,24,'Supervision &report'),(17,25,'&Calendar'),(17,26,'&Quit'),(17,27,'Total turnover'),
(17,28,'Open'),(17,29,'Stopped'),(17,30,'Transmitted'),(17,31,'Accounted'),(17,32,'Adjusted'),(17,33,'Refresh is on'),(17,34,'Refresh is off');
-- 18: automat supervision
INSERT INTO Message VALUES (18,0,'Supervision of the automats'),(18,1,'Automat'),(18,2,'Time'),(18,3,'State'),(18,4,'Feeder'),
(18,5,'Receipt'),(18,6,'Last upload'),(18,7,'Force a pause'),(18,8,'End the pause'),(18,9,'End the pause of this automat?'),
(18,10,'OK'),(18,11,'Out of paper'),(18,12,'Beep'),(18,13,'The automat cannot be reached.'),(18,14,'Read the log'),
(18,15,'Last operations'),(18,16,'Paper nearly out');
-- 19: automat states
INSERT INTO Message VALUES (19,0,'Starting'),(19,1,'In service'),(19,2,'Pause'),(19,3,'Out of order'),(19,4,'Stopped'),
(19,5,'Forced pause'),(19,6,'Entering pause'),(19,7,'Leaving pause');
-- 20: feeder states
INSERT INTO Message VALUES (20,0,'OK'),(20,1,'Empty'),(20,2,'Nearly empty');
-- 21: pause reasons
INSERT INTO Message VALUES (21,0,'Reason of the pause'),(21,1,'New reason');
-- 22: database tool
INSERT INTO Message VALUES (22,0,'Database tool'),(22,1,'Databases'),(22,2,'Repair'),(22,3,'Consult'),(22,4,'Database'),(22,5,'Description'),
(22,6,'The database has been repaired.'),(22,7,'Repair'),(22,8,'The database has been compacted.'),(22,9,'Compact'),(22,10,'Compact'),
(22,11,'Describe'),(22,12,'Zip as');
-- 23: database list
INSERT INTO Message VALUES (23,0,'Databases'),(23,1,'Location');
-- 26: database reset
INSERT INTO Message VALUES (26,1,'Reset databases'),(26,2,'Done:'),(26,3,'The ticked data will be deleted. Continue?'),(26,4,'Sale of this cash desk'),
(26,5,'Sale of the central desk'),(26,6,'Clients'),(26,7,'All the clients'),(26,8,'The clients'' sales only'),(26,9,'Rentals'),(26,10,'Stock'),
(26,11,'All the stock data'),(26,12,'Stock flows and contingents'),(26,13,'DTA'),(26,14,'DTA sales'),(26,15,'DTA clients not in the client database'),
(26,16,'Back up the DTA data first');
