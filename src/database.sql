-- The settings of database.mdb: one row, ID = 1, read and written by Module1 and ClsMDBConn.
-- Off Windows the build makes database.mdb beside the exe from this file (stubs/OleDb).
CREATE TABLE tblClientSettings (
    ID INTEGER PRIMARY KEY,
    Pswd TEXT,
    ServerName TEXT,
    PortNo INTEGER,
    X INTEGER,
    Y INTEGER,
    CloseApps INTEGER,
    Disabledisclaimer BOOLEAN,
    Disablepicture BOOLEAN
);
INSERT INTO tblClientSettings VALUES (1, 'override', 'localhost', 8000, 232, 256, 0, 0, 0);
