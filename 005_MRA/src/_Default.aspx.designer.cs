namespace MRA
{
    public partial class Default
    {
        protected global::System.Web.UI.WebControls.Table Table2;
        protected global::System.Web.UI.WebControls.Button btnNCR;
        protected global::System.Web.UI.WebControls.Button btcScrap;
    }
}
