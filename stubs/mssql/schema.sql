-- Stand-in schema for the EDTV2 database of SQL Server's stand-in (stubs/mssql): only the tables and
-- columns the console reads. Run by SQLite when the database file is absent.
CREATE TABLE SourceConfiguration (SourceID INT NOT NULL, Name NVARCHAR(255) NOT NULL, Value NVARCHAR(4000) NULL, PRIMARY KEY (SourceID, Name));
CREATE TABLE ControlSource (SourceID INT NOT NULL PRIMARY KEY, LoadID INT NULL, Name NVARCHAR(255) NULL);
CREATE TABLE Loader (LoadID INT NOT NULL PRIMARY KEY, Name NVARCHAR(255) NULL);
CREATE TABLE RegulatorLog (ID INTEGER PRIMARY KEY, TimeStamp DATETIME NOT NULL, Message NVARCHAR(4000) NULL, LogType NVARCHAR(50) NULL);
