using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;

namespace LibTest
{
    public class Schedule
    {
        public struct Order
        {
            private int compId;
            private string compWorkCtr;
            private string compDate;
            private int compQty;
            private int pastDueQty;
            public int CompId { get => compId; set => compId = value; }
            public string CompWorkCtr { get => compWorkCtr; set => compWorkCtr = value; }
            public string CompDate { get => compDate; set => compDate = value; }
            public int CompQty { get => compQty; set => compQty = value; }
            public int PastDueQty { get => pastDueQty; set => pastDueQty = value; }
        }

        string conn = System.Configuration.ConfigurationManager.ConnectionStrings["fabConn"].ConnectionString;

        public List<Order> getOrder()
        {
            SqlConnection cn = new SqlConnection(conn);
            SqlCommand cmd;
            SqlDataReader rdr;
            List<Order> orders = new List<Order>();
            try
            {
                cn.Open();
                cmd = new SqlCommand("select top 100 CompId,CompWorkCtr,CompDate,CompQty,PastDueQty from FabCompWorkCtr", cn);
                rdr = cmd.ExecuteReader();
                while (rdr.Read())
                {
                    Order tmp = new Order();
                    tmp.CompId = int.Parse(rdr["CompId"].ToString());
                    tmp.CompWorkCtr = rdr["CompWorkCtr"].ToString();
                    tmp.CompDate = rdr["CompDate"].ToString();
                    tmp.CompQty = int.Parse(rdr["CompQty"].ToString());
                    tmp.PastDueQty = int.Parse(rdr["PastDueQty"].ToString());
                    orders.Add(tmp);
                }
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                cn.Close();
                cn.Dispose();
            }
            return orders;
        }
    }
}
