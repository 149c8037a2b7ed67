/*
 * Supplies three chained AjaxControlToolkit cascading dropdowns of reasons, called from client
 * script. Each list comes from MRAParams rows named REASON, matched case-insensitively, whose
 * effective date window contains the current date; a null start or end date is treated as open.
 * Each web method builds its SQL and passes it to GetData, which returns text/value pairs sorted
 * by text. The second and third lists leave out the ids already chosen in the earlier dropdowns,
 * which are read from the knownCategoryValues string the control posts, so a reason cannot be
 * picked twice.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Web;
using System.Web.Services;
using System.Data.SqlClient;
using System.Configuration;
using AjaxControlToolkit;

namespace MRA
{
    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    [System.ComponentModel.ToolboxItem(false)]
    [System.Web.Script.Services.ScriptService]
    public class ReasonServices : System.Web.Services.WebService
    {
        [WebMethod]
        public AjaxControlToolkit.CascadingDropDownNameValue[] GetReason1(string knownCategoryValues)
        {
            // knownCategoryValues is ignored here because the first list has no parent selection.
            string query = "SELECT MRAParamData,MRAParamsId FROM MRAParams WHERE upper(MRAParamName)=upper('REASON') and getdate() >=isnull(MRAParamEffStDt,CONVERT(date, '1901-01-01')) and getdate() <=isnull(MRAParamEffEndDt,CONVERT(date, '2039-12-31')) order by MRAParamData";
            List<AjaxControlToolkit.CascadingDropDownNameValue> reason = GetData(query);
            return reason.ToArray();
        }
            
            [WebMethod]
        public AjaxControlToolkit.CascadingDropDownNameValue[] GetReason2(string knownCategoryValues)
        {
            // The posted string has the form "category:value;", so "Reason1:12;" yields "12". A
            // missing key yields null, which is sent as DBNull below, because a parameter with a
            // null Value would not be sent at all.
            string reason1 = AjaxControlToolkit.CascadingDropDown.ParseKnownCategoryValuesString(knownCategoryValues)["Reason1"];
            // @Reason1 is a single scalar, so NOT IN excludes exactly one id.
            string query = "SELECT MRAParamData,MRAParamsId FROM MRAParams WHERE upper(MRAParamName)=upper('REASON') and MRAParamsId NOT IN (@Reason1) and getdate() >=isnull(MRAParamEffStDt,CONVERT(date, '1901-01-01')) and getdate() <=isnull(MRAParamEffEndDt,CONVERT(date, '2039-12-31')) order by MRAParamData";
            List<AjaxControlToolkit.CascadingDropDownNameValue> reason = GetData(query,
                new SqlParameter("@Reason1", (object)reason1 ?? DBNull.Value));
            return reason.ToArray();
        }

        [WebMethod]
        public AjaxControlToolkit.CascadingDropDownNameValue[] GetReason3(string knownCategoryValues)
        {
            string reason1 = AjaxControlToolkit.CascadingDropDown.ParseKnownCategoryValuesString(knownCategoryValues)["Reason1"];
            // Both ids come from the same posted string, so "Reason1:12;Reason2:7;" excludes 12
            // and 7 from the third list.
            string reason2 = AjaxControlToolkit.CascadingDropDown.ParseKnownCategoryValuesString(knownCategoryValues)["Reason2"];
            string query = "SELECT MRAParamData,MRAParamsId FROM MRAParams WHERE upper(MRAParamName)=upper('REASON') and MRAParamsId NOT IN (@Reason1,@Reason2) and getdate() >=isnull(MRAParamEffStDt,CONVERT(date, '1901-01-01')) and getdate() <=isnull(MRAParamEffEndDt,CONVERT(date, '2039-12-31')) order by MRAParamData";
            List<AjaxControlToolkit.CascadingDropDownNameValue> reason = GetData(query,
                new SqlParameter("@Reason1", (object)reason1 ?? DBNull.Value),
                new SqlParameter("@Reason2", (object)reason2 ?? DBNull.Value));
            return reason.ToArray();
        }
        /// <summary>
        /// The params array lets GetReason1 pass no parameters. Columns are read by position: index
        /// 0 becomes the displayed name and index 1 the value, so every query must keep
        /// MRAParamData first and MRAParamsId second.
        /// </summary>
        private List<AjaxControlToolkit.CascadingDropDownNameValue> GetData(string query, params SqlParameter[] parameters)
        {
            string connectionString = ConfigurationManager.ConnectionStrings["SE0085MRA"].ConnectionString; SqlCommand cmd = new SqlCommand(query);
            cmd.Parameters.AddRange(parameters);
            List<AjaxControlToolkit.CascadingDropDownNameValue> ddList = new List<AjaxControlToolkit.CascadingDropDownNameValue>();
            using (SqlConnection con = new SqlConnection(connectionString))
            {
                con.Open();
                // The command is built before the connection and attached only once the connection
                // is open.
                cmd.Connection = con;
                using (SqlDataReader sdr = cmd.ExecuteReader())
                {
                    while (sdr.Read())
                    {
                        ddList.Add(new AjaxControlToolkit.CascadingDropDownNameValue()
                        {
                            name = sdr[0].ToString(),
                            value = sdr[1].ToString(),
                        });
                    }
                    sdr.Close();
                    con.Close();
                    // The list returned here may be empty, which leaves the dropdown with no
                    // options. Returning inside the using blocks still disposes the reader and the
                    // connection.
                    return ddList;
                }
            }
        }
    }
}
