-- The admin database (GLocalPath\Admin\GAdmin.mdb): the seasons and the administrator.
CREATE TABLE Season (Code VARCHAR(10) NOT NULL PRIMARY KEY, Label VARCHAR(50), StartDate DATETIME, EndDate DATETIME, Path VARCHAR(255), Status INTEGER NOT NULL DEFAULT 1);
CREATE TABLE ADMConfig (Administrator VARCHAR(20), Password VARCHAR(50));
