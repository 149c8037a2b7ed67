// Stand-in for AjaxControlToolkit's CascadingDropDown: fills the target DropDownList in the browser from a
// script service method (ServicePath/ServiceMethod, JSON body {knownCategoryValues: "Cat1:v1;Cat2:v2;"}, the
// selected values of the parent lists up the ParentControlID chain) and refills it whenever the parent changes.
// The chosen value is also kept in a hidden field (the toolkit's client state), which is posted even when the script
// has disabled the list. On a postback, once view state is loaded, the value chosen in the browser is selected in
// the list (its item added when absent) so that SelectedValue reads it.
using System.Collections.Specialized;
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public class CascadingDropDown : ExtenderControlBase
    {
        public string ParentControlID { get; set; }
        public string Category { get; set; }
        public string PromptText { get; set; }
        public string ServicePath { get; set; }
        public string ServiceMethod { get; set; }

        // "Reason1:3;Reason2:5;" -> {Reason1: 3, Reason2: 5}; a missing category reads as null.
        public static StringDictionary ParseKnownCategoryValuesString(string knownCategoryValues)
        {
            StringDictionary values = new StringDictionary();
            foreach (string pair in (knownCategoryValues ?? "").Split(';'))
            {
                int colon = pair.IndexOf(':');
                if (colon > 0) values[pair.Substring(0, colon)] = pair.Substring(colon + 1);
            }
            return values;
        }

        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            var list = FindTarget(TargetControlID) as ListControl;
            if (list == null || !Page.IsPostBack) return;
            string chosen = Page.Request.Form[list.UniqueID] ?? Page.Request.Form[list.UniqueID + "_ClientState"];
            if (chosen == null) return;
            if (list.Items.FindByValue(chosen) == null) list.Items.Add(chosen == "" ? new ListItem(PromptText, "") : new ListItem(chosen, chosen));
            list.SelectedValue = chosen;
        }

        protected override void OnPreRender(System.EventArgs e)
        {
            base.OnPreRender(e);
            var list = FindTarget(TargetControlID) as ListControl;
            if (list == null) return;
            Page.ClientScript.RegisterHiddenField(list.UniqueID + "_ClientState", list.SelectedValue);
            var parent = FindTarget(ParentControlID);
            string url = ResolveUrl(ServicePath) + "/" + ServiceMethod;
            Page.ClientScript.RegisterStartupScript(GetType(), ClientID, "(function(){var d=document.getElementById('" + list.ClientID + "');" +
                "var p=" + (parent == null ? "null" : "document.getElementById('" + parent.ClientID + "')") + ";" +
                "d.cddCategory='" + Category + "';d.cddParent=p;var chosen=d.value,seq=0;" +
                "function load(){var k='',n=++seq;for(var a=p;a;a=a.cddParent){if(!a.value){d.options.length=0;d.add(new Option('" + PromptText + "',''));d.disabled=true;d.dispatchEvent(new Event('change'));return;}k=a.cddCategory+':'+a.value+';'+k;}" +
                "var x=new XMLHttpRequest();x.open('POST','" + url + "');x.setRequestHeader('Content-Type','application/json; charset=utf-8');" +
                "x.onload=function(){if(n!==seq)return;var r=JSON.parse(x.responseText);r=r.d||r;d.options.length=0;d.add(new Option('" + PromptText + "',''));" +
                "for(var i=0;i<r.length;i++){d.add(new Option(r[i].name,r[i].value));}d.value=chosen;if(d.selectedIndex<0)d.value='';d.disabled=false;d.dispatchEvent(new Event('change'));};" +
                "x.send(JSON.stringify({knownCategoryValues:k}));}" +
                "var h=document.getElementsByName('" + list.UniqueID + "_ClientState')[0];d.addEventListener('change',function(){chosen=h.value=d.value;});if(p)p.addEventListener('change',load);load();})();", true);
        }
    }
}
