/*
 * Landing page whose buttons each send the browser to another page of the application through a
 * redirect.
 */
using System;

namespace TELSAREX
{
    public class Default : System.Web.UI.Page
    {
        protected System.Web.UI.WebControls.Table Table2;
        protected System.Web.UI.WebControls.Button btnDataEntry;
        protected System.Web.UI.WebControls.Button btnReport;
        protected void Page_Load(object sender, EventArgs e)
        {

        }

        protected void btnDataEntry_Click(object sender, EventArgs e)
        {
            // The "~/" prefix resolves against the application root, and this overload ends the
            // current response after the redirect.
            Response.Redirect("~/TELSAREX.aspx");
        }

        protected void btnReport_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/TELSAREX_Reports.aspx");
        }

        protected void btnShortageSheetRpt_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/Shortage_sheet_rpt.aspx");
        }
    }
}
