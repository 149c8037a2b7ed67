-- SE0085MRA: the MRA web app (005) and T2_FDL.MRA (014): NCRs with their attachment and reasons, the reason
-- list (MRAParams), CNI assignments with their serial numbers, and the procedures T2_FDL.MRA calls.
CREATE TABLE MRAParams (
    MRAParamsId INT IDENTITY(1,1) PRIMARY KEY,
    MRAParamName NVARCHAR(50) NOT NULL,
    MRAParamData NVARCHAR(255) NOT NULL,
    MRAParamEffStDt DATE NULL,
    MRAParamEffEndDt DATE NULL
);
GO
CREATE TABLE NCR (
    NCR_Number INT IDENTITY(1,1) PRIMARY KEY,
    Part_Number NVARCHAR(50) NULL,
    Quantity INT NOT NULL DEFAULT 0,
    Reason1 INT NULL,
    Reason2 INT NULL,
    Reason3 INT NULL,
    Attachment_Name NVARCHAR(255) NULL,
    Attachment_Content_Type NVARCHAR(100) NULL,
    Attachment VARBINARY(MAX) NULL
);
GO
CREATE TABLE CNIASSIGNMENT (
    CNI_Assignment_Number INT IDENTITY(1,1) PRIMARY KEY,
    NCR_Number INT NOT NULL,
    Part_Number NVARCHAR(50) NULL,
    Quantity INT NOT NULL,
    Supplier_RMA_Number NVARCHAR(50) NOT NULL,
    Address NVARCHAR(255) NULL,
    CNI_Number INT NULL,
    ETQ_Number INT NULL,
    UserName NVARCHAR(100) NULL,
    DomainName NVARCHAR(100) NULL
);
GO
CREATE TABLE SerialNumber (
    Serial_Number_Id INT IDENTITY(1,1) PRIMARY KEY,
    CNI_Assignment_Number INT NOT NULL,
    Serial_Number NVARCHAR(50) NOT NULL,
    UserName NVARCHAR(100) NULL,
    DomainName NVARCHAR(100) NULL
);
GO
-- The NCR with its CNI assignment, if any (CNI_Assignment_Number 0 if none).
CREATE PROCEDURE sp_SelectARecordFromCNIASSIGNMENT
    @NCR_Number INT
AS
SELECT n.NCR_Number, n.Part_Number, n.Quantity, c.Supplier_RMA_Number, c.CNI_Number, c.ETQ_Number, c.Address,
       ISNULL(c.CNI_Assignment_Number, 0) AS CNI_Assignment_Number
FROM NCR n LEFT JOIN CNIASSIGNMENT c ON c.NCR_Number = n.NCR_Number
WHERE n.NCR_Number = @NCR_Number;
GO
-- Inserts the assignment when @CNI_Assignment_Number is 0 (Record_Count 1), else updates it (Record_Count 0).
-- Given 0 for an NCR that already has an assignment, updates that one (Record_Count 1): one assignment per NCR.
-- A CNI or ETQ number of 0 means none.
CREATE PROCEDURE sp_InsertOrUpdateCNIASSIGNMENTRecord
    @CNI_Assignment_Number INT,
    @NCR_Number INT,
    @Part_Number NVARCHAR(50),
    @Quantity INT,
    @Supplier_RMA_Number NVARCHAR(50),
    @Address NVARCHAR(255),
    @CNI_Number INT,
    @ETQ_Number INT,
    @UserName NVARCHAR(100),
    @DomainName NVARCHAR(100)
AS
DECLARE @Record_Count INT
SET @Record_Count = 0
IF @CNI_Assignment_Number = 0
BEGIN
    SET @Record_Count = 1
    SELECT @CNI_Assignment_Number = CNI_Assignment_Number FROM CNIASSIGNMENT WHERE NCR_Number = @NCR_Number;
END
IF @CNI_Assignment_Number = 0
BEGIN
    INSERT INTO CNIASSIGNMENT (NCR_Number, Part_Number, Quantity, Supplier_RMA_Number, Address, CNI_Number, ETQ_Number, UserName, DomainName)
    VALUES (@NCR_Number, @Part_Number, @Quantity, @Supplier_RMA_Number, @Address, NULLIF(@CNI_Number, 0), NULLIF(@ETQ_Number, 0), @UserName, @DomainName);
    SELECT 1 AS Record_Count, CAST(SCOPE_IDENTITY() AS INT) AS CNI_Assignment_Number;
END
ELSE
BEGIN
    UPDATE CNIASSIGNMENT
    SET Supplier_RMA_Number = @Supplier_RMA_Number, Address = @Address, CNI_Number = NULLIF(@CNI_Number, 0),
        ETQ_Number = NULLIF(@ETQ_Number, 0), UserName = @UserName, DomainName = @DomainName
    WHERE CNI_Assignment_Number = @CNI_Assignment_Number;
    SELECT @Record_Count AS Record_Count, @CNI_Assignment_Number AS CNI_Assignment_Number;
END
GO
-- Changes @Old_Serial_Number of the assignment to @Serial_Number, or adds @Serial_Number when the assignment
-- has no @Old_Serial_Number. Record_Count is the number of rows changed: 0 when the serial is already there.
CREATE PROCEDURE sp_InsertOrUpdateSerialNumber
    @CNI_Assignment_Number INT,
    @Old_Serial_Number NVARCHAR(50),
    @Serial_Number NVARCHAR(50),
    @UserName NVARCHAR(100),
    @DomainName NVARCHAR(100)
AS
IF EXISTS (SELECT 1 FROM SerialNumber WHERE CNI_Assignment_Number = @CNI_Assignment_Number AND Serial_Number = @Old_Serial_Number)
BEGIN
    UPDATE SerialNumber SET Serial_Number = @Serial_Number, UserName = @UserName, DomainName = @DomainName
    WHERE CNI_Assignment_Number = @CNI_Assignment_Number AND Serial_Number = @Old_Serial_Number AND Serial_Number <> @Serial_Number;
    SELECT @@ROWCOUNT AS Record_Count;
END
ELSE
BEGIN
    INSERT INTO SerialNumber (CNI_Assignment_Number, Serial_Number, UserName, DomainName)
    VALUES (@CNI_Assignment_Number, @Serial_Number, @UserName, @DomainName);
    SELECT @@ROWCOUNT AS Record_Count;
END
GO
-- The serial numbers assigned to an NCR, in the order they were saved.
CREATE PROCEDURE sp_SelectSerialNumber
    @NCR_Number INT
AS
SELECT s.Serial_Number
FROM SerialNumber s JOIN CNIASSIGNMENT c ON c.CNI_Assignment_Number = s.CNI_Assignment_Number
WHERE c.NCR_Number = @NCR_Number
ORDER BY s.Serial_Number_Id;
GO
