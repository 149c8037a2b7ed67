Imports System.Data.SqlClient

''' <summary>
''' The rows the tests load into SE0085FAB (and order lines 16001-16007 in SE0085CT): the SM/CU/IB hierarchy with its work
''' centres, completions, capacity, and seven schedule headers. Headers 1-6 are released, each with one SM order
''' (Q2C-16-00n, n*10 pieces, nests N-1, N-3, N-5); header 1 also has a copper order and header 2 an IB order.
''' Header 7 is unreleased and holds two SM orders completed today, one on time and one late.
''' </summary>
Friend Module Data
    ''' <summary>
    ''' Exec and Scalar each open their own connection with this string. Rows in SE0085CT are
    ''' reached by three-part names from inside this database.
    ''' </summary>
    Public Const Fab As String = "Data Source=127.0.0.1;Initial Catalog=SE0085FAB;User ID=sa;Password=sa"

    ''' <summary>The first weekday after today: every open order starts then.</summary>
    Public ReadOnly Property StartDay As Date
        Get
            ' Starts from tomorrow and skips weekends. For example, on a Friday, tomorrow is
            ' Saturday, Saturday and Sunday are skipped, and the result is Monday.
            Dim d = Date.Today.AddDays(1)
            While d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday
                d = d.AddDays(1)
            End While
            Return d
        End Get
    End Property

    Public Sub Exec(sql As String, ParamArray args As Object())
        Using cn As New SqlConnection(Fab), cmd As New SqlCommand(sql, cn)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Scalar(sql As String, ParamArray args As Object()) As Object
        Using cn As New SqlConnection(Fab), cmd As New SqlCommand(sql, cn)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            cn.Open()
            ' Gives the first column of the first row. A NULL value comes back as DBNull.Value,
            ' which the tests compare against.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Called from each test class constructor, so every test starts from the same rows whatever
    ''' earlier tests changed.
    ''' </summary>
    Public Sub Load()
        Dim today = Date.Today, w = StartDay
        ' FAB tables are emptied whole. In SE0085CT only ids 16001-16099 are removed, so other
        ' rows there stay.
        Exec("DELETE FROM ProgGrpLevel1; DELETE FROM ProgGrpLevel2; DELETE FROM ProgGrpLevel3; DELETE FROM ProdWCXref; DELETE FROM FabParams; " &
             "DELETE FROM FabCompWorkCtr; DELETE FROM FabOpenOrder; DELETE FROM FABHeaderData; DELETE FROM FABHdrComment; " &
             "DELETE FROM SE0085CT.dbo.OrderLine WHERE OrderLineId BETWEEN 16001 AND 16099; DELETE FROM SE0085CT.dbo.SEOrder WHERE OrderId BETWEEN 16001 AND 16099; " &
             "DELETE FROM SE0085CT.dbo.AssemblyLine WHERE AssemLineId BETWEEN 16001 AND 16099")
        ' Each IDENTITY_INSERT is turned off before the next table's is turned on, because SQL
        ' Server allows only one table with it on per session. Completions are 300 + 200 = 500 SM
        ' pieces two days ago and 900 CU pieces yesterday.
        Exec("SET IDENTITY_INSERT ProgGrpLevel1 ON; INSERT INTO ProgGrpLevel1 (ProgGrpL1Id, ProgGrpL1Abbrv, ProgGrpL1Value, ProgGrpL1Active) VALUES (1, 'SM', 1, 1), (2, 'CU', 2, 1), (3, 'IB', 3, 1); SET IDENTITY_INSERT ProgGrpLevel1 OFF; " &
             "SET IDENTITY_INSERT ProgGrpLevel2 ON; INSERT INTO ProgGrpLevel2 (ProgGrpL2Id, ProgGrpL1Id, ProgGrpL2Abbrv, ProgGrpL2Value, ProgGrpL2Active) VALUES (1, 1, 'PUNCH', 11, 1), (2, 1, 'BRAKE', 12, 1), (3, 2, 'SAW', 21, 1); SET IDENTITY_INSERT ProgGrpLevel2 OFF; " &
             "SET IDENTITY_INSERT ProgGrpLevel3 ON; INSERT INTO ProgGrpLevel3 (ProgGrpL3Id, ProgGrpL2Id, ProgGrpL3Abbrv, ProgGrpL3Value, ProgGrpL3Active) VALUES (1, 1, 'TRUMPF', 101, 1); SET IDENTITY_INSERT ProgGrpLevel3 OFF; " &
             "INSERT INTO ProdWCXref (ProdWorkCtr, ProdWCXrefValue, ProgGrpL1Value, ProgGrpL2Value, ProgGrpL3Value, ProdWCXrefActive) VALUES ('WC-PUN', 1, 1, 11, 101, 1), ('WC-BRK', 2, 1, 12, 0, 1), ('WC-CU', 3, 2, 21, 0, 1), ('WC-IB', 4, 3, 0, 0, 1); " &
             "INSERT INTO FabParams (FabParamName, FabParamData, FabParamMIN, FabParamMAX, FabParamValue) VALUES ('Capacity', 1000, 0, 5000, 0); " &
             "INSERT INTO FabCompWorkCtr (CompDate, CompQty, CompWorkCtr, PastDueQty) VALUES (@p0, 300, 'WC-PUN', 0), (@p0, 200, 'WC-BRK', 0), (@p1, 900, 'WC-CU', 0); " &
             "SET IDENTITY_INSERT SE0085CT.dbo.AssemblyLine ON; INSERT INTO SE0085CT.dbo.AssemblyLine (AssemLineId, AssemLineAbbrv, AssemLineActive, SEPlantId) VALUES (16001, 'L16A', 1, 1), (16002, 'L16B', 1, 1); SET IDENTITY_INSERT SE0085CT.dbo.AssemblyLine OFF; " &
             "INSERT INTO FABHdrComment (FABHdrId, FABHdrCmt, FABHdrCmtUpdDt, FABHdrUpdAssocId) VALUES (1, 'first note', @p1, 'tester')",
             today.AddDays(-2), today.AddDays(-1))
        For h = 1 To 7
            Exec("SET IDENTITY_INSERT SE0085CT.dbo.SEOrder ON; INSERT INTO SE0085CT.dbo.SEOrder (OrderId, OrderFO, OrderJobName) VALUES (@p0, @p1, @p2); SET IDENTITY_INSERT SE0085CT.dbo.SEOrder OFF; " &
                 "SET IDENTITY_INSERT SE0085CT.dbo.OrderLine ON; INSERT INTO SE0085CT.dbo.OrderLine (OrderLineId, OrderId, AssemLineId, OrderLineNum, OrderLineSER, OrderLineSL, OrderLineSS) VALUES (@p0, @p0, @p3, @p4, @p5, '01', '01'); SET IDENTITY_INSERT SE0085CT.dbo.OrderLine OFF; " &
                 "SET IDENTITY_INSERT FABHeaderData ON; INSERT INTO FABHeaderData (FABHdrId, OrderLineId, OrdShipSplt, FABHdrSubmitOrdDt, FABHdrShipSpltDueDt) VALUES (@p6, @p0, 1, @p7, @p8); SET IDENTITY_INSERT FABHeaderData OFF",
                 16000 + h, "FO16" & h, "Job " & h, If(h <= 5, 16001, 16002), "00" & h, "SER-" & h, h, today.AddDays(-10), today.AddDays(30 + h))
            ' Quantity is h*10 and nests exist only for odd h (N-1, N-3, N-5, N-7). Header 7 is
            ' status "U". The six released SM orders add up to 10+20+…+60 = 210 pieces, all
            ' starting on StartDay.
            Order(h, "WC-PUN", "P-" & h, h * 10, If(h Mod 2 = 1, "N-" & h, Nothing), w, If(h = 7, "U", "R"), Nothing)
        Next
        Order(1, "WC-CU", "CU-1", 4, Nothing, w, "R", Nothing)
        Order(2, "WC-IB", "IB-2", 2, Nothing, w, "R", Nothing)
        ' Both orders are completed today. P-71 started yesterday, so it is due tomorrow and is on
        ' time. P-72 is given a due date of yesterday, so it is late.
        Order(7, "WC-PUN", "P-71", 1, Nothing, today.AddDays(-1), "R", today)
        Order(7, "WC-PUN", "P-72", 1, Nothing, today.AddDays(-8), "R", today)
    End Sub

    ''' <summary>A fab order for header h, due two days after it starts (the P-72 one is due before today).</summary>
    Private Sub Order(h As Integer, workCtr As String, part As String, qty As Integer, nest As String, start As Date, status As String, completed As Date?)
        ' The Q2C number is "Q2C-16-00"&h, the order number is "K-"&part, and nest notes are
        ' written only when a nest is given.
        Exec("INSERT INTO FabOpenOrder (FABHdrId, fb_q2c_nbr, fb_workctr, fb_nest_id, nest_notes, kb_ord_nbr, kb_mfg_part_nbr, kb_ord_qty, kb_ord_dt, kb_fas_due_dt, kb_status_cd, fb_cmpl_dt) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
             h, "Q2C-16-00" & h, workCtr, nest, If(nest Is Nothing, Nothing, "nest of " & part), "K-" & part, part, qty, start,
             If(part = "P-72", Date.Today.AddDays(-1), start.AddDays(2)), status, completed)
    End Sub
End Module
