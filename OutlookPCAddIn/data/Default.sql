-- Default.vdb4: the empty user database the add-in copies on first start (CHelper.ConfirmUserDB).
-- SQLite schema for the VistaDB stand-in: INTEGER PRIMARY KEY AUTOINCREMENT columns are the identities,
-- text compares without regard to case (COLLATE NOCASE), dates are stored as 'yyyy-MM-dd HH:mm:ss'.
-- Keys the error paths rely on: a tag, project status or time category still in use cannot be deleted
-- (VistaDB error 252); a duplicate tag or status is refused (309); a time entry needs an existing
-- category (172).
PRAGMA foreign_keys = ON;

CREATE TABLE tblVersion (
    VersionID INT NOT NULL
);

CREATE TABLE tblCode (
    CodeID NVARCHAR(50) COLLATE NOCASE NOT NULL,
    SystemID NVARCHAR(50) COLLATE NOCASE NOT NULL,
    strValue NVARCHAR(1000) COLLATE NOCASE,
    PRIMARY KEY (CodeID, SystemID)
);

CREATE TABLE tblImportance (
    ImportanceID NVARCHAR(20) COLLATE NOCASE NOT NULL PRIMARY KEY,
    Description NVARCHAR(100) COLLATE NOCASE,
    ImportanceOrder INT
);

CREATE TABLE tblProjectStatus (
    ProjectStatusID NVARCHAR(50) COLLATE NOCASE NOT NULL PRIMARY KEY,
    Description NVARCHAR(200) COLLATE NOCASE
);

CREATE TABLE tblCategory (
    CategoryID NVARCHAR(50) COLLATE NOCASE NOT NULL PRIMARY KEY,
    Description NVARCHAR(200) COLLATE NOCASE,
    IsActive BIT DEFAULT 1
);

CREATE TABLE tblTag (
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL PRIMARY KEY,
    SystemID NVARCHAR(20) COLLATE NOCASE,
    CanDelete BIT DEFAULT 1
);

CREATE TABLE tblUsers (
    UserID NVARCHAR(50) COLLATE NOCASE NOT NULL PRIMARY KEY,
    UserName NVARCHAR(100) COLLATE NOCASE,
    UserPWD NVARCHAR(100) COLLATE NOCASE,
    UserEmail NVARCHAR(200) COLLATE NOCASE,
    ChangePWDNextLogin BIT DEFAULT 0,
    IsActive BIT DEFAULT 1,
    IsDBOwner BIT DEFAULT 0
);

CREATE TABLE tblProject (
    ProjectID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectShortName NVARCHAR(200) COLLATE NOCASE,
    ProjectLongName NTEXT COLLATE NOCASE,
    IsActive BIT DEFAULT 1,
    ParentProjectID INT DEFAULT 0,
    DateCreated DATETIME,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    ProjectCreatorUserID NVARCHAR(50) COLLATE NOCASE,
    ProjectState INT DEFAULT 0,
    StartDate DATETIME,
    EndDate DATETIME,
    ProjectStatusID NVARCHAR(50) COLLATE NOCASE REFERENCES tblProjectStatus (ProjectStatusID),
    IsNodeExpanded BIT DEFAULT 0,
    NodeIndex INT DEFAULT 0,
    OutlookEmailFolderID NVARCHAR(500) COLLATE NOCASE
);

CREATE TABLE tblProjectUsers (
    ProjectID INT NOT NULL,
    UserID NVARCHAR(50) COLLATE NOCASE NOT NULL,
    CanAccess BIT DEFAULT 0,
    PRIMARY KEY (ProjectID, UserID)
);

CREATE TABLE tblProjectProfessional (
    ProjectID INT NOT NULL,
    MachineName NVARCHAR(100) COLLATE NOCASE,
    UserID NVARCHAR(50) COLLATE NOCASE,
    OutlookEmailFolderID NVARCHAR(500) COLLATE NOCASE,
    PRIMARY KEY (ProjectID, MachineName, UserID, OutlookEmailFolderID)
);

CREATE TABLE tblProjectTag (
    ProjectID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (ProjectID, TagID)
);

CREATE TABLE tblEmail (
    EmailID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectID INT,
    EmailDate DATETIME,
    SentTo NTEXT COLLATE NOCASE,
    SentFrom NVARCHAR(500) COLLATE NOCASE,
    Subject NVARCHAR(500) COLLATE NOCASE,
    EmailBody NTEXT COLLATE NOCASE,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    ActualEmail IMAGE,
    EmailDesc NTEXT COLLATE NOCASE,
    DateTransferred DATETIME,
    OutlookEmailID NVARCHAR(500) COLLATE NOCASE
);

CREATE TABLE tblEmailTag (
    EmailID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (EmailID, TagID)
);

CREATE TABLE tblFile (
    FileID INTEGER PRIMARY KEY AUTOINCREMENT,
    ShortDesc NVARCHAR(500) COLLATE NOCASE,
    LongDesc NTEXT COLLATE NOCASE,
    DateCreated DATETIME,
    ProjectID INT,
    FileName NVARCHAR(500) COLLATE NOCASE,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    EmailID INT
);

CREATE TABLE tblFileDetail (
    FileDetailID INTEGER PRIMARY KEY AUTOINCREMENT,
    FileID INT,
    FileName IMAGE,
    DateAdded DATETIME,
    ShortDesc NVARCHAR(500) COLLATE NOCASE,
    FileStorageType INT DEFAULT 0,
    LinkedFileName NVARCHAR(1000) COLLATE NOCASE
);

CREATE TABLE tblFileTag (
    FileID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (FileID, TagID)
);

CREATE TABLE tblContact (
    ContactID INTEGER PRIMARY KEY AUTOINCREMENT,
    FirstName NVARCHAR(200) COLLATE NOCASE,
    LastName NVARCHAR(200) COLLATE NOCASE,
    ProjectID INT,
    ContactDesc NTEXT COLLATE NOCASE,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    DateTransferred DATETIME,
    ActualContact IMAGE,
    OutlookContactID NVARCHAR(500) COLLATE NOCASE,
    Company NVARCHAR(200) COLLATE NOCASE,
    EmailAddress NVARCHAR(200) COLLATE NOCASE
);

CREATE TABLE tblContactTag (
    ContactID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (ContactID, TagID)
);

CREATE TABLE tblTask (
    TaskID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectID INT,
    TaskDesc NTEXT COLLATE NOCASE,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    DateTransferred DATETIME,
    ActualTask IMAGE,
    OutlookTaskID NVARCHAR(500) COLLATE NOCASE,
    TaskSummary NVARCHAR(500) COLLATE NOCASE,
    HasBeenCompleted BIT DEFAULT 0,
    TaskOrder INT DEFAULT 0,
    TaskStartDate DATETIME,
    TaskDueDate DATETIME,
    ParentTaskID INT,
    TaskDetails NTEXT COLLATE NOCASE
);

CREATE TABLE tblTaskTag (
    TaskID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (TaskID, TagID)
);

CREATE TABLE tblTaskProfessional (
    TaskID INT NOT NULL,
    MachineName NVARCHAR(100) COLLATE NOCASE,
    UserID NVARCHAR(50) COLLATE NOCASE,
    OutlookTaskID NVARCHAR(500) COLLATE NOCASE,
    PRIMARY KEY (TaskID, MachineName, UserID, OutlookTaskID)
);

CREATE TABLE tblAppointment (
    AppointmentID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectID INT,
    AppointmentDesc NTEXT COLLATE NOCASE,
    AppointmentSummary NVARCHAR(500) COLLATE NOCASE,
    ImportanceID NVARCHAR(20) COLLATE NOCASE,
    ActualAppointment IMAGE,
    DateTransferred DATETIME,
    StartTime DATETIME,
    EndTime DATETIME,
    OutlookAppointmentID NVARCHAR(500) COLLATE NOCASE,
    RecurrencePatternInfo NTEXT COLLATE NOCASE
);

CREATE TABLE tblAppointmentTag (
    AppointmentID INT NOT NULL,
    TagID NVARCHAR(50) COLLATE NOCASE NOT NULL REFERENCES tblTag (TagID),
    PRIMARY KEY (AppointmentID, TagID)
);

CREATE TABLE tblProjectTime (
    TimeID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectID INT NOT NULL,
    Description NVARCHAR(500) COLLATE NOCASE,
    DateEntered DATETIME,
    Duration FLOAT,
    IsLocked BIT DEFAULT 0,
    ActionDate DATETIME,
    CategoryID NVARCHAR(50) COLLATE NOCASE NOT NULL CHECK (CategoryID <> '') REFERENCES tblCategory (CategoryID),
    UserID NVARCHAR(50) COLLATE NOCASE
);

CREATE TABLE tblPredefinedTasks (
    PredefinedTaskID INTEGER PRIMARY KEY AUTOINCREMENT,
    PredefinedDescription NVARCHAR(200) COLLATE NOCASE
);

CREATE TABLE tblPredefinedTasksDetail (
    DetailID INTEGER PRIMARY KEY AUTOINCREMENT,
    PredefinedTaskID INT NOT NULL,
    TaskSubject NVARCHAR(500) COLLATE NOCASE,
    TaskDetails NTEXT COLLATE NOCASE,
    TaskOrder INT DEFAULT 0,
    ParentTaskID INT
);

-- The newest database version the add-in knows (CHelper.BringToCurrent: UpdateVersion118).
INSERT INTO tblVersion (VersionID) VALUES (118);

-- Four importances: frmFind appends its "ALL" entry at index 4.
INSERT INTO tblImportance (ImportanceID, Description, ImportanceOrder) VALUES ('Normal', 'Normal importance', 1);
INSERT INTO tblImportance (ImportanceID, Description, ImportanceOrder) VALUES ('High', 'High importance', 2);
INSERT INTO tblImportance (ImportanceID, Description, ImportanceOrder) VALUES ('Urgent', 'Urgent', 3);
INSERT INTO tblImportance (ImportanceID, Description, ImportanceOrder) VALUES ('Low', 'Low importance', 4);

INSERT INTO tblProjectStatus (ProjectStatusID, Description) VALUES ('OPEN', 'Open');
INSERT INTO tblProjectStatus (ProjectStatusID, Description) VALUES ('IN PROGRESS', 'In progress');
INSERT INTO tblProjectStatus (ProjectStatusID, Description) VALUES ('ON HOLD', 'On hold');
INSERT INTO tblProjectStatus (ProjectStatusID, Description) VALUES ('CLOSED', 'Closed');

INSERT INTO tblCategory (CategoryID, Description, IsActive) VALUES ('ADMIN', 'Administration', 1);
INSERT INTO tblCategory (CategoryID, Description, IsActive) VALUES ('MEETING', 'Meetings', 1);
INSERT INTO tblCategory (CategoryID, Description, IsActive) VALUES ('WORK', 'Project work', 1);
INSERT INTO tblCategory (CategoryID, Description, IsActive) VALUES ('TRAVEL', 'Travel', 1);

-- The tag the delete checks look for (TagID = 'DoNotDelete').
INSERT INTO tblTag (TagID, SystemID, CanDelete) VALUES ('DoNotDelete', 'System', 0);
