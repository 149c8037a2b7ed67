// Stand-in for AjaxControlToolkit's CalendarExtender: the target text box takes a typed date in Format
// (shown as its placeholder); no popup calendar is drawn.
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public class CalendarExtender : ExtenderControlBase
    {
        public string Format { get; set; }

        protected override void OnPreRender(System.EventArgs e)
        {
            base.OnPreRender(e);
            var box = FindTarget(TargetControlID) as WebControl;
            if (box != null && !string.IsNullOrEmpty(Format)) box.Attributes["placeholder"] = Format.ToLowerInvariant();
        }
    }
}
