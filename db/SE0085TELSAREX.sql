-- SE0085TELSAREX: shortage records and the lists behind them, for 009 TELSAREX_LIB.TELSAREX and 008 TELSAREX.
CREATE TABLE CodeValue (
    Code  VARCHAR(50) NOT NULL,
    Value VARCHAR(100) NOT NULL
);

CREATE TABLE Part (
    Part_Number VARCHAR(50) NOT NULL PRIMARY KEY,
    Part_Name   VARCHAR(200) NULL
);

CREATE TABLE Orders (
    Q2C          VARCHAR(50) NOT NULL PRIMARY KEY,
    JobName      VARCHAR(200) NULL,
    AssyLine     VARCHAR(50) NULL,
    ShipDt       DATETIME NULL,
    TargetDt     DATETIME NULL,
    OrgTargetDt  DATETIME NULL,
    FirstSection INT NOT NULL DEFAULT 1,
    SectionCnt   INT NOT NULL DEFAULT 1
);

CREATE TABLE Shortage (
    ShortId             INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ShortDate           DATETIME NOT NULL,
    ShortType           VARCHAR(50) NULL,
    Ship_Date           VARCHAR(50) NULL,
    OrdSectsNum         VARCHAR(10) NULL,
    Status              VARCHAR(20) NULL,
    Product_Line        VARCHAR(50) NULL,
    Q2C                 VARCHAR(50) NULL,
    Associate           VARCHAR(100) NULL,
    Reason              VARCHAR(200) NULL,
    PartDesc            VARCHAR(200) NULL,
    MH                  VARCHAR(50) NULL,
    Cell                VARCHAR(50) NULL,
    ECN                 VARCHAR(50) NULL,
    Sector              VARCHAR(50) NULL,
    PartNumber          VARCHAR(50) NULL,
    Quantity            INT NULL,
    OFO_Comments        VARCHAR(500) NULL,
    SupNum              VARCHAR(50) NULL,
    Part_Order          VARCHAR(50) NULL,
    Manual_PO_Num       VARCHAR(50) NULL,
    Supplier            VARCHAR(100) NULL,
    Impact              VARCHAR(200) NULL,
    Expeditor_Comment   VARCHAR(500) NULL,
    Expeditor           VARCHAR(100) NULL,
    Closure_comments    VARCHAR(500) NULL,
    Notes_for_receiving VARCHAR(500) NULL,
    Promised            DATETIME NULL,
    In_Qty              VARCHAR(20) NULL,
    Active              INT NOT NULL DEFAULT 1,
    Created_By          VARCHAR(100) NULL,
    Created_Dt          DATETIME NULL,
    Updated_By          VARCHAR(100) NULL,
    Updated_Dt          DATETIME NULL
);

CREATE TABLE UserRole (
    UserName VARCHAR(100) NOT NULL,
    Role     VARCHAR(50) NOT NULL
);
GO

CREATE PROCEDURE sp_SelectCodeValue @Code VARCHAR(50)
AS
SELECT Value FROM CodeValue WHERE Code = @Code ORDER BY Value;
GO

CREATE PROCEDURE sp_SelectPartNumber
AS
SELECT Part_Number AS Value FROM Part ORDER BY Part_Number;
GO

CREATE PROCEDURE sp_SelectOrderNumber
AS
SELECT Q2C AS Value FROM Orders ORDER BY Q2C;
GO

CREATE PROCEDURE sp_FetchPartData @Part_Number VARCHAR(50)
AS
SELECT Part_Name FROM Part WHERE Part_Number = @Part_Number;
GO

CREATE PROCEDURE sp_FetchOrderData @pQ2C VARCHAR(50)
AS
SELECT AssyLine, JobName, Q2C, FirstSection, SectionCnt, ShipDt FROM Orders WHERE Q2C = @pQ2C;
GO

CREATE PROCEDURE sp_SelectAllShortageRecords
    @Product_Line VARCHAR(50), @Status VARCHAR(20), @Q2C VARCHAR(50), @ShortType VARCHAR(50), @ShortDate VARCHAR(50)
AS
SELECT s.ShortId, s.ShortDate, s.Ship_Date, s.ShortType, s.Status, s.Product_Line, s.Associate, s.Reason, s.PartDesc,
       s.MH, s.Cell, s.ECN, s.Sector, s.PartNumber, p.Part_Name, s.Quantity, s.OFO_Comments, s.SupNum, s.Part_Order,
       s.Manual_PO_Num, s.Supplier, s.Impact, s.Expeditor_Comment, s.Closure_comments, s.Notes_for_receiving, s.Active
FROM Shortage s LEFT JOIN Part p ON p.Part_Number = s.PartNumber
ORDER BY s.ShortId;
GO

CREATE PROCEDURE sp_SelectAllShortageRecordsSearch
    @Status VARCHAR(20), @Q2C VARCHAR(50), @ShortType VARCHAR(50), @ShortDate VARCHAR(50)
AS
SELECT s.ShortId, s.ShortDate, s.Ship_Date, s.ShortType, s.Status, s.Product_Line, s.Associate, s.Reason, s.PartDesc,
       s.MH, s.Cell, s.ECN, s.Sector, s.PartNumber, p.Part_Name, s.Quantity, s.OFO_Comments, s.SupNum, s.Part_Order,
       s.Manual_PO_Num, s.Supplier, s.Impact, s.Expeditor_Comment, s.Closure_comments, s.Notes_for_receiving, s.Active
FROM Shortage s LEFT JOIN Part p ON p.Part_Number = s.PartNumber
WHERE (@Status = '' OR s.Status = @Status)
  AND (@Q2C = '' OR s.Q2C = @Q2C)
  AND (@ShortType = '' OR s.ShortType = @ShortType)
  AND (@ShortDate = '' OR CAST(s.ShortDate AS DATE) = CAST(@ShortDate AS DATE))
ORDER BY s.ShortId;
GO

CREATE PROCEDURE sp_SelectAShortageRecords @ShortId INT
AS
SELECT s.ShortId, s.ShortDate, s.Ship_Date, s.OrdSectsNum, s.ShortType, s.Status, s.Product_Line, s.Q2C, s.Associate,
       s.Reason, s.PartDesc, s.MH, s.Cell, s.ECN, s.Sector, s.PartNumber, p.Part_Name, s.Quantity, s.OFO_Comments,
       s.SupNum, s.Part_Order, s.Manual_PO_Num, s.Supplier, s.Impact, s.Expeditor, s.Expeditor_Comment,
       s.Closure_comments, s.Notes_for_receiving
FROM Shortage s LEFT JOIN Part p ON p.Part_Number = s.PartNumber
WHERE s.ShortId = @ShortId;
GO

CREATE PROCEDURE sp_InsertORUpdateShortage
    @ShortId INT, @ShortDate DATETIME, @ShortType VARCHAR(50), @Ship_Date VARCHAR(50), @Section VARCHAR(10),
    @Status VARCHAR(20), @Product_Line VARCHAR(50), @Order VARCHAR(50), @Associate VARCHAR(100), @Reason VARCHAR(200),
    @Component_Desc VARCHAR(200), @MH VARCHAR(50), @Cell VARCHAR(50), @ECN VARCHAR(50), @Sector VARCHAR(50),
    @PartNumber VARCHAR(50), @Quantity INT, @OFO_Comments VARCHAR(500), @SupNum VARCHAR(50), @Part_Order VARCHAR(50),
    @Manual_PO_Num VARCHAR(50), @Supplier VARCHAR(100), @Impact VARCHAR(200), @Expeditor_Comment VARCHAR(500),
    @Expeditor VARCHAR(100), @Closure_comments VARCHAR(500), @Notes_for_receiving VARCHAR(500),
    @Created_By VARCHAR(100), @Updated_By VARCHAR(100)
AS
BEGIN
    IF @ShortId IS NULL
    BEGIN
        INSERT INTO Shortage (ShortDate, ShortType, Ship_Date, OrdSectsNum, Status, Product_Line, Q2C, Associate, Reason,
            PartDesc, MH, Cell, ECN, Sector, PartNumber, Quantity, OFO_Comments, SupNum, Part_Order, Manual_PO_Num,
            Supplier, Impact, Expeditor_Comment, Expeditor, Closure_comments, Notes_for_receiving, Active, Created_By, Created_Dt)
        VALUES (@ShortDate, @ShortType, @Ship_Date, @Section, @Status, @Product_Line, @Order, @Associate, @Reason,
            @Component_Desc, @MH, @Cell, @ECN, @Sector, @PartNumber, @Quantity, @OFO_Comments, @SupNum, @Part_Order, @Manual_PO_Num,
            @Supplier, @Impact, @Expeditor_Comment, @Expeditor, @Closure_comments, @Notes_for_receiving,
            CASE WHEN @Status = 'Closed' THEN 0 ELSE 1 END, @Created_By, GETDATE());
        SELECT CAST(SCOPE_IDENTITY() AS INT) AS ShortId, @@ROWCOUNT AS ROW_COUNT;
    END
    ELSE
    BEGIN
        UPDATE Shortage SET ShortDate = @ShortDate, ShortType = @ShortType, Ship_Date = @Ship_Date, OrdSectsNum = @Section,
            Status = @Status, Product_Line = @Product_Line, Q2C = @Order, Associate = @Associate, Reason = @Reason,
            PartDesc = @Component_Desc, MH = @MH, Cell = @Cell, ECN = @ECN, Sector = @Sector, PartNumber = @PartNumber,
            Quantity = @Quantity, OFO_Comments = @OFO_Comments, SupNum = @SupNum, Part_Order = @Part_Order,
            Manual_PO_Num = @Manual_PO_Num, Supplier = @Supplier, Impact = @Impact, Expeditor_Comment = @Expeditor_Comment,
            Expeditor = @Expeditor, Closure_comments = @Closure_comments, Notes_for_receiving = @Notes_for_receiving,
            Active = CASE WHEN @Status = 'Closed' THEN 0 ELSE 1 END, Updated_By = @Updated_By, Updated_Dt = GETDATE()
        WHERE ShortId = @ShortId;
        SELECT @ShortId AS ShortId, @@ROWCOUNT AS ROW_COUNT;
    END
END
GO

CREATE PROCEDURE sp_UpdateCloseStatus @ShortId INT, @Updated_By VARCHAR(100)
AS
BEGIN
    UPDATE Shortage SET Status = 'Closed', Active = 0, Updated_By = @Updated_By, Updated_Dt = GETDATE() WHERE ShortId = @ShortId;
    SELECT @ShortId AS ShortId, @@ROWCOUNT AS ROW_COUNT;
END
GO

CREATE PROCEDURE sp_SelectUserRole @User VARCHAR(100)
AS
SELECT Role FROM UserRole WHERE UserName = @User;
GO

-- SWBD (switchboard) shortages with the report's filters; 'All' (or nothing) leaves a filter out.
CREATE PROCEDURE sp_SWBDShortages
    @Status VARCHAR(20), @OrderNo VARCHAR(50), @PartNo VARCHAR(50), @Section VARCHAR(10), @Sector VARCHAR(50), @OrderBy VARCHAR(20)
AS
SELECT s.Promised AS [Current Promise], o.TargetDt AS [Target Date], o.OrgTargetDt AS [Original Target], o.ShipDt AS [Ship Date],
       s.Q2C AS [Order], o.JobName, s.OrdSectsNum, s.PartNumber, s.Quantity, s.PartDesc, s.OFO_Comments, s.Part_Order,
       s.Manual_PO_Num, s.Promised, s.Reason, s.Expeditor_Comment, s.Closure_comments, s.Status, s.ShortDate
FROM Shortage s JOIN Orders o ON o.Q2C = s.Q2C
WHERE s.Product_Line = 'SWBD'
  AND (@Status IN ('All', '') OR s.Status = @Status)
  AND (@OrderNo IN ('All', '') OR s.Q2C = @OrderNo)
  AND (@PartNo IN ('All', '') OR s.PartNumber = @PartNo)
  AND (@Section IN ('All', '') OR s.OrdSectsNum = @Section)
  AND (@Sector IN ('All', '') OR s.Sector = @Sector)
ORDER BY CASE WHEN @OrderBy = 'OrderNum' THEN s.Q2C END,
         CASE @OrderBy WHEN 'ShipDate' THEN o.ShipDt WHEN 'CurProm' THEN s.Promised WHEN 'TargetDate' THEN o.TargetDt
                       WHEN 'OrderNum' THEN NULL ELSE o.OrgTargetDt END,
         s.ShortId;
GO

-- LVDO shortages, all open ones, sorted as sp_SWBDShortages sorts.
CREATE PROCEDURE sp_LVDOShortages @OrderBy VARCHAR(20)
AS
SELECT s.ShortId, s.ShortDate, s.Ship_Date, s.ShortType, s.Status, s.Product_Line, s.Associate, s.Reason, s.PartDesc,
       s.MH, s.Cell, s.ECN, s.Sector, s.PartNumber, p.Part_Name, s.Quantity, s.OFO_Comments, s.SupNum, s.Part_Order,
       s.Manual_PO_Num, s.Supplier, s.Impact, s.Expeditor_Comment, s.Closure_comments, s.Notes_for_receiving, s.Active
FROM Shortage s JOIN Orders o ON o.Q2C = s.Q2C LEFT JOIN Part p ON p.Part_Number = s.PartNumber
WHERE s.Product_Line = 'LVDO' AND s.Active = 1
ORDER BY CASE WHEN @OrderBy = 'OrderNum' THEN s.Q2C END,
         CASE @OrderBy WHEN 'ShipDate' THEN o.ShipDt WHEN 'CurProm' THEN s.Promised WHEN 'TargetDate' THEN o.TargetDt
                       WHEN 'OrderNum' THEN NULL ELSE o.OrgTargetDt END,
         s.ShortId;
GO

-- Open shortages of one order, one section or 'All', grouped by section for the shortage sheet.
CREATE PROCEDURE sp_ShortageSheetReport @OrderNo VARCHAR(50), @Section VARCHAR(10)
AS
SELECT s.OrdSectsNum AS Section, s.Cell, o.ShipDt AS [Ship Date], s.PartNumber, s.Quantity, s.PartDesc, p.Part_Name, s.OFO_Comments,
       s.Promised, s.In_Qty, s.Closure_comments, s.ShortDate, s.ShortType, s.Reason
FROM Shortage s JOIN Orders o ON o.Q2C = s.Q2C LEFT JOIN Part p ON p.Part_Number = s.PartNumber
WHERE s.Q2C = @OrderNo AND s.Active = 1
  AND (@Section IN ('All', '') OR s.OrdSectsNum = @Section)
ORDER BY CAST(s.OrdSectsNum AS INT), s.ShortId;
GO
