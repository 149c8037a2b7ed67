// Stand-in for AjaxControlToolkit's extender base: a control bound to another control by TargetControlID.
using System.Web.UI;

namespace AjaxControlToolkit
{
    /// <summary>
    /// This derives from Control, so no ScriptManager is required, unlike the toolkit's extenders.
    /// </summary>
    public abstract class ExtenderControlBase : Control
    {
        public string TargetControlID { get; set; }

        protected Control FindTarget(string id)
        {
            if (string.IsNullOrEmpty(id)) return null;
            for (Control c = NamingContainer; c != null; c = c.NamingContainer)
            {
                Control found = c.FindControl(id);
                if (found != null) return found;
            }
            return null;
        }

        protected void RegisterScript(string script)
        {
            ScriptManager.RegisterStartupScript(this, GetType(), ClientID, script, true);
        }
    }
}
