// Example: 001 LORLALIN ecDataInterface on SE0085CT, reached through its own server name dbserver.example\SQLEXPRESS
// (pointed at this machine by an /etc/hosts line); the rows are loaded first through 127.0.0.1.
using System;
using System.Data.SqlClient;
using LORLALIN;

class Program
{
    static void Main()
    {
        // The INSERT does not give AssemLineId, so the value is read back by abbreviation and kept
        // for UpdateAssemLine after the connection closes.
        int line221;
        using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=SE0085CT;User Id=example;Password=example"))
        {
            cn.Open();
            // The deletes go from OrderLine and the tables filled from it toward SEOrder and
            // AssemblyLine, which OrderLine points at. The cross join then yields exactly one
            // order line, because each of those two tables holds one row.
            new SqlCommand(@"DELETE FROM SectLaborContent; DELETE FROM OrdSection; DELETE FROM OrderLinesExt; DELETE FROM OrderLine;
                DELETE FROM SEOrder; DELETE FROM GatexRef; DELETE FROM AssemblyLine;
                INSERT INTO AssemblyLine (AssemLineAbbrv, AssemLineName, SEPlantId) VALUES ('221', 'Line 221', 1);
                INSERT INTO SEOrder (OrderFO) VALUES ('34181855');
                INSERT INTO OrderLine (AssemLineId, OrderId, OrderLineNum, OrderLineSL, OrderLineSS) SELECT a.AssemLineId, o.OrderId, '001', '00', '01' FROM SEOrder o, AssemblyLine a;
                INSERT INTO OrderLinesExt (OrderLineId, OrderLineActEngrRelDt) SELECT OrderLineId, '2016-02-10 08:00' FROM OrderLine;
                INSERT INTO OrdSection (OrderLineId, OrdSectsNum) SELECT OrderLineId, 1 FROM OrderLine;
                INSERT INTO GatexRef (GateName, GateOpsPerHour) VALUES ('G10', 8)", cn).ExecuteNonQuery();
            line221 = (int)new SqlCommand("SELECT AssemLineId FROM AssemblyLine WHERE AssemLineAbbrv = '221'", cn).ExecuteScalar();
        }
        var db = new ecDataInterface();
        // The first two calls hit the same section, with 40 and then 44. Section 9 has no
        // OrdSection row, since only section 1 was inserted.
        Console.WriteLine("StoreLC section 1: " + db.StoreLC("34181855", "001", "00", "01", 1, "G10", 40));
        Console.WriteLine("StoreLC again:     " + db.StoreLC("34181855", "001", "00", "01", 1, "G10", 44));
        Console.WriteLine("StoreLC section 9: " + db.StoreLC("34181855", "001", "00", "01", 9, "G10", 40));
        // The order key is the four parts joined: 341818550010001.
        db.UpdateAssemLine("34181855" + "001" + "00" + "01", line221);
        // The 2016 range covers the engineering release date stored in OrderLinesExt above.
        foreach (var o in db.rtnEngrRel(new DateTime(2016, 1, 1), new DateTime(2016, 12, 31)))
            Console.WriteLine($"released {o.Q2CFO}-{o.Q2CLine}-{o.Q2CSL}-{o.Q2CSS} line {o.Q2CAssemLn} on {o.EngrRelDt:d}");
    }
}
