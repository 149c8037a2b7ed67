-- SE0085MSE: schedule-execution measures for 006 RENVOBEX, read through 007 PRIDETIA (MSE, RENVOBEX) and directly.
CREATE TABLE dbo.MSEUserRole (
    UserName varchar(100) NOT NULL PRIMARY KEY,
    Role varchar(50) NOT NULL
);
GO
CREATE TABLE dbo.MfgGate (
    AssemblyLineAbbrv varchar(20) NOT NULL,
    MfgGate varchar(50) NOT NULL,
    GateSeq int NOT NULL,
    PRIMARY KEY (AssemblyLineAbbrv, MfgGate)
);
GO
-- Run-rate thresholds per line and gate (MfgGate 'ALL' for the whole line) over a date range.
CREATE TABLE dbo.MSEConfiguration (
    MSEConfigId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AssemblyLineAbbrv varchar(20) NOT NULL,
    MfgGate varchar(50) NOT NULL,
    RunRateRed int NOT NULL,
    RunRateYellow int NOT NULL,
    RunRateGreen int NOT NULL,
    BeginDate datetime NOT NULL,
    EndDate datetime NOT NULL
);
GO
-- One unit (Q2C) passing one gate of a line: its schedule and what actually happened.
CREATE TABLE dbo.MSESchedule (
    Q2C varchar(20) NOT NULL,
    JobName varchar(100) NULL,
    AssemblyLineAbbrv varchar(20) NOT NULL,
    MfgGate varchar(50) NOT NULL,
    SER varchar(20) NULL,
    MechClpx varchar(10) NULL,
    ElecClpx varchar(10) NULL,
    Released datetime NULL,
    Queued datetime NULL,
    ScheduledStart datetime NULL,
    ScheduledFinish datetime NULL,
    ActualStart datetime NULL,
    ActualFinish datetime NULL,
    RunTime decimal(9,2) NULL,
    ShipDate datetime NULL,
    TargetDate datetime NULL
);
GO
-- Per-section stage dates of a Q2C and the days each stage is late (NULL = no data).
CREATE TABLE dbo.Q2CLoading (
    Q2C varchar(20) NOT NULL,
    Section varchar(20) NOT NULL,
    JobName varchar(100) NULL,
    EngRel datetime NULL, EngRelDays int NULL,
    KitStart datetime NULL,
    MatRelSchedule datetime NULL, MatRelDays int NULL,
    MechLineSchedule datetime NULL, MechLineDays int NULL,
    PanelWireSchedule datetime NULL, PanelWireDays int NULL,
    BussingSchedule datetime NULL, BussingDays int NULL,
    WiringSchedule datetime NULL, WiringDays int NULL,
    TestSchedule datetime NULL, TestDays int NULL,
    TargetShip datetime NULL,
    CurrProm datetime NULL,
    OrigProm datetime NULL,
    ShippedDate datetime NULL
);
GO
CREATE PROCEDURE dbo.sp_SelectUserRole @User varchar(100)
AS
    SELECT Role FROM dbo.MSEUserRole WHERE UserName = @User;
GO
CREATE PROCEDURE dbo.sp_InsertMSEConfigurationRecord
    @pAssemblyLineAbbrv varchar(20), @pMfgGate varchar(50), @pRunRateRed int,
    @pBeginDate datetime, @pEndDate datetime, @pRunRateGreen int, @pRunRateYellow int
AS
    INSERT INTO dbo.MSEConfiguration (AssemblyLineAbbrv, MfgGate, RunRateRed, RunRateYellow, RunRateGreen, BeginDate, EndDate)
    VALUES (@pAssemblyLineAbbrv, @pMfgGate, @pRunRateRed, @pRunRateYellow, @pRunRateGreen, @pBeginDate, @pEndDate);
    SELECT @@ROWCOUNT AS ROW_COUNT;
GO
-- Report 'Scheduled': units scheduled to start on the date; 'Completed': finished on the date;
-- 'Late': due by the date and not finished on time.
CREATE PROCEDURE dbo.sp_SelectScheduleDetails
    @pAssemblyLineAbbrv varchar(20), @pMfgGate varchar(50), @pReport varchar(20), @pScheduleDate datetime
AS
    SELECT Q2C, JobName,
           CONVERT(varchar(10), TargetDate, 101) AS TargetDate, CONVERT(varchar(10), ShipDate, 101) AS ShipDate,
           CONVERT(varchar(10), Released, 101) AS Released, CONVERT(varchar(10), Queued, 101) AS Queued,
           CONVERT(varchar(10), ActualStart, 101) AS ActualStart, SER, RunTime, ElecClpx, MechClpx,
           CONVERT(varchar(10), ScheduledStart, 101) AS ScheduledStart, CONVERT(varchar(10), ScheduledFinish, 101) AS ScheduledFinish,
           CONVERT(varchar(10), ActualFinish, 101) AS ActualFinish
    FROM dbo.MSESchedule
    WHERE AssemblyLineAbbrv = @pAssemblyLineAbbrv AND (@pMfgGate = 'ALL' OR MfgGate = @pMfgGate)
      AND ((@pReport = 'Scheduled' AND ScheduledStart >= @pScheduleDate AND ScheduledStart < DATEADD(day, 1, @pScheduleDate))
        OR (@pReport = 'Completed' AND ActualFinish >= @pScheduleDate AND ActualFinish < DATEADD(day, 1, @pScheduleDate))
        OR (@pReport = 'Late' AND ScheduledFinish < DATEADD(day, 1, @pScheduleDate)
            AND (ActualFinish IS NULL OR ActualFinish > ScheduledFinish)))
    ORDER BY ScheduledStart, Q2C;
GO
-- Run rate: units finished in the window per unit scheduled to finish in it; on time: finished by their scheduled finish (0 when no unit matches).
-- The latest thresholds saved for the line and gate colour the bands (0 when none is saved).
CREATE PROCEDURE dbo.sp_SelectMeasureScheduleExec
    @pAssemblyLineAbbrv varchar(20), @pMfgGate varchar(50), @pSchedBeginDate datetime, @pSchedEndDate datetime
AS
    SELECT CASE WHEN s.Scheduled = 0 THEN 0 ELSE s.Completed * 100 / s.Scheduled END AS PctRunKPI,
           CASE WHEN s.Completed = 0 THEN 0 ELSE s.OnTime * 100 / s.Completed END AS PctSchKPI,
           ISNULL(c.RunRateRed, 0) AS PctRunRed, ISNULL(c.RunRateYellow, 0) AS PctRunYellow,
           ISNULL(c.RunRateRed, 0) AS PctSchRed, ISNULL(c.RunRateYellow, 0) AS PctSchYellow
    FROM (SELECT ISNULL(SUM(CASE WHEN ScheduledFinish >= @pSchedBeginDate AND ScheduledFinish < DATEADD(day, 1, @pSchedEndDate) THEN 1 ELSE 0 END), 0) AS Scheduled,
                 ISNULL(SUM(CASE WHEN ActualFinish >= @pSchedBeginDate AND ActualFinish < DATEADD(day, 1, @pSchedEndDate) THEN 1 ELSE 0 END), 0) AS Completed,
                 ISNULL(SUM(CASE WHEN ActualFinish >= @pSchedBeginDate AND ActualFinish < DATEADD(day, 1, @pSchedEndDate) AND ActualFinish <= ScheduledFinish THEN 1 ELSE 0 END), 0) AS OnTime
          FROM dbo.MSESchedule
          WHERE AssemblyLineAbbrv = @pAssemblyLineAbbrv AND (@pMfgGate = 'ALL' OR MfgGate = @pMfgGate)) s
         LEFT JOIN dbo.MSEConfiguration c
       ON c.MSEConfigId = (SELECT MAX(MSEConfigId) FROM dbo.MSEConfiguration
                           WHERE AssemblyLineAbbrv = @pAssemblyLineAbbrv AND MfgGate = @pMfgGate
                             AND BeginDate <= @pSchedEndDate AND EndDate >= @pSchedBeginDate);
GO
CREATE PROCEDURE dbo.sp_SelectScheduleExec
    @pAssemblyLineAbbrv varchar(20), @pMfgGate varchar(50), @pSchedBeginDate datetime, @pSchedEndDate datetime
AS
    SELECT MfgGate, Scheduled, Completed, OnTime,
           CASE WHEN Scheduled = 0 THEN 0 ELSE Completed * 100 / Scheduled END AS PctRunKPI,
           CASE WHEN Completed = 0 THEN 0 ELSE OnTime * 100 / Completed END AS PctSchKPI
    FROM (SELECT g.MfgGate, g.GateSeq,
                 SUM(CASE WHEN s.ScheduledFinish >= @pSchedBeginDate AND s.ScheduledFinish < DATEADD(day, 1, @pSchedEndDate) THEN 1 ELSE 0 END) AS Scheduled,
                 SUM(CASE WHEN s.ActualFinish >= @pSchedBeginDate AND s.ActualFinish < DATEADD(day, 1, @pSchedEndDate) THEN 1 ELSE 0 END) AS Completed,
                 SUM(CASE WHEN s.ActualFinish >= @pSchedBeginDate AND s.ActualFinish < DATEADD(day, 1, @pSchedEndDate) AND s.ActualFinish <= s.ScheduledFinish THEN 1 ELSE 0 END) AS OnTime
          FROM dbo.MfgGate g
          LEFT JOIN dbo.MSESchedule s ON s.AssemblyLineAbbrv = g.AssemblyLineAbbrv AND s.MfgGate = g.MfgGate
          WHERE g.AssemblyLineAbbrv = @pAssemblyLineAbbrv AND (@pMfgGate = 'ALL' OR g.MfgGate = @pMfgGate)
          GROUP BY g.MfgGate, g.GateSeq) t
    ORDER BY GateSeq;
GO
CREATE PROCEDURE dbo.sp_MeasureGateFlow
    @pAssemblyLineAbbrv varchar(20), @pSchedBeginDate datetime, @pSchedEndDate datetime
AS
    EXEC dbo.sp_SelectScheduleExec @pAssemblyLineAbbrv, 'ALL', @pSchedBeginDate, @pSchedEndDate;
GO
-- Load per scheduled start day: units (@pReturnUnits = 1) or run hours, per head when @pHeadCount > 0;
-- finished units only when @pIncFinished = 1.
CREATE PROCEDURE dbo.sp_MeasureGateLoad
    @pAssemblyLineAbbrv varchar(20), @pMfgGate varchar(50), @pSchedBeginDate datetime, @pSchedEndDate datetime,
    @pReturnUnits int, @pHeadCount int, @pIncFinished bit
AS
    SELECT CONVERT(varchar(10), ScheduledStart, 101) AS SchDate,
           CASE WHEN @pReturnUnits = 1 THEN COUNT(*) * 1.0 ELSE SUM(RunTime) END
             / CASE WHEN @pHeadCount > 0 THEN @pHeadCount ELSE 1 END AS MfgGateLoad
    FROM dbo.MSESchedule
    WHERE AssemblyLineAbbrv = @pAssemblyLineAbbrv AND MfgGate = @pMfgGate
      AND ScheduledStart >= @pSchedBeginDate AND ScheduledStart < DATEADD(day, 1, @pSchedEndDate)
      AND (@pIncFinished = 1 OR ActualFinish IS NULL)
    GROUP BY CONVERT(varchar(10), ScheduledStart, 101)
    ORDER BY MIN(ScheduledStart);
GO
CREATE PROCEDURE dbo.sp_FetchMfgGates @pAssemblyLineAbbrv varchar(20)
AS
    SELECT MfgGate FROM dbo.MfgGate WHERE AssemblyLineAbbrv = @pAssemblyLineAbbrv ORDER BY GateSeq;
GO
CREATE PROCEDURE dbo.sp_FetchQ2CData @Q2C varchar(20)
AS
    SELECT Q2C, JobName FROM dbo.Q2CLoading WHERE Q2C = @Q2C;
GO
CREATE PROCEDURE dbo.sp_SelectAllRecordsByQ2C @Q2C varchar(20)
AS
    SELECT Q2C, Section, JobName,
           CAST(ISNULL(EngRel, '1901-01-01') AS datetime) AS EngRel, ISNULL(EngRelDays, -32767) AS EngRelDays,
           CAST(ISNULL(KitStart, '1901-01-01') AS datetime) AS KitStart,
           CAST(ISNULL(MatRelSchedule, '1901-01-01') AS datetime) AS MatRelSchedule, ISNULL(MatRelDays, -32767) AS MatRelDays,
           CAST(ISNULL(MechLineSchedule, '1901-01-01') AS datetime) AS MechLineSchedule, ISNULL(MechLineDays, -32767) AS MechLineDays,
           CAST(ISNULL(PanelWireSchedule, '1901-01-01') AS datetime) AS PanelWireSchedule, ISNULL(PanelWireDays, -32767) AS PanelWireDays,
           CAST(ISNULL(BussingSchedule, '1901-01-01') AS datetime) AS BussingSchedule, ISNULL(BussingDays, -32767) AS BussingDays,
           CAST(ISNULL(WiringSchedule, '1901-01-01') AS datetime) AS WiringSchedule, ISNULL(WiringDays, -32767) AS WiringDays,
           CAST(ISNULL(TestSchedule, '1901-01-01') AS datetime) AS TestSchedule, ISNULL(TestDays, -32767) AS TestDays,
           CAST(ISNULL(TargetShip, '1901-01-01') AS datetime) AS TargetShip, CAST(ISNULL(CurrProm, '1901-01-01') AS datetime) AS CurrProm,
           CAST(ISNULL(OrigProm, '1901-01-01') AS datetime) AS OrigProm, CAST(ISNULL(ShippedDate, '1901-01-01') AS datetime) AS ShippedDate
    FROM dbo.Q2CLoading
    WHERE Q2C = @Q2C
    ORDER BY Section;
GO
