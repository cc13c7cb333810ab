-- A season's access-control database (<season folder>\DB\GSDControl.mdb): the access control in use (1 = DTA).
CREATE TABLE CommonConfig (AccessControlType INTEGER NOT NULL DEFAULT 0, ReadOnlyModeForCoder BIT NOT NULL DEFAULT 0, MoreInfoPhotoControl VARCHAR(20));
INSERT INTO CommonConfig VALUES (1,0,'PHOTO');
