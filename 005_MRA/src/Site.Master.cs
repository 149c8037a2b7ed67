/*
 * Declares the controls of the shared master layout, which are a head placeholder, a login view, a
 * navigation menu and a main content placeholder; its load handler does nothing.
 */
using System;
using System.Web.UI;

namespace MRA
{
    public partial class Site : System.Web.UI.MasterPage
    {
        protected System.Web.UI.WebControls.ContentPlaceHolder HeadContent;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.WebControls.LoginView HeadLoginView;
        protected System.Web.UI.WebControls.Menu NavigationMenu;
        protected System.Web.UI.WebControls.ContentPlaceHolder Main1Content;

        protected void Page_Load(object sender, EventArgs e)
        {
        }
    }
}
