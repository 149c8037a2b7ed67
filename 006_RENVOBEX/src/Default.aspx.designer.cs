namespace RENVOBEX
{
    public partial class Default
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton Button1;
        protected global::System.Web.UI.WebControls.ImageButton ImgPerformanceExcel;
        protected global::System.Web.UI.WebControls.Literal ltRunRate;
        protected global::System.Web.UI.WebControls.Literal ltSchedule;
        protected global::System.Web.UI.WebControls.Label lblRunRate;
        protected global::System.Web.UI.WebControls.Label lblSchedule;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnGateFlow;
        protected global::System.Web.UI.DataVisualization.Charting.Chart ChartRunRate;
        protected global::System.Web.UI.DataVisualization.Charting.Chart ChartSchedule;
        protected global::System.Web.UI.WebControls.HiddenField hdGateLoadMfgGate;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnGateLoad;
        protected global::System.Web.UI.DataVisualization.Charting.Chart ChartGateLoad;
        protected global::System.Web.UI.WebControls.HiddenField hdFieldTabPage2;
        protected global::System.Web.UI.HtmlControls.HtmlButton btnSearch;
        protected global::System.Web.UI.WebControls.Table tblAllRecord;
        protected global::System.Web.UI.WebControls.ImageButton ImgExcel;
        protected global::System.Web.UI.WebControls.ImageButton ImgPdf;
        protected global::System.Web.UI.WebControls.GridView grdMSE;
        protected global::System.Web.UI.WebControls.Button btnGrid;
        protected global::System.Web.UI.WebControls.HiddenField hdfieldTotalRecord;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtUser;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtRole;
        protected global::System.Web.UI.HtmlControls.HtmlButton btnSubmit;
    }
}
