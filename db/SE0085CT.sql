-- SE0085CT: order, section and labour-content tables (columns as 010's SE0085CTModel.ssdl names them) and the
-- procedures 001 LORLALIN.ecDataInterface calls.
CREATE TABLE [dbo].[SEOrder] (
    [OrderFO] nvarchar(50) NULL,
    [OrderId] int IDENTITY(1,1) NOT NULL,
    [OrderJobName] nvarchar(50) NULL,
    [OrderPurchaser] nvarchar(50) NULL,
    CONSTRAINT [PK_SEOrder] PRIMARY KEY ([OrderId])
)
GO

CREATE TABLE [dbo].[AssemblyLine] (
    [AssemLineAbbrv] nvarchar(50) NULL,
    [AssemLineActive] bit NULL,
    [AssemLineId] int IDENTITY(1,1) NOT NULL,
    [AssemLineName] nvarchar(50) NULL,
    [AssemLineValue] tinyint NULL,
    [SEPlantId] int NOT NULL,
    CONSTRAINT [PK_AssemblyLine] PRIMARY KEY ([AssemLineId])
)
GO

CREATE TABLE [dbo].[OrderLine] (
    [AssemLineId] int NOT NULL,
    [OrderId] int NOT NULL,
    [OrderLineAssyStartDt] datetime NULL,
    [OrderLineId] int IDENTITY(1,1) NOT NULL,
    [OrderLineNum] nvarchar(50) NULL,
    [OrderLineQty] int NULL,
    [OrderLineSER] nvarchar(50) NULL,
    [OrderLineShipDt] datetime NULL,
    [OrderLineShipped] bit NULL,
    [OrderLineShippedDt] datetime NULL,
    [OrderLineSL] nvarchar(50) NULL,
    [OrderLineSS] nvarchar(50) NULL,
    [OrderLineTargetDt] datetime NULL,
    CONSTRAINT [PK_OrderLine] PRIMARY KEY ([OrderLineId])
)
GO

CREATE TABLE [dbo].[OrderLinesExt] (
    [OrderLineActAECompDt] datetime NULL,
    [OrderLineActAppElecDt] datetime NULL,
    [OrderLineActAppSentDt] datetime NULL,
    [OrderLineActAssyStDt] datetime NULL,
    [OrderLineActCustRelDt] datetime NULL,
    [OrderLineActEECompDt] datetime NULL,
    [OrderLineActEngrRelDt] datetime NULL,
    [OrderLineActMechDDDt] datetime NULL,
    [OrderLineAEHrs] int NULL,
    [OrderLineBook] decimal(18,2) NULL,
    [OrderLineCOTPP] nvarchar(50) NULL,
    [OrderLineCplxA] nvarchar(50) NULL,
    [OrderLineCplxB] nvarchar(50) NULL,
    [OrderLineCplxC] nvarchar(50) NULL,
    [OrderLineCurAECompDt] datetime NULL,
    [OrderLineCurAppElecDt] datetime NULL,
    [OrderLineCurAppSentDt] datetime NULL,
    [OrderLineCurAssyStDt] datetime NULL,
    [OrderLineCurCustRelDt] datetime NULL,
    [OrderLineCurEECompDt] datetime NULL,
    [OrderLineCurEngrRelDt] datetime NULL,
    [OrderLineCurMechDDDt] datetime NULL,
    [OrderLineCurTargetDt] datetime NULL,
    [OrderLineDesc1] nvarchar(50) NULL,
    [OrderLineEDHrs] int NULL,
    [OrderLineElecClpx] nvarchar(50) NULL,
    [OrderLineEngComposite] bigint NULL,
    [OrderLineEngrGrp] nvarchar(50) NULL,
    [OrderLineExtId] int IDENTITY(1,1) NOT NULL,
    [OrderLineId] int NOT NULL,
    [OrderLineMDHrs] int NULL,
    [OrderLineMechClpx] nvarchar(50) NULL,
    [OrderLineNB4Dt] datetime NULL,
    [OrderLineNet] decimal(18,2) NULL,
    [OrderLineOrgAECompDt] datetime NULL,
    [OrderLineOrgAppElecDt] datetime NULL,
    [OrderLineOrgAppSentDt] datetime NULL,
    [OrderLineOrgAssyStDt] datetime NULL,
    [OrderLineOrgCustRelDt] datetime NULL,
    [OrderLineOrgEECompDt] datetime NULL,
    [OrderLineOrgEngrRelDt] datetime NULL,
    [OrderLineOrgMechDDDt] datetime NULL,
    [OrderLineOrgShipDt] datetime NULL,
    [OrderLineOrgTargetDt] datetime NULL,
    [OrderLinePeltCode] nvarchar(50) NULL,
    [OrderLineSER] nvarchar(50) NULL,
    [OrderStatus] bigint NULL,
    CONSTRAINT [PK_OrderLinesExt] PRIMARY KEY ([OrderLineExtId])
)
GO

CREATE TABLE [dbo].[OrdSection] (
    [OrderLineId] int NOT NULL,
    [OrdSectsCryptRt] nvarchar(50) NULL,
    [OrdSectsCurrWorkCtr] nvarchar(50) NULL,
    [OrdSectsFabActDt] datetime NULL,
    [OrdSectsFabSchDt] datetime NULL,
    [OrdSectShipSpt] int NULL,
    [OrdSectsId] int IDENTITY(1,1) NOT NULL,
    [OrdSectsNum] int NOT NULL,
    [OrdSectsProdNum] nvarchar(50) NULL,
    [OrdSectsRelActDt] datetime NULL,
    [OrdSectsRelMfg] datetime NULL,
    [OrdSectsRelSchDt] datetime NULL,
    CONSTRAINT [PK_OrdSection] PRIMARY KEY ([OrdSectsId])
)
GO

CREATE TABLE [dbo].[GatexRef] (
    [GateMESWorkCtr] nvarchar(50) NULL,
    [GateName] nvarchar(50) NULL,
    [GateOpsPerHour] decimal(18,2) NOT NULL,
    [GatexRefId] int IDENTITY(1,1) NOT NULL,
    CONSTRAINT [PK_GatexRef] PRIMARY KEY ([GatexRefId])
)
GO

CREATE TABLE [dbo].[SectLaborContent] (
    [GatexRefId] int NOT NULL,
    [OrdSectsId] int NOT NULL,
    [SectLaborContentId] int IDENTITY(1,1) NOT NULL,
    [SectTotalOperations] int NOT NULL,
    CONSTRAINT [PK_SectLaborContent] PRIMARY KEY ([SectLaborContentId])
)
GO
-- Sets the assembly line of the order line whose FO + line + SL + SS is @pQ2C.
CREATE PROCEDURE [dbo].[UpdAssemblyLine]
    @pQ2C char(15),
    @pAssemLineId int
AS
BEGIN
    UPDATE [dbo].[OrderLine] SET [AssemLineId] = @pAssemLineId
    WHERE [OrderLineId] IN (SELECT ol.[OrderLineId] FROM [dbo].[OrderLine] ol
                            INNER JOIN [dbo].[SEOrder] o ON o.[OrderId] = ol.[OrderId]
                            WHERE o.[OrderFO] + ol.[OrderLineNum] + ol.[OrderLineSL] + ol.[OrderLineSS] = @pQ2C)
END
GO

-- Stores the operations of one gate on one order section: @rUpdtype 1 = appended, 2 = updated,
-- 98 = gate not found, 99 = section not found.
CREATE PROCEDURE [dbo].[UpdSectLaborContent]
    @pOrdFO char(8),
    @pOrdLine char(3),
    @pOrdSL char(2),
    @pOrdSS char(2),
    @pSectNum int,
    @pGate varchar(50),
    @pOps int,
    @rUpdtype int OUTPUT
AS
BEGIN
    DECLARE @SectId int, @GateId int
    SELECT @SectId = s.[OrdSectsId]
    FROM [dbo].[OrdSection] s
    INNER JOIN [dbo].[OrderLine] ol ON ol.[OrderLineId] = s.[OrderLineId]
    INNER JOIN [dbo].[SEOrder] o ON o.[OrderId] = ol.[OrderId]
    WHERE o.[OrderFO] = @pOrdFO AND ol.[OrderLineNum] = @pOrdLine AND ol.[OrderLineSL] = @pOrdSL
      AND ol.[OrderLineSS] = @pOrdSS AND s.[OrdSectsNum] = @pSectNum
    IF @SectId IS NULL
    BEGIN
        SET @rUpdtype = 99
        RETURN
    END
    SELECT @GateId = [GatexRefId] FROM [dbo].[GatexRef] WHERE [GateName] = @pGate
    IF @GateId IS NULL
    BEGIN
        SET @rUpdtype = 98
        RETURN
    END
    UPDATE [dbo].[SectLaborContent] SET [SectTotalOperations] = @pOps
    WHERE [OrdSectsId] = @SectId AND [GatexRefId] = @GateId
    IF @@ROWCOUNT > 0
        SET @rUpdtype = 2
    ELSE
    BEGIN
        INSERT INTO [dbo].[SectLaborContent] ([GatexRefId], [OrdSectsId], [SectTotalOperations]) VALUES (@GateId, @SectId, @pOps)
        SET @rUpdtype = 1
    END
END
GO

-- Orders whose actual engineering release date lies between @pEngRelSt and @pEngRelEn.
CREATE PROCEDURE [dbo].[RtnEngrRelAct]
    @pEngRelSt datetime,
    @pEngRelEn datetime
AS
BEGIN
    SELECT al.[AssemLineAbbrv], o.[OrderFO], ol.[OrderLineNum], ol.[OrderLineSL], ol.[OrderLineSS], x.[OrderLineActEngrRelDt]
    FROM [dbo].[OrderLine] ol
    INNER JOIN [dbo].[SEOrder] o ON o.[OrderId] = ol.[OrderId]
    INNER JOIN [dbo].[OrderLinesExt] x ON x.[OrderLineId] = ol.[OrderLineId]
    INNER JOIN [dbo].[AssemblyLine] al ON al.[AssemLineId] = ol.[AssemLineId]
    WHERE x.[OrderLineActEngrRelDt] BETWEEN @pEngRelSt AND @pEngRelEn
    ORDER BY x.[OrderLineActEngrRelDt], o.[OrderFO]
END
GO

-- SE0085CT, the rest of the CT model (SE0085CTModel.ssdl) and what 012 TELNOVIO.AlsaRex calls.
CREATE TABLE dbo.AssocAssigned (
    AssocAreaComposite bigint NOT NULL,
    AssocAsgId int IDENTITY(1,1) NOT NULL,
    AssocId int NOT NULL,
    PRIMARY KEY (AssocAsgId)
);
GO

CREATE TABLE dbo.AssocAssignType (
    AssocAssignTypeActive bit NULL,
    AssocAssignTypeCode bigint NOT NULL,
    AssocAssignTypeDesc nvarchar(255) NULL,
    AssocAssignTypeId int IDENTITY(1,1) NOT NULL,
    AssocAssignTypeValue int NOT NULL,
    PRIMARY KEY (AssocAssignTypeId)
);
GO

CREATE TABLE dbo.Associate (
    AssocActive bit NULL,
    AssocEmail nvarchar(255) NULL,
    AssocEmpId int NOT NULL,
    AssocExt nvarchar(255) NULL,
    AssocFirstName nvarchar(255) NULL,
    AssocId int IDENTITY(1,1) NOT NULL,
    AssocLaborName nvarchar(255) NULL,
    AssocLastName nvarchar(255) NULL,
    AssocLogin nvarchar(255) NULL,
    AssocPhone nvarchar(255) NULL,
    AssocQCInsp bit NULL,
    AssocSESA nvarchar(255) NULL,
    AssocUserPriv bigint NULL,
    PRIMARY KEY (AssocId)
);
GO

CREATE TABLE dbo.AssocLookup (
    AssocAssignTypeId int NOT NULL,
    AssocId int NOT NULL,
    AssocLookupActive bit NULL,
    AssocLookupField nvarchar(255) NULL,
    AssocLookupId int IDENTITY(1,1) NOT NULL,
    PRIMARY KEY (AssocLookupId)
);
GO

CREATE TABLE dbo.AssyPart (
    AssyDesc1 nvarchar(255) NULL,
    AssyDesc2 nvarchar(255) NULL,
    AssyPartActive tinyint NOT NULL,
    AssyPartId int IDENTITY(1,1) NOT NULL,
    AssyPartNum nvarchar(255) NULL,
    BuyMake tinyint NOT NULL,
    CostCode nvarchar(255) NULL,
    DateAdded datetime NULL,
    ItemType int NOT NULL,
    LaborCost decimal(18,2) NULL,
    MaterialCost decimal(18,2) NULL,
    O08FBUR decimal(18,2) NULL,
    O09PBUR decimal(18,2) NULL,
    O10AMU decimal(18,2) NULL,
    O11VBUR decimal(18,2) NULL,
    OFOKanban nvarchar(255) NULL,
    OveheadCost decimal(18,2) NULL,
    Routing int NOT NULL,
    UnitCost decimal(18,2) NULL,
    UOM nvarchar(255) NULL,
    Vendor nvarchar(255) NULL,
    PRIMARY KEY (AssyPartId)
);
GO

CREATE TABLE dbo.DepartmentLevel1 (
    DeptL1Abbrv nvarchar(255) NULL,
    DeptL1Active bit NULL,
    DeptL1Id int IDENTITY(1,1) NOT NULL,
    DeptL1Name nvarchar(255) NULL,
    DeptL1Value tinyint NOT NULL,
    SEPlantId int NOT NULL,
    PRIMARY KEY (DeptL1Id)
);
GO

CREATE TABLE dbo.DepartmentLevel2 (
    DeptL1Id int NOT NULL,
    DeptL2Abbrv nvarchar(255) NULL,
    DeptL2Active bit NULL,
    DeptL2Id int IDENTITY(1,1) NOT NULL,
    DeptL2Name nvarchar(255) NULL,
    DeptL2Value tinyint NOT NULL,
    PRIMARY KEY (DeptL2Id)
);
GO

CREATE TABLE dbo.DepartmentLevel3 (
    DeptL2Id int NOT NULL,
    DeptL3Abbrv nvarchar(255) NULL,
    DeptL3Active bit NULL,
    DeptL3Id int IDENTITY(1,1) NOT NULL,
    DeptL3Name nvarchar(255) NULL,
    DeptL3Value tinyint NOT NULL,
    PRIMARY KEY (DeptL3Id)
);
GO

CREATE TABLE dbo.DepartmentLevel4 (
    DeptL3Id int NOT NULL,
    DeptL4Abbrv nvarchar(255) NULL,
    DeptL4Active bit NULL,
    DeptL4Id int IDENTITY(1,1) NOT NULL,
    DeptL4Name nvarchar(255) NULL,
    DeptL4Value tinyint NOT NULL,
    PRIMARY KEY (DeptL4Id)
);
GO

CREATE TABLE dbo.DepartmentLevel5 (
    DeptL4Id int NOT NULL,
    DeptL5Abbrv nvarchar(255) NULL,
    DeptL5Active bit NULL,
    DeptL5Id int IDENTITY(1,1) NOT NULL,
    DeptL5Name nvarchar(255) NULL,
    DeptL5Value tinyint NOT NULL,
    PRIMARY KEY (DeptL5Id)
);
GO

CREATE TABLE dbo.DepartmentLevel6 (
    DeptL5Id int NOT NULL,
    DeptL6Abbrv nvarchar(255) NULL,
    DeptL6Active bit NULL,
    DeptL6Id int IDENTITY(1,1) NOT NULL,
    DeptL6Name nvarchar(255) NULL,
    DeptL6Value tinyint NOT NULL,
    PRIMARY KEY (DeptL6Id)
);
GO

CREATE TABLE dbo.DepartmentLevel7 (
    DeptL6Id int NOT NULL,
    DeptL7Abbrv nvarchar(255) NULL,
    DeptL7Active bit NULL,
    DeptL7Id int IDENTITY(1,1) NOT NULL,
    DeptL7Name nvarchar(255) NULL,
    DeptL7Value tinyint NOT NULL,
    PRIMARY KEY (DeptL7Id)
);
GO

CREATE TABLE dbo.FlowLaneType (
    FLTypeAbbr nvarchar(255) NULL,
    FLTypeActive bit NULL,
    FLTypeControl int NULL,
    FLTypeDesc nvarchar(255) NULL,
    FLTypeId int IDENTITY(1,1) NOT NULL,
    FLTypeOrder int NULL,
    FLTypeValue int NULL,
    PRIMARY KEY (FLTypeId)
);
GO

CREATE TABLE dbo.HolidayList (
    HolidayAdjDays int NOT NULL,
    HolidayAdjDaysDec int NULL,
    HolidayDate datetime NOT NULL,
    HolidayDesc nvarchar(255) NULL,
    HolidayGroup int NOT NULL,
    HolidayId int IDENTITY(1,1) NOT NULL,
    PRIMARY KEY (HolidayId)
);
GO

CREATE TABLE dbo.LaborVoucher (
    LaborVohActualMin int NULL,
    LaborVohEndDt datetime NULL,
    LaborVohId int IDENTITY(1,1) NOT NULL,
    LaborVohOperId int NOT NULL,
    LaborVohStandardMin int NULL,
    LaborVohStartDt datetime NULL,
    RoutingId int NOT NULL,
    PRIMARY KEY (LaborVohId)
);
GO

CREATE TABLE dbo.mdsq2ccd (
    cd_desc nvarchar(255) NOT NULL,
    cd_desc_seq_nbr smallint NOT NULL,
    col_nm nvarchar(255) NOT NULL,
    col_nm_cd_char nvarchar(255) NOT NULL,
    col_nm_cd_nbr smallint NOT NULL,
    last_chg_dt datetime NOT NULL,
    last_chg_rsn_cd nvarchar(255) NOT NULL,
    lng_cd nvarchar(255) NOT NULL,
    PRIMARY KEY (col_nm, col_nm_cd_nbr, col_nm_cd_char, cd_desc_seq_nbr, cd_desc, lng_cd, last_chg_dt, last_chg_rsn_cd)
);
GO

CREATE TABLE dbo.OrderFollowUpType (
    OrderFwUpAbbrv nvarchar(255) NULL,
    OrderFwUpActive bit NULL,
    OrderFwUpAssocId int NOT NULL,
    OrderFwUpId int IDENTITY(1,1) NOT NULL,
    OrderFwUpName nvarchar(255) NULL,
    OrderFwUpType int NOT NULL,
    PRIMARY KEY (OrderFwUpId)
);
GO

CREATE TABLE dbo.OrderLineComment (
    OrderLineCmt nvarchar(255) NULL,
    OrderLineCmtFwUpAssocId int NOT NULL,
    OrderLineCmtFwUpDt datetime NULL,
    OrderLineCmtFwUpFlag bit NULL,
    OrderLineCmtFwUpTypeId int NOT NULL,
    OrderLineCmtId int IDENTITY(1,1) NOT NULL,
    OrderLineCmtUpdDt datetime NULL,
    OrderLineId int NOT NULL,
    OrderLineUpdAssocId int NOT NULL,
    PRIMARY KEY (OrderLineCmtId)
);
GO

CREATE TABLE dbo.OrderLineStat (
    OrderLineId int NOT NULL,
    OrderLineStatFwUpAssocId int NOT NULL,
    OrderLineStatFwUpDt datetime NULL,
    OrderLineStatFwUpFlag bit NULL,
    OrderLineStatFwUpType int NOT NULL,
    OrderLineStatId int IDENTITY(1,1) NOT NULL,
    OrderLineStatUpdDt datetime NULL,
    OrderLineStatus nvarchar(255) NULL,
    OrderLineUpdAssocId int NOT NULL,
    OrdSectsId int NOT NULL,
    PRIMARY KEY (OrderLineStatId)
);
GO

CREATE TABLE dbo.OrdFASExtDtl (
    OrdBldCompleteDt datetime NULL,
    OrdBldReqSectQty int NULL,
    OrdBldReqShipSpt int NULL,
    OrdBldRequest bit NULL,
    OrdBldRequestedDt datetime NULL,
    OrdBldRequiredDt datetime NULL,
    OrdFASExtDtlId int IDENTITY(1,1) NOT NULL,
    OrdFASExtId int NOT NULL,
    OrdSectsId int NOT NULL,
    PRIMARY KEY (OrdFASExtDtlId)
);
GO

CREATE TABLE dbo.OrdFASExt (
    FASAsmblLn nvarchar(255) NULL,
    FASCmplQty int NULL,
    FASDueDt datetime NULL,
    FASOrdNbr nvarchar(255) NULL,
    FASOrdQty int NULL,
    FASPrgrsPnt int NULL,
    FASUnfilledQty int NULL,
    FASWorkCtr nvarchar(255) NULL,
    OrdBldReqDt datetime NULL,
    OrdBldReqSect int NULL,
    OrdBldTimeSec int NULL,
    OrdBuildReq bit NULL,
    OrdCatlgNbr nvarchar(255) NULL,
    OrdCdDesc nvarchar(255) NULL,
    OrderLineId int NOT NULL,
    OrdFASExtId int IDENTITY(1,1) NOT NULL,
    OrdMfgPartNbr nvarchar(255) NULL,
    OrdProdLn nvarchar(255) NULL,
    PRIMARY KEY (OrdFASExtId)
);
GO

CREATE TABLE dbo.OrdLineAssocAssigned (
    AssocAsgId int IDENTITY(1,1) NOT NULL,
    AssocAssignTypeId int NOT NULL,
    AssocId int NOT NULL,
    OrderLineId int NOT NULL,
    PRIMARY KEY (AssocAsgId)
);
GO

CREATE TABLE dbo.PartAttr1 (
    PartAttr1Id int IDENTITY(1,1) NOT NULL,
    PartAttrActive bit NULL,
    PartAttrCode bigint NOT NULL,
    PartAttrDesc nvarchar(255) NULL,
    PartTypeId int NOT NULL,
    PRIMARY KEY (PartAttr1Id)
);
GO

CREATE TABLE dbo.PartType (
    PartTypeActive bit NULL,
    PartTypeCode bigint NOT NULL,
    PartTypeDesc nvarchar(255) NULL,
    PartTypeId int IDENTITY(1,1) NOT NULL,
    PRIMARY KEY (PartTypeId)
);
GO

CREATE TABLE dbo.ProdFlowLane (
    AssyPartId int NOT NULL,
    FlowLaneEnterDt datetime NULL,
    FlowLaneId int IDENTITY(1,1) NOT NULL,
    FLTypeId int NOT NULL,
    OrdSectsId int NOT NULL,
    PRIMARY KEY (FlowLaneId)
);
GO

CREATE TABLE dbo.ProductionCount (
    AssemLineId int NOT NULL,
    ProdBklQty int NOT NULL,
    ProdCntDate datetime NOT NULL,
    ProdCntId int IDENTITY(1,1) NOT NULL,
    ProdCntQty int NOT NULL,
    ProdCntWorkCenter nvarchar(255) NULL,
    ProdWIPQty int NOT NULL,
    PRIMARY KEY (ProdCntId)
);
GO

CREATE TABLE dbo.SectionsRouting (
    OrdSectsId int NOT NULL,
    RoutingActFinishDt datetime NULL,
    RoutingActStartDt datetime NULL,
    RoutingId int IDENTITY(1,1) NOT NULL,
    RoutingNextWorkCtr nvarchar(255) NULL,
    RoutingQueuedDt datetime NULL,
    RoutingRunTimeMin int NULL,
    RoutingSchFinishDt datetime NULL,
    RoutingSchStartDt datetime NULL,
    RoutingStatusCD nvarchar(255) NULL,
    RoutingWorkCenter nvarchar(255) NULL,
    PRIMARY KEY (RoutingId)
);
GO

CREATE TABLE dbo.RoutingSeq (
    RtSeqId int IDENTITY(1,1) NOT NULL,
    AssemLineId int NOT NULL,
    RtSeqWorkCenter nvarchar(255) NULL,
    RtSeqNextWorkCtr nvarchar(255) NULL,
    RtSeqSeries nvarchar(255) NULL,
    RtSeqQueueTm int NOT NULL,
    RtSeqLeadTm int NOT NULL,
    RtSeqBaseTm int NOT NULL,
    RtSeqFeatureTm1 int NOT NULL,
    RtSeqFeatureTm2 int NOT NULL,
    RtSeqFeatureTm3 int NOT NULL,
    RtSeqFeatureTm4 int NOT NULL,
    RtSeqFeatureTm5 int NOT NULL,
    RtSeqFeatureKey nvarchar(255) NULL,
    PRIMARY KEY (RtSeqId)
);
GO

CREATE TABLE dbo.SEPlant (
    SEPlantActive bit NULL,
    SEPlantCity nvarchar(255) NULL,
    SEPlantDesin nvarchar(255) NULL,
    SEPlantId int IDENTITY(1,1) NOT NULL,
    SEPlantName nvarchar(255) NULL,
    SEPlantState nvarchar(255) NULL,
    SEPlantValue tinyint NULL,
    PRIMARY KEY (SEPlantId)
);
GO

CREATE TABLE dbo.TPickLoc1 (
    AssyPartId int NOT NULL,
    GroupNum int NULL,
    Location nvarchar(255) NULL,
    PartTypeId int NOT NULL,
    PickTypeId int NOT NULL,
    SpNotes nvarchar(255) NULL,
    TPkLoc1Id int IDENTITY(1,1) NOT NULL,
    PRIMARY KEY (TPkLoc1Id)
);
GO

CREATE TABLE dbo.TPickType (
    PControl int NULL,
    PickTypeId int IDENTITY(1,1) NOT NULL,
    POrder int NULL,
    PTypeAbbr nvarchar(255) NULL,
    PTypeDesc nvarchar(255) NULL,
    PRIMARY KEY (PickTypeId)
);
GO

CREATE VIEW dbo.SectLaborContentVw AS
SELECT al.AssemLineAbbrv, g.GateMESWorkCtr, g.GateName, CAST(g.GateOpsPerHour AS int) AS GateOpsPerHour,
       CAST(slc.SectTotalOperations / g.GateOpsPerHour AS int) AS LaborHrs,
       o.OrderFO, o.OrderJobName, ol.OrderLineNum, ol.OrderLineSL, ol.OrderLineSS, s.OrdSectShipSpt, s.OrdSectsNum,
       slc.SectTotalOperations, p.SEPlantDesin, ol.OrderLineShippedDt AS ShippedDate
FROM dbo.SectLaborContent slc
JOIN dbo.GatexRef g ON g.GatexRefId = slc.GatexRefId
JOIN dbo.OrdSection s ON s.OrdSectsId = slc.OrdSectsId
JOIN dbo.OrderLine ol ON ol.OrderLineId = s.OrderLineId
JOIN dbo.SEOrder o ON o.OrderId = ol.OrderId
JOIN dbo.AssemblyLine al ON al.AssemLineId = ol.AssemLineId
JOIN dbo.SEPlant p ON p.SEPlantId = al.SEPlantId;
GO

-- Closes a FAS order's build requests (one section, or all when @pOrdSectsNum is 0) and adds the
-- completed quantity.
CREATE PROCEDURE dbo.sp_CloseFASOrder
    @pFASAsmblLn nvarchar(255),
    @pFASOrdNbr nvarchar(255),
    @pOrdSectsNum int,
    @pCompleteQty int
AS
BEGIN
    UPDATE dbo.OrdFASExtDtl SET OrdBldCompleteDt = GETDATE()
    WHERE OrdFASExtId IN (SELECT OrdFASExtId FROM dbo.OrdFASExt WHERE FASOrdNbr = @pFASOrdNbr AND FASAsmblLn = @pFASAsmblLn)
      AND (@pOrdSectsNum = 0 OR OrdSectsId IN (SELECT OrdSectsId FROM dbo.OrdSection WHERE OrdSectsNum = @pOrdSectsNum))
    UPDATE dbo.OrdFASExt SET FASCmplQty = ISNULL(FASCmplQty, 0) + @pCompleteQty,
                             FASUnfilledQty = ISNULL(FASUnfilledQty, 0) - @pCompleteQty
    WHERE FASOrdNbr = @pFASOrdNbr AND FASAsmblLn = @pFASAsmblLn AND @pCompleteQty > 0
END
GO

-- Deletes the labour vouchers and routings of every section of an order (Q2C number = OrderFO).
CREATE PROCEDURE dbo.sp_DeleteRoutingDataByQ2C
    @pQ2C nvarchar(255)
AS
BEGIN
    DELETE FROM dbo.LaborVoucher WHERE RoutingId IN (
        SELECT r.RoutingId FROM dbo.SectionsRouting r
        JOIN dbo.OrdSection s ON s.OrdSectsId = r.OrdSectsId
        JOIN dbo.OrderLine ol ON ol.OrderLineId = s.OrderLineId
        JOIN dbo.SEOrder o ON o.OrderId = ol.OrderId
        WHERE o.OrderFO = @pQ2C)
    DELETE FROM dbo.SectionsRouting WHERE OrdSectsId IN (
        SELECT s.OrdSectsId FROM dbo.OrdSection s
        JOIN dbo.OrderLine ol ON ol.OrderLineId = s.OrderLineId
        JOIN dbo.SEOrder o ON o.OrderId = ol.OrderId
        WHERE o.OrderFO = @pQ2C)
END
GO

-- Kit start date per order line (Q2C = FO 8 + line 3 + SL 2 + SS 2), read by 010 T2DS_FIT OrderSchData;
-- a line without a kit start date has no row.
CREATE VIEW dbo.OrderKitStartDtVw AS
SELECT a.AssemLineAbbrv AS AssyLine, o.OrderJobName AS JobDesc, o.OrderJobName AS JobName,
       x.OrderLineCurAssyStDt AS KitStartDt, x.OrderLineActAssyStDt,
       o.OrderFO + l.OrderLineNum + l.OrderLineSL + l.OrderLineSS AS Q2C
FROM dbo.SEOrder o
JOIN dbo.OrderLine l ON l.OrderId = o.OrderId
JOIN dbo.AssemblyLine a ON a.AssemLineId = l.AssemLineId
JOIN dbo.OrderLinesExt x ON x.OrderLineId = l.OrderLineId
WHERE x.OrderLineCurAssyStDt IS NOT NULL
GO
