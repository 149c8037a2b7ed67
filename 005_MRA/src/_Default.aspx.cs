/*
 * Start page whose two buttons redirect to the NCR or scrap page, each with an empty NCR_Number
 * query value.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

namespace MRA
{
    public partial class Default : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }

        protected void btnNCR_Click(object sender, EventArgs e)
        {
            // An empty NCR_Number gives the target page a blank number to start from.
            Response.Redirect("~/NCR.aspx?NCR_Number=");
        }

        protected void btcScrap_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/SCRAP.aspx?NCR_Number=");
        }
    }
}
