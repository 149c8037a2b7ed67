/*
 * Code-behind for the About page; its load handler does nothing.
 */
using System;

namespace TELSAREX
{
    public class About : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }
    }
}
