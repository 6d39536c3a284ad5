-- DBUpdates.vdb4: database updates applied by CHelper.BringToCurrent to user databases older than
-- VersionID (each SQLUpdate runs once, then tblVersion is set to its VersionID). Ships empty.
CREATE TABLE tblDBUpdates (
    VersionID INT NOT NULL PRIMARY KEY,
    SQLUpdate NTEXT
);
