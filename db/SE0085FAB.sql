-- SE0085FAB: FAB tables of 010's SE0085FABEntities (T2DS_FIT SE0085-FAB-ef-CF_Model.ssdl) and its procedures.
CREATE TABLE dbo.FabCompWorkCtr (
    CompDate datetime NOT NULL,
    CompId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CompQty int NOT NULL,
    CompWorkCtr varchar(255) NULL,
    PastDueQty int NOT NULL
);
CREATE TABLE dbo.FABHdrComment (
    FABHdrCmt varchar(255) NULL,
    FABHdrCmtId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FABHdrCmtUpdDt datetime NULL,
    FABHdrId int NOT NULL,
    FABHdrUpdAssocId varchar(255) NULL
);
CREATE TABLE dbo.FABHeaderData (
    FABHdrFolderMRPDt datetime NULL,
    FABHdrFolderRcvDt datetime NULL,
    FABHdrId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FABHdrShipSpltCompDt datetime NULL,
    FABHdrShipSpltDueDt datetime NULL,
    FABHdrSubmitOrdDt datetime NULL,
    OrderLineId int NOT NULL,
    OrdShipSplt int NOT NULL
);
CREATE TABLE dbo.FabKPIData (
    FabKPIActive bit NULL,
    FabKPIData1 varchar(255) NULL,
    FabKPIDataId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FabKPIDataType tinyint NOT NULL,
    FabKPIsId int NOT NULL
);
CREATE TABLE dbo.FabKPIsDef (
    FabKPIsId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FabKPIsMAX decimal(18,4) NOT NULL,
    FabKPIsMIN decimal(18,4) NOT NULL,
    FabKPIsName varchar(255) NULL,
    FabKPIsRule int NOT NULL,
    FabKPIsUOM varchar(255) NULL,
    FabKPIsValue int NOT NULL
);
CREATE TABLE dbo.FabOpenOrder (
    fab_ord_Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FABHdrId int NOT NULL,
    fb_catlg_nbr varchar(255) NULL,
    fb_cmpl_dt datetime NULL,
    fb_cmpl_qty int NULL,
    fb_grp varchar(255) NULL,
    fb_mfg_loc varchar(255) NULL,
    fb_mfg_part_nbr varchar(255) NULL,
    fb_nest_id varchar(255) NULL,
    fb_oper_id varchar(255) NULL,
    fb_ord_qty int NULL,
    fb_q2c_nbr varchar(255) NULL,
    fb_seq_nbr int NULL,
    fb_status_cd varchar(255) NULL,
    fb_workctr varchar(255) NULL,
    kb_amaps_ord_nbr varchar(255) NULL,
    kb_ek_asmbly_ln varchar(255) NULL,
    kb_expdt_by varchar(255) NULL,
    kb_expdt_dt datetime NULL,
    kb_expdt_ind varchar(255) NULL,
    kb_fas_due_dt datetime NULL,
    kb_mfg_part_nbr varchar(255) NULL,
    kb_ord_dt datetime NULL,
    kb_ord_nbr varchar(255) NULL,
    kb_ord_qty int NULL,
    kb_orig_due_dt datetime NULL,
    kb_prod_ln varchar(255) NULL,
    kb_status_cd varchar(255) NULL,
    kb_user_define_1 varchar(255) NULL,
    kb_user_define_2 varchar(255) NULL,
    kb_user_note varchar(255) NULL,
    nest_notes varchar(255) NULL,
    OrderLineId int NULL
);
CREATE TABLE dbo.FabParams (
    FabParamData decimal(18,4) NOT NULL,
    FabParamMAX decimal(18,4) NOT NULL,
    FabParamMIN decimal(18,4) NOT NULL,
    FabParamName varchar(255) NULL,
    FabParamsId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FabParamUOM varchar(255) NULL,
    FabParamValue int NOT NULL
);
CREATE TABLE dbo.ProdWCXref (
    ProdWCXrefActive bit NULL,
    ProdWCXrefId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ProdWCXrefValue tinyint NOT NULL,
    ProdWorkCtr varchar(255) NULL,
    ProdWorkCtrName varchar(255) NULL,
    ProgGrpL1Value int NOT NULL,
    ProgGrpL2Value int NOT NULL,
    ProgGrpL3Value int NOT NULL
);
CREATE TABLE dbo.ProgGrpLevel1 (
    ProgGrpL1Abbrv varchar(255) NULL,
    ProgGrpL1Active bit NULL,
    ProgGrpL1Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ProgGrpL1Name varchar(255) NULL,
    ProgGrpL1Value tinyint NOT NULL
);
CREATE TABLE dbo.ProgGrpLevel2 (
    ProgGrpL1Id int NOT NULL,
    ProgGrpL2Abbrv varchar(255) NULL,
    ProgGrpL2Active bit NULL,
    ProgGrpL2Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ProgGrpL2Name varchar(255) NULL,
    ProgGrpL2Value tinyint NOT NULL
);
CREATE TABLE dbo.ProgGrpLevel3 (
    ProgGrpL2Id int NOT NULL,
    ProgGrpL3Abbrv varchar(255) NULL,
    ProgGrpL3Active bit NULL,
    ProgGrpL3Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ProgGrpL3Name varchar(255) NULL,
    ProgGrpL3Value tinyint NOT NULL
);
GO
-- Empties the open-order table before each full import.
CREATE PROCEDURE dbo.sp_DropCreateFabOR
AS
    DELETE FROM dbo.FabOpenOrder;
GO
-- Takes the special-paint orders back out of the open orders.
CREATE PROCEDURE dbo.sp_RemoveSpecialPaint
AS
    DELETE FROM dbo.FabOpenOrder WHERE fb_q2c_nbr LIKE 'SP%';
GO

-- 016 T2DSFDV through 014 T2_FDL (FDL and FAB_Schedule): the procedures 014 calls. A work centre's level-1 value
-- in ProdWCXref is its metal type (1 SM, 2 Cu, 3 IB); metal type 0 (common) is every metal, and a level-2 or
-- level-3 filter of 0 means every value. An order is released when kb_status_cd is 'R', unreleased when 'U'.
CREATE PROCEDURE sp_FetchHierarchy
AS
SELECT l1.ProgGrpL1Value, l1.ProgGrpL1Abbrv, l2.ProgGrpL2Value, l2.ProgGrpL2Abbrv, l3.ProgGrpL3Value, l3.ProgGrpL3Abbrv
FROM ProgGrpLevel1 l1
LEFT JOIN ProgGrpLevel2 l2 ON l2.ProgGrpL1Id = l1.ProgGrpL1Id AND ISNULL(l2.ProgGrpL2Active, 1) = 1
LEFT JOIN ProgGrpLevel3 l3 ON l3.ProgGrpL2Id = l2.ProgGrpL2Id AND ISNULL(l3.ProgGrpL3Active, 1) = 1
WHERE ISNULL(l1.ProgGrpL1Active, 1) = 1
ORDER BY l1.ProgGrpL1Value, l2.ProgGrpL2Value, l3.ProgGrpL3Value
GO

-- Pieces completed per day at the chosen node's work centres from @StartDtSt to @EndDtSt.
CREATE PROCEDURE sp_QtyCompletedByWorkCenter
    @StartDtSt VARCHAR(30), @EndDtSt VARCHAR(30), @ProgGrpL1 INT, @ProgGrpL2 INT, @ProgGrpL3 INT
AS
SELECT c.CompDate AS CompDt, SUM(c.CompQty) AS CompQty
FROM FabCompWorkCtr c
JOIN ProdWCXref x ON x.ProdWorkCtr = c.CompWorkCtr
WHERE x.ProgGrpL1Value = @ProgGrpL1 AND (@ProgGrpL2 = 0 OR x.ProgGrpL2Value = @ProgGrpL2) AND (@ProgGrpL3 = 0 OR x.ProgGrpL3Value = @ProgGrpL3)
  AND c.CompDate >= CONVERT(DATETIME, @StartDtSt) AND c.CompDate < DATEADD(DAY, 1, CONVERT(DATETIME, @EndDtSt))
GROUP BY c.CompDate
ORDER BY c.CompDate
GO

-- Average pieces completed per day with completions from @StartDtSt to @EndDtSt.
CREATE PROCEDURE sp_DemonstratedQty
    @StartDtSt VARCHAR(30), @EndDtSt VARCHAR(30), @ProgGrpL1 INT, @ProgGrpL2 INT, @ProgGrpL3 INT
AS
SELECT ISNULL(SUM(c.CompQty) * 1.0 / NULLIF(COUNT(DISTINCT c.CompDate), 0), 0) AS DemonstratedQty
FROM FabCompWorkCtr c
JOIN ProdWCXref x ON x.ProdWorkCtr = c.CompWorkCtr
WHERE x.ProgGrpL1Value = @ProgGrpL1 AND (@ProgGrpL2 = 0 OR x.ProgGrpL2Value = @ProgGrpL2) AND (@ProgGrpL3 = 0 OR x.ProgGrpL3Value = @ProgGrpL3)
  AND c.CompDate >= CONVERT(DATETIME, @StartDtSt) AND c.CompDate < DATEADD(DAY, 1, CONVERT(DATETIME, @EndDtSt))
GO

-- 80% of the daily capacity kept in FabParams under the name 'Capacity'.
CREATE PROCEDURE sp_EightyPercentCapacity
AS
SELECT CAST(FabParamData * 0.8 AS INT) AS EightyPercentCapacity FROM FabParams WHERE FabParamName = 'Capacity'
GO

-- Released, not yet completed order pieces per day from today to today + @FutureDays, by order (fab start) date
-- when @StartDateOrDueDateFlag is 1, else by FAS due date.
CREATE PROCEDURE sp_QtyReleasedByWorkCenter
    @FutureDays INT, @ProgGrpL1 INT, @ProgGrpL2 INT, @ProgGrpL3 INT, @StartDateOrDueDateFlag INT
AS
SELECT d.report_dt, SUM(d.kb_ord_qty) AS ord_qty
FROM (SELECT CASE WHEN @StartDateOrDueDateFlag = 1 THEN o.kb_ord_dt ELSE o.kb_fas_due_dt END AS report_dt, o.kb_ord_qty
      FROM FabOpenOrder o
      JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr
      WHERE o.kb_status_cd = 'R' AND o.fb_cmpl_dt IS NULL
        AND x.ProgGrpL1Value = @ProgGrpL1 AND (@ProgGrpL2 = 0 OR x.ProgGrpL2Value = @ProgGrpL2) AND (@ProgGrpL3 = 0 OR x.ProgGrpL3Value = @ProgGrpL3)) d
WHERE d.report_dt >= CONVERT(DATE, GETDATE()) AND d.report_dt < DATEADD(DAY, @FutureDays + 1, CONVERT(DATE, GETDATE()))
GROUP BY d.report_dt
ORDER BY d.report_dt
GO

-- Unreleased order pieces per FAS due date from today to today + @pFutureDays.
CREATE PROCEDURE sp_QtyUnReleasedByWorkCenter
    @pFutureDays INT, @pProgGrpL1 INT, @pProgGrpL2 INT, @pProgGrpL3 INT
AS
SELECT o.kb_fas_due_dt AS report_dt, SUM(o.kb_ord_qty) AS load_qty
FROM FabOpenOrder o
JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr
WHERE o.kb_status_cd = 'U'
  AND x.ProgGrpL1Value = @pProgGrpL1 AND (@pProgGrpL2 = 0 OR x.ProgGrpL2Value = @pProgGrpL2) AND (@pProgGrpL3 = 0 OR x.ProgGrpL3Value = @pProgGrpL3)
  AND o.kb_fas_due_dt >= CONVERT(DATE, GETDATE()) AND o.kb_fas_due_dt < DATEADD(DAY, @pFutureDays + 1, CONVERT(DATE, GETDATE()))
GROUP BY o.kb_fas_due_dt
ORDER BY o.kb_fas_due_dt
GO

-- Percent of orders completed on or before their FAS due date among those completed last week, this week, last
-- month, this month and this year (weeks start on Monday); 0 where none were completed.
CREATE PROCEDURE sp_PctCompleteByMOStat
    @ProgGrpL1 INT, @ProgGrpL2 INT, @ProgGrpL3 INT
AS
DECLARE @Today DATETIME
DECLARE @Tomorrow DATETIME
DECLARE @WeekStart DATETIME
DECLARE @MonthStart DATETIME
DECLARE @YearStart DATETIME
SET @Today = CONVERT(DATE, GETDATE())
SET @Tomorrow = DATEADD(DAY, 1, @Today)
SET @WeekStart = DATEADD(DAY, -((DATEPART(WEEKDAY, @Today) + 5) % 7), @Today)
SET @MonthStart = DATEADD(DAY, 1 - DAY(@Today), @Today)
SET @YearStart = DATEADD(DAY, 1 - DATEPART(DAYOFYEAR, @Today), @Today)
SELECT
    ISNULL(100.0 * SUM(CASE WHEN c.Dt >= DATEADD(DAY, -7, @WeekStart) AND c.Dt < @WeekStart THEN c.OnTime END)
        / NULLIF(SUM(CASE WHEN c.Dt >= DATEADD(DAY, -7, @WeekStart) AND c.Dt < @WeekStart THEN 1 END), 0), 0) AS LWOTPct,
    ISNULL(100.0 * SUM(CASE WHEN c.Dt >= @WeekStart AND c.Dt < @Tomorrow THEN c.OnTime END)
        / NULLIF(SUM(CASE WHEN c.Dt >= @WeekStart AND c.Dt < @Tomorrow THEN 1 END), 0), 0) AS WTDOTPct,
    ISNULL(100.0 * SUM(CASE WHEN c.Dt >= DATEADD(MONTH, -1, @MonthStart) AND c.Dt < @MonthStart THEN c.OnTime END)
        / NULLIF(SUM(CASE WHEN c.Dt >= DATEADD(MONTH, -1, @MonthStart) AND c.Dt < @MonthStart THEN 1 END), 0), 0) AS LMOTPct,
    ISNULL(100.0 * SUM(CASE WHEN c.Dt >= @MonthStart AND c.Dt < @Tomorrow THEN c.OnTime END)
        / NULLIF(SUM(CASE WHEN c.Dt >= @MonthStart AND c.Dt < @Tomorrow THEN 1 END), 0), 0) AS MTDOTPct,
    ISNULL(100.0 * SUM(CASE WHEN c.Dt >= @YearStart AND c.Dt < @Tomorrow THEN c.OnTime END)
        / NULLIF(SUM(CASE WHEN c.Dt >= @YearStart AND c.Dt < @Tomorrow THEN 1 END), 0), 0) AS YTDOTPct
FROM (SELECT o.fb_cmpl_dt AS Dt, CASE WHEN o.fb_cmpl_dt <= o.kb_fas_due_dt THEN 1 ELSE 0 END AS OnTime
      FROM FabOpenOrder o
      JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr
      WHERE o.fb_cmpl_dt IS NOT NULL
        AND x.ProgGrpL1Value = @ProgGrpL1 AND (@ProgGrpL2 = 0 OR x.ProgGrpL2Value = @ProgGrpL2) AND (@ProgGrpL3 = 0 OR x.ProgGrpL3Value = @ProgGrpL3)) c
GO

-- Schedule lines: 'ALL' first, then the assembly line of every header (from its order line in SE0085CT).
CREATE PROCEDURE sp_SelectLines
AS
SELECT Line FROM (SELECT 'ALL' AS Line, 0 AS Ord
                  UNION
                  SELECT DISTINCT al.AssemLineAbbrv, 1
                  FROM FABHeaderData h
                  JOIN SE0085CT.dbo.OrderLine ol ON ol.OrderLineId = h.OrderLineId
                  JOIN SE0085CT.dbo.AssemblyLine al ON al.AssemLineId = ol.AssemLineId) l
ORDER BY Ord, Line
GO

-- A schedule header takes its line, job and order-line fields from SE0085CT, its Q2C and dates from its fab orders;
-- AddOn counts the orders dated after the schedule was submitted, Unreleased those not released yet.
CREATE VIEW dbo.FabHeaderVw AS
SELECT h.FABHdrId, h.OrderLineId, al.AssemLineAbbrv AS Line, so.OrderJobName AS JobName, ol.OrderLineSER AS SER,
       so.OrderFO, ol.OrderLineNum, ol.OrderLineSL, ol.OrderLineSS, h.FABHdrShipSpltDueDt, h.FABHdrSubmitOrdDt,
       h.FABHdrFolderRcvDt, h.FABHdrFolderMRPDt,
       (SELECT MAX(o.fb_q2c_nbr) FROM FabOpenOrder o WHERE o.FABHdrId = h.FABHdrId) AS Q2C,
       (SELECT MIN(o.kb_ord_dt) FROM FabOpenOrder o WHERE o.FABHdrId = h.FABHdrId) AS FabStartDt,
       (SELECT MIN(o.kb_fas_due_dt) FROM FabOpenOrder o WHERE o.FABHdrId = h.FABHdrId) AS FabDueDt,
       (SELECT COUNT(*) FROM FabOpenOrder o WHERE o.FABHdrId = h.FABHdrId AND o.kb_ord_dt > h.FABHdrSubmitOrdDt) AS AddOn,
       (SELECT COUNT(*) FROM FabOpenOrder o WHERE o.FABHdrId = h.FABHdrId AND o.kb_status_cd = 'U') AS Unreleased
FROM FABHeaderData h
JOIN SE0085CT.dbo.OrderLine ol ON ol.OrderLineId = h.OrderLineId
JOIN SE0085CT.dbo.SEOrder so ON so.OrderId = ol.OrderId
JOIN SE0085CT.dbo.AssemblyLine al ON al.AssemLineId = ol.AssemLineId
GO

-- Schedule headers of every metal matching the seven filters: release status (0 no unreleased order,
-- 1 some), line (ALL or NULL: every line), Q2C, and a from/to range on the fab start (@pFABStDue 0) or due date (1).
-- Its note is the latest line item note.
CREATE PROCEDURE sp_SelectCommonHeaderRecords
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1) AS SMPieces,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2) AS CuPieces,
       (SELECT TOP 1 c.FABHdrCmt FROM FABHdrComment c WHERE c.FABHdrId = hd.FABHdrId ORDER BY c.FABHdrCmtId DESC) AS Note,
       hd.FABHdrId
FROM FabHeaderVw hd
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
ORDER BY hd.FabStartDt, hd.Q2C
GO

-- The same headers, one row for each of their fab orders with that order's sheet-metal or copper pieces; the reader
-- folds the rows of one Q2C into one record and adds up the pieces.
CREATE PROCEDURE sp_SelectCommonHeaderRecordsExcel
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       CASE WHEN x2.ProgGrpL1Value = 1 THEN ol2.kb_ord_qty ELSE 0 END AS SMPieces,
       CASE WHEN x2.ProgGrpL1Value = 2 THEN ol2.kb_ord_qty ELSE 0 END AS CuPieces,
       (SELECT TOP 1 c.FABHdrCmt FROM FABHdrComment c WHERE c.FABHdrId = hd.FABHdrId ORDER BY c.FABHdrCmtId DESC) AS Note,
       ol2.kb_ord_nbr AS OrderNo, ol2.kb_mfg_part_nbr AS PartNo, ol2.kb_ord_qty AS PartQty,
       DATEDIFF(DAY, hd.FabStartDt, hd.FabDueDt) AS LeadTimeDays, ol2.fb_nest_id AS NestID, ol2.nest_notes AS NestNote,
       hd.OrderFO, hd.OrderLineNum, hd.OrderLineSL, hd.OrderLineSS, hd.OrderLineId, hd.FABHdrId
FROM FabHeaderVw hd
JOIN FabOpenOrder ol2 ON ol2.FABHdrId = hd.FABHdrId
JOIN ProdWCXref x2 ON x2.ProdWorkCtr = ol2.fb_workctr
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
ORDER BY hd.FabStartDt, hd.Q2C, ol2.fab_ord_Id
GO

-- Headers with sheet-metal orders: their pieces, unique parts, orders not nested yet and nested orders
-- not completed (programming queue).
CREATE PROCEDURE sp_SelectSMHeaderRecords
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1) AS UniqueParts,
       (SELECT COUNT(*) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1 AND ISNULL(o.fb_nest_id, '') = '') AS NotNested,
       (SELECT COUNT(*) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1 AND ISNULL(o.fb_nest_id, '') <> '' AND o.fb_cmpl_dt IS NULL) AS ProgQ,
       (SELECT TOP 1 c.FABHdrCmt FROM FABHdrComment c WHERE c.FABHdrId = hd.FABHdrId ORDER BY c.FABHdrCmtId DESC) AS Note,
       hd.FABHdrId
FROM FabHeaderVw hd
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND EXISTS (SELECT 1 FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1)
ORDER BY hd.FabStartDt, hd.Q2C
GO

CREATE PROCEDURE sp_SelectSMHeaderRecordsExcel
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1) AS UniqueParts,
       (SELECT COUNT(*) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1 AND ISNULL(o.fb_nest_id, '') = '') AS NotNested,
       (SELECT COUNT(*) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 1 AND ISNULL(o.fb_nest_id, '') <> '' AND o.fb_cmpl_dt IS NULL) AS ProgQ,
       (SELECT TOP 1 c.FABHdrCmt FROM FABHdrComment c WHERE c.FABHdrId = hd.FABHdrId ORDER BY c.FABHdrCmtId DESC) AS Note,
       ol2.kb_ord_nbr AS OrderNo, ol2.kb_mfg_part_nbr AS PartNo, ol2.kb_ord_qty AS PartQty,
       DATEDIFF(DAY, hd.FabStartDt, hd.FabDueDt) AS LeadTimeDays, ol2.fb_nest_id AS NestID, ol2.nest_notes AS NestNote,
       hd.OrderFO, hd.OrderLineNum, hd.OrderLineSL, hd.OrderLineSS, hd.OrderLineId, hd.FABHdrId
FROM FabHeaderVw hd
JOIN FabOpenOrder ol2 ON ol2.FABHdrId = hd.FABHdrId
JOIN ProdWCXref x2 ON x2.ProdWorkCtr = ol2.fb_workctr
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND x2.ProgGrpL1Value = 1
ORDER BY hd.FabStartDt, hd.Q2C, ol2.fab_ord_Id
GO

-- Headers with copper orders, with the dates their RCV and MRP folders were done (empty when not).
CREATE PROCEDURE sp_SelectCuHeaderRecords
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2) AS UniqueParts,
       hd.FABHdrId, ISNULL(CONVERT(VARCHAR(10), hd.FABHdrFolderRcvDt, 101), '') AS RCV, ISNULL(CONVERT(VARCHAR(10), hd.FABHdrFolderMRPDt, 101), '') AS MRP
FROM FabHeaderVw hd
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND EXISTS (SELECT 1 FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2)
ORDER BY hd.FabStartDt, hd.Q2C
GO

CREATE PROCEDURE sp_SelectCuHeaderRecordsExcel
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 2) AS UniqueParts,
       ol2.kb_ord_nbr AS OrderNo, ol2.kb_mfg_part_nbr AS PartNo, ol2.kb_ord_qty AS PartQty,
       DATEDIFF(DAY, hd.FabStartDt, hd.FabDueDt) AS LeadTimeDays, ol2.fb_nest_id AS NestID, ol2.nest_notes AS NestNote,
       hd.OrderFO, hd.OrderLineNum, hd.OrderLineSL, hd.OrderLineSS, hd.OrderLineId, hd.FABHdrId,
       ISNULL(CONVERT(VARCHAR(10), hd.FABHdrFolderRcvDt, 101), '') AS RCV, ISNULL(CONVERT(VARCHAR(10), hd.FABHdrFolderMRPDt, 101), '') AS MRP
FROM FabHeaderVw hd
JOIN FabOpenOrder ol2 ON ol2.FABHdrId = hd.FABHdrId
JOIN ProdWCXref x2 ON x2.ProdWorkCtr = ol2.fb_workctr
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND x2.ProgGrpL1Value = 2
ORDER BY hd.FabStartDt, hd.Q2C, ol2.fab_ord_Id
GO

-- Headers with IB orders.
CREATE PROCEDURE sp_SelectIBHeaderRecords
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 3) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 3) AS UniqueParts,
       hd.FABHdrId
FROM FabHeaderVw hd
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND EXISTS (SELECT 1 FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 3)
ORDER BY hd.FabStartDt, hd.Q2C
GO

CREATE PROCEDURE sp_SelectIBHeaderRecordsExcel
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT hd.Line, hd.Q2C, hd.JobName AS JOBName, CONVERT(VARCHAR(10), hd.FABHdrShipSpltDueDt, 101) AS TargetShip,
       CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart, CONVERT(VARCHAR(10), hd.FabDueDt, 101) AS FabDue, hd.AddOn,
       CONVERT(VARCHAR(10), hd.FABHdrSubmitOrdDt, 101) AS ScheduleSubmitted, hd.SER,
       (SELECT ISNULL(SUM(o.kb_ord_qty), 0) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 3) AS Pieces,
       (SELECT COUNT(DISTINCT o.kb_mfg_part_nbr) FROM FabOpenOrder o JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr WHERE o.FABHdrId = hd.FABHdrId AND x.ProgGrpL1Value = 3) AS UniqueParts,
       ol2.kb_ord_nbr AS OrderNo, ol2.kb_mfg_part_nbr AS PartNo, ol2.kb_ord_qty AS PartQty,
       DATEDIFF(DAY, hd.FabStartDt, hd.FabDueDt) AS LeadTimeDays, ol2.fb_nest_id AS NestID, ol2.nest_notes AS NestNote,
       hd.OrderFO, hd.OrderLineNum, hd.OrderLineSL, hd.OrderLineSS, hd.OrderLineId, hd.FABHdrId
FROM FabHeaderVw hd
JOIN FabOpenOrder ol2 ON ol2.FABHdrId = hd.FABHdrId
JOIN ProdWCXref x2 ON x2.ProdWorkCtr = ol2.fb_workctr
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND x2.ProgGrpL1Value = 3
ORDER BY hd.FabStartDt, hd.Q2C, ol2.fab_ord_Id
GO

-- Nests of the chosen metal (0: every metal) on the headers matching the seven filters.
CREATE PROCEDURE sp_SelectMetalSpecificNestList
    @pReleaseStatus INT, @pMetalType INT, @pAssyLine VARCHAR(50) = NULL, @pQ2C VARCHAR(50) = NULL, @pFABStDue INT,
    @pFabDtRng1 VARCHAR(30) = NULL, @pFabDtRng2 VARCHAR(30) = NULL
AS
SELECT DISTINCT ol2.fb_nest_id AS NestID, ol2.nest_notes AS NestNote, CONVERT(VARCHAR(10), hd.FabStartDt, 101) AS FabStart
FROM FabHeaderVw hd
JOIN FabOpenOrder ol2 ON ol2.FABHdrId = hd.FABHdrId
JOIN ProdWCXref x2 ON x2.ProdWorkCtr = ol2.fb_workctr
WHERE (CASE WHEN hd.Unreleased > 0 THEN 1 ELSE 0 END) = @pReleaseStatus
  AND (@pAssyLine IS NULL OR @pAssyLine = 'ALL' OR hd.Line = @pAssyLine)
  AND (@pQ2C IS NULL OR hd.Q2C = @pQ2C)
  AND (@pFabDtRng1 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) >= CONVERT(DATETIME, @pFabDtRng1))
  AND (@pFabDtRng2 IS NULL OR (CASE WHEN @pFABStDue = 1 THEN hd.FabDueDt ELSE hd.FabStartDt END) < DATEADD(DAY, 1, CONVERT(DATETIME, @pFabDtRng2)))
  AND ISNULL(ol2.fb_nest_id, '') <> '' AND (@pMetalType = 0 OR x2.ProgGrpL1Value = @pMetalType)
ORDER BY NestID
GO

-- Fab orders of one header for the chosen metal (0: every metal).
CREATE PROCEDURE sp_SelectFASOrderDetailRecords
    @FABHdrId INT, @pMetalType INT
AS
SELECT o.kb_ord_nbr AS OrderNo, o.kb_mfg_part_nbr AS PartNo, o.kb_ord_qty AS PartQty,
       DATEDIFF(DAY, o.kb_ord_dt, o.kb_fas_due_dt) AS LeadTimeDays, o.fb_nest_id AS NestID, o.nest_notes AS NestNote
FROM FabOpenOrder o
JOIN ProdWCXref x ON x.ProdWorkCtr = o.fb_workctr
WHERE o.FABHdrId = @FABHdrId AND (@pMetalType = 0 OR x.ProgGrpL1Value = @pMetalType)
ORDER BY o.fab_ord_Id
GO

CREATE PROCEDURE sp_SelectQ2CSpecificNestList
    @FABHdrId INT
AS
SELECT DISTINCT o.fb_nest_id AS NestID, o.nest_notes AS NestNote, CONVERT(VARCHAR(10), o.kb_ord_dt, 101) AS FabStartDate
FROM FabOpenOrder o
WHERE o.FABHdrId = @FABHdrId AND ISNULL(o.fb_nest_id, '') <> ''
ORDER BY NestID
GO

CREATE PROCEDURE sp_SelectLineItemNotes
    @FABHdrId INT
AS
SELECT FABHdrCmtId, FABHdrId, FABHdrCmt, FABHdrCmtUpdDt, FABHdrUpdAssocId
FROM FABHdrComment
WHERE FABHdrId = @FABHdrId
ORDER BY FABHdrCmtId DESC
GO

-- Notes of every header that has a fab order for the Q2C.
CREATE PROCEDURE sp_SelectLineItemNotesByQ2C
    @Q2C VARCHAR(50)
AS
SELECT c.FABHdrCmtId, c.FABHdrId, c.FABHdrCmt, c.FABHdrCmtUpdDt, c.FABHdrUpdAssocId
FROM FABHdrComment c
WHERE EXISTS (SELECT 1 FROM FabOpenOrder o WHERE o.FABHdrId = c.FABHdrId AND o.fb_q2c_nbr = @Q2C)
ORDER BY c.FABHdrCmtId DESC
GO

CREATE PROCEDURE sp_InsertLineItemNote
    @FABHdrId INT, @FABHdrCmt VARCHAR(255), @FABHdrUpdAssocId VARCHAR(255)
AS
INSERT INTO FABHdrComment (FABHdrId, FABHdrCmt, FABHdrCmtUpdDt, FABHdrUpdAssocId)
VALUES (@FABHdrId, @FABHdrCmt, GETDATE(), @FABHdrUpdAssocId)
SELECT CAST(SCOPE_IDENTITY() AS INT) AS FabHdrCmtId, @@ROWCOUNT AS ROW_COUNT
GO

CREATE PROCEDURE sp_UpdateCuRCVFolder
    @FABHdrId INT
AS
UPDATE FABHeaderData SET FABHdrFolderRcvDt = GETDATE() WHERE FABHdrId = @FABHdrId
SELECT @@ROWCOUNT AS ROW_COUNT
GO

CREATE PROCEDURE sp_UpdateCuMRPFolder
    @FABHdrId INT
AS
UPDATE FABHeaderData SET FABHdrFolderMRPDt = GETDATE() WHERE FABHdrId = @FABHdrId
SELECT @@ROWCOUNT AS ROW_COUNT
GO
