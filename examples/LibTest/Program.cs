// Example: 004 LibTest Schedule.getOrder reads FabCompWorkCtr of SE0085FAB (connection string fabConn in App.config).
using System;
using System.Data.SqlClient;

class Program
{
    static void Main()
    {
        using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=SE0085FAB;User Id=example;Password=example"))
        {
            cn.Open();
            // The table is emptied first so that only these two rows exist when getOrder reads it.
            new SqlCommand(@"DELETE FROM FabCompWorkCtr;
                INSERT INTO FabCompWorkCtr (CompDate, CompQty, CompWorkCtr, PastDueQty) VALUES ('2016-03-01', 12, 'PUNCH', 1);
                INSERT INTO FabCompWorkCtr (CompDate, CompQty, CompWorkCtr, PastDueQty) VALUES ('2016-03-02', 7, 'BRAKE', 0);", cn).ExecuteNonQuery();
        }
        // ExecuteNonQuery has committed the rows before this runs, so getOrder's separate
        // connection can read them.
        foreach (var o in new LibTest.Schedule().getOrder())
            Console.WriteLine($"{o.CompId} {o.CompWorkCtr} {o.CompDate} qty {o.CompQty} past due {o.PastDueQty}");
    }
}
