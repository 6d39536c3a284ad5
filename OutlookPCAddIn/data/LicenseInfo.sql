-- LicenseInfo.vdb4: the stored licence key (CHelper.GetLicenseKey / WriteLicenseKey use the row ID = 1).
-- Ships empty.
CREATE TABLE License (
    ID INT NOT NULL PRIMARY KEY,
    License NTEXT
);
