CREATE TABLE PasswordLists (
    PasswordListID INTEGER PRIMARY KEY,
    PasswordList TEXT NOT NULL,
    TreePath TEXT NOT NULL,
    ImageFileName TEXT NOT NULL DEFAULT ''
);

CREATE TABLE Passwords (
    PasswordID INTEGER PRIMARY KEY,
    PasswordListID INTEGER NOT NULL REFERENCES PasswordLists (PasswordListID),
    Title TEXT NOT NULL,
    UserName TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT ''
);

-- PasswordID is set when the request is for one password of the list.
CREATE TABLE AccessRequests (
    AccessRequestID INTEGER PRIMARY KEY,
    AccessDate DATETIME NOT NULL,
    UserID TEXT NOT NULL,
    RequestType TEXT NOT NULL,
    PasswordListID INTEGER NOT NULL REFERENCES PasswordLists (PasswordListID),
    PasswordID INTEGER REFERENCES Passwords (PasswordID),
    Reason TEXT NOT NULL DEFAULT '',
    Permissions TEXT NOT NULL,
    NoApprovers INTEGER NOT NULL,
    ApprovalCount INTEGER NOT NULL DEFAULT 0,
    AccessCommencesAt DATETIME NOT NULL,
    AccessExpiresAt DATETIME NOT NULL
);

CREATE TABLE AccessRequestApprovers (
    AccessRequestID INTEGER NOT NULL REFERENCES AccessRequests (AccessRequestID),
    UserID TEXT NOT NULL,
    PRIMARY KEY (AccessRequestID, UserID)
);
