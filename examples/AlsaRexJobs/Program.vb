Imports TELNOVIO.AlsaRex
Imports TELNOVIO.StCl

''' <summary>
''' backlog FILE: imports a backlog export into the CT orders; costing FOLINESLSS: WIP value of an
''' order line by section; engr LINE: engineering-release statistics of the last 30 days;
''' fasfab COMPLETED OPEN: fills the FAS/FAB summary workbook.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Select Case args(0)
            Case "backlog"
                If Not IO.File.Exists(args(1)) Then
                    Console.WriteLine("Cannot read the backlog file: " & args(1))
                    Environment.Exit(1)
                End If
                Dim plant = New clsPlant().rtnPlantById(1)
                Dim lines = New clsAssemblyLine(plant).rtnAssemblyLines(True)
                Dim bo As New clsBackorders(plant.PlantLevel, lines(0))
                ' An order line already in CT is updated in place (its ids from LoadSection), not added
                ' again; a new line of an order seen before in the file joins that order.
                Dim orderIds As New Dictionary(Of String, Integer)
                For Each rec As scOrderImportInfo In bo.ImportBacklog(args(1), plant, lines)
                    Dim found = bo.LoadSection(rec)
                    rec.OrderLineId = found.OrderLineId
                    rec.OrderId = If(found.OrderId = 0 AndAlso orderIds.ContainsKey(rec.OrderFO), orderIds(rec.OrderFO), found.OrderId)
                    Console.WriteLine(rec.FOLineSLSS & " " & rec.AssemblyLine.LevelAbbrv & " " & bo.UpdateSection(rec, False).Replace(vbCrLf, " "))
                    If Not orderIds.ContainsKey(rec.OrderFO) Then orderIds(rec.OrderFO) = bo.LoadSection(rec).OrderId
                Next
            Case "costing"
                Dim cost As New clsOrderCosting(args(1), Date.Now)
                For Each s In cost.OrderSections
                    Console.WriteLine("section {0} at {1}: {2} of {3} min, WIP net {4:0.00}", s.OrdSectsNum, s.OrdSectsCurrWorkCtr, s.OrdSectCompleteMin, s.OrdSectTotalSTDMin, s.OrdSectWIPCostNet)
                Next
            Case "engr"
                Dim stats As New scEngrRelStats(args(1), Date.Today.AddDays(-30), Date.Today)
                Console.WriteLine("ICS {0}, DCS {1}, WWT {2} released; on time {3:0.0}%", stats.ICSSchRel, stats.DCSSchRel, stats.WWTSchRel, stats.AveOTOS)
            Case "fasfab"
                Dim data = New clsFASorders().ImportFASFABOrders(args(1), args(2))
                Console.WriteLine("{0} completed, {1} open", data.CompOrdersHash.Count, data.OpenOrderFas.Count)
        End Select
    End Sub
End Module
