/*
 * Seeds the FAB completions table with 101 generated rows and checks that Schedule.getOrder
 * returns 100 of them with their fields mapped. Row i has work centre WC followed by i as three
 * digits, quantity 10 + i, past-due quantity i % 3 and a date i days after 1 March 2016.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using LibTest;
using Xunit;

namespace LibTest.Tests
{
    public class ScheduleTests
    {
        [Fact]
        public void GetOrderReturnsTheFirstHundredWorkCentreCompletions()
        {
            // 101 completions on work centres WC000..WC100, loaded into SE0085FAB through the fabConn catalog.
            using (var cn = new SqlConnection("Data Source=127.0.0.1;Initial Catalog=SE0085FAB;User Id=test;Password=test"))
            {
                cn.Open();
                new SqlCommand("DELETE FROM FabCompWorkCtr", cn).ExecuteNonQuery();
                var ins = new SqlCommand("INSERT INTO FabCompWorkCtr (CompDate, CompQty, CompWorkCtr, PastDueQty) VALUES (@d, @q, @w, @p)", cn);
                ins.Parameters.Add("@d", System.Data.SqlDbType.DateTime);
                ins.Parameters.Add("@q", System.Data.SqlDbType.Int);
                ins.Parameters.Add("@w", System.Data.SqlDbType.VarChar, 255);
                ins.Parameters.Add("@p", System.Data.SqlDbType.Int);
                // The loop runs 0 to 100 inclusive, giving 101 rows, one more than getOrder is
                // expected to return.
                for (int i = 0; i <= 100; i++)
                {
                    ins.Parameters["@d"].Value = new DateTime(2016, 3, 1).AddDays(i);
                    ins.Parameters["@q"].Value = 10 + i;
                    ins.Parameters["@w"].Value = "WC" + i.ToString("000");
                    ins.Parameters["@p"].Value = i % 3;
                    ins.ExecuteNonQuery();
                }
            }

            var orders = new Schedule().getOrder();

            Assert.Equal(100, orders.Count);
            // Row 2: quantity 10 + 2 = 12, past due 2 % 3 = 2, date 1 March plus 2 days.
            var first = orders.Single(o => o.CompWorkCtr == "WC002");
            Assert.Equal(12, first.CompQty);
            Assert.Equal(2, first.PastDueQty);
            // CompDate comes back as a string, so it is parsed before it is compared.
            Assert.Equal(new DateTime(2016, 3, 3), DateTime.Parse(first.CompDate));
        }
    }
}
