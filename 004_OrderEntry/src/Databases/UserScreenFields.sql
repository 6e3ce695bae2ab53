-- Settings and screen-fields database (bin/UserScreenFields.db). The global file holds the settings
-- of the installation; each user gets a copy as <bin>/<userId>/UserScreenFields.db on first use
-- (LocalDbUtility.OpenUserSpecificDatabase). Columns as UserSettings.vb and
-- LocalDb/UploadUserScreenFields.vb use them; no rows: every setting takes its default.
CREATE TABLE UserSettings (UStKey TEXT PRIMARY KEY, UStValue TEXT);
CREATE TABLE UserScreenFields (USFID int NOT NULL, USFUSID int NOT NULL, USFModeId int NOT NULL, USFSCRID int NOT NULL,
  USFSFID int NOT NULL, USFPosition int NOT NULL, USFCreatedBy int NOT NULL, USFCreatedAt datetime NOT NULL,
  USFLastUpdatedBy int NULL, USFLastUpdatedAt datetime NULL, USFFIELD1 bigint NULL, USFFIELD2 datetime NULL,
  USFFIELD3 varchar(30) NULL, USFFIELD4 varchar(254) NULL, USFROWSTATE int NOT NULL);
