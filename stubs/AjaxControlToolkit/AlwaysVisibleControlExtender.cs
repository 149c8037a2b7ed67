// Stand-in for AjaxControlToolkit's AlwaysVisibleControlExtender: pins the target control to a corner of the window.
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public enum VerticalSide { Top, Middle, Bottom }
    public enum HorizontalSide { Left, Center, Right }

    public class AlwaysVisibleControlExtender : ExtenderControlBase
    {
        public VerticalSide VerticalSide { get; set; }
        public HorizontalSide HorizontalSide { get; set; }

        protected override void OnPreRender(System.EventArgs e)
        {
            base.OnPreRender(e);
            var target = FindTarget(TargetControlID);
            var style = (target as WebControl)?.Style ?? (target as System.Web.UI.HtmlControls.HtmlControl)?.Style;
            if (style == null) return;
            style["position"] = "fixed";
            // In this stub, Middle and Center put the control's edge at 50%, whereas the toolkit
            // centres the control itself.
            style[VerticalSide == VerticalSide.Bottom ? "bottom" : "top"] = VerticalSide == VerticalSide.Middle ? "50%" : "0";
            style[HorizontalSide == HorizontalSide.Right ? "right" : "left"] = HorizontalSide == HorizontalSide.Center ? "50%" : "0";
        }
    }
}
