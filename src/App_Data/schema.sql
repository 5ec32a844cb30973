CREATE TABLE Users (UserID TEXT PRIMARY KEY, FirstName TEXT, Surname TEXT, EmailAddress TEXT);
CREATE TABLE PasswordLists (PasswordListID INTEGER PRIMARY KEY, PasswordList TEXT, OneTimeAccess INTEGER NOT NULL DEFAULT 0);
CREATE TABLE Passwords (PasswordID INTEGER PRIMARY KEY, PasswordListID INTEGER, Title TEXT, UserName TEXT, Description TEXT, Password TEXT);
CREATE TABLE PasswordsACL (PasswordID INTEGER, UserID TEXT, Permissions TEXT);
CREATE TABLE EmailSubscriptions (UserID TEXT, PasswordListID INTEGER, EventName TEXT);
CREATE TABLE Auditing (AuditID INTEGER PRIMARY KEY, AuditDate TEXT, UserID TEXT, ActivityType TEXT, Notes TEXT, PasswordListID INTEGER, PasswordID INTEGER);

-- A sample to try a fresh start with.
INSERT INTO Users VALUES ('jsmith', 'Jane', 'Smith', 'jsmith@example.com');
INSERT INTO PasswordLists VALUES (1, 'Web Servers', 0);
INSERT INTO Passwords VALUES (1, 1, 'web01 admin', 'admin', 'Front web server', 'Tr0ub4dor&3');
INSERT INTO PasswordsACL VALUES (1, 'jsmith', 'View');
INSERT INTO EmailSubscriptions VALUES ('jsmith', 1, 'Password Viewed');
INSERT INTO EmailSubscriptions VALUES ('jsmith', 1, 'Password Copied To Clipboard');
