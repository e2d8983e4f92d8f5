-- The salon's SalonIris database: the tables and columns that TCP_Server reads and writes.
-- Plain SQL that SQL Server and SQLite both accept.
CREATE TABLE tblClients (
    fldPK INT,
    fldClientID INT PRIMARY KEY,
    fldFirstName NVARCHAR(50),
    fldLastName NVARCHAR(50),
    fldCellPhone NVARCHAR(50),
    fldCellEmail NVARCHAR(100),
    fldEMail NVARCHAR(100),
    fldAddress NVARCHAR(100),
    fldAddress2 NVARCHAR(100),
    fldCity NVARCHAR(50),
    fldState NVARCHAR(50),
    fldZip NVARCHAR(20),
    fldSex NVARCHAR(10),
    fldAptSMS BIT DEFAULT 0,
    fldAptEmail BIT DEFAULT 0,
    fldDoNotCall BIT DEFAULT 0,
    fldMailing BIT DEFAULT 0,
    fldDoNotPostalMail BIT DEFAULT 0,
    fldInactive BIT DEFAULT 0
);

CREATE TABLE tblPictures (
    fldClientID INT,
    fldTicketID INT,
    fldEmployeeID INT,
    fldPID INT,
    fldType INT,
    fldStorageType INT,
    fldPicture IMAGE,
    fldDate DATE,
    fldCategory VARCHAR(50),
    fldName VARCHAR(100),
    fldHeight INT,
    fldWidth INT,
    fldPrimaryClient BIT,
    fldPrimaryP BIT,
    fldKey VARCHAR(100),
    fldThumbnailKey VARCHAR(100)
);
