// Stand-in for AjaxControlToolkit's ModalPopupExtender: the popup panel stays hidden until Show() is called
// on the server (or the target control is clicked); then it is drawn centred over a shaded background.
// The cancel control hides it again.
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public class ModalPopupExtender : ExtenderControlBase
    {
        private bool shown;

        public string PopupControlID { get; set; }
        public string CancelControlID { get; set; }
        public string BackgroundCssClass { get; set; }

        public void Show()
        {
            shown = true;
        }

        protected override void OnPreRender(System.EventArgs e)
        {
            base.OnPreRender(e);
            var popup = FindTarget(PopupControlID) as WebControl;
            if (popup == null) return;
            popup.Style["display"] = shown ? "block" : "none";
            popup.Style["position"] = "fixed";
            popup.Style["left"] = "50%";
            // The popup is placed at 40% of the window height, where the toolkit centres it
            // vertically.
            popup.Style["top"] = "40%";
            popup.Style["transform"] = "translate(-50%,-50%)";
            popup.Style["z-index"] = "10001";
            // The inline rgba background overrides any colour that BackgroundCssClass sets, while
            // the toolkit leaves the shading to that class.
            string show = "function(){var p=document.getElementById('" + popup.ClientID + "');p.style.display='block';" +
                "var b=document.createElement('div');b.id=p.id+'_bg';b.className='" + BackgroundCssClass + "';" +
                "b.style.cssText='position:fixed;left:0;top:0;width:100%;height:100%;z-index:10000;background:rgba(0,0,0,.4)';" +
                "document.body.appendChild(b);return false;}";
            string hide = "function(){document.getElementById('" + popup.ClientID + "').style.display='none';" +
                "var b=document.getElementById('" + popup.ClientID + "_bg');if(b)b.parentNode.removeChild(b);return false;}";
            string script = "(function(){var show=" + show + ",hide=" + hide + ";";
            var target = FindTarget(TargetControlID);
            if (target != null) script += "var t=document.getElementById('" + target.ClientID + "');if(t)t.onclick=show;";
            var cancel = FindTarget(CancelControlID);
            if (cancel != null) script += "var c=document.getElementById('" + cancel.ClientID + "');if(c)c.onclick=hide;";
            if (shown) script += "show();";
            RegisterScript(script + "})();");
        }
    }
}
