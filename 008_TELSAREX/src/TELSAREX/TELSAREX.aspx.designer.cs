namespace TELSAREX
{
    public partial class TELSAREX
    {
        protected global::System.Web.UI.WebControls.Label lblDate;
        protected global::System.Web.UI.WebControls.DropDownList ddlSearchStatus;
        protected global::System.Web.UI.WebControls.TextBox txtSearchQ2C;
        protected global::System.Web.UI.WebControls.TextBox txtSearchShortType;
        protected global::System.Web.UI.WebControls.TextBox txtSearchShortDate;
        protected global::System.Web.UI.WebControls.Button btnSearch;
        protected global::System.Web.UI.WebControls.Button btnShowAll;
        protected global::System.Web.UI.WebControls.GridView grdShortage;
        protected global::System.Web.UI.WebControls.HiddenField hdfShortId;
        protected global::System.Web.UI.WebControls.TextBox txtShortDate;
        protected global::System.Web.UI.WebControls.TextBox txtShortType;
        protected global::System.Web.UI.WebControls.TextBox txtShipDate;
        protected global::System.Web.UI.WebControls.TextBox txtSection;
        protected global::System.Web.UI.WebControls.DropDownList ddlStatus;
        protected global::System.Web.UI.WebControls.TextBox txtProductLine;
        protected global::System.Web.UI.WebControls.TextBox txtOrder;
        protected global::System.Web.UI.WebControls.TextBox txtAssociate;
        protected global::System.Web.UI.WebControls.TextBox txtReason;
        protected global::System.Web.UI.WebControls.TextBox txtComponentDesc;
        protected global::System.Web.UI.WebControls.TextBox txtMH;
        protected global::System.Web.UI.WebControls.TextBox txtCell;
        protected global::System.Web.UI.WebControls.TextBox txtECN;
        protected global::System.Web.UI.WebControls.TextBox txtSector;
        protected global::System.Web.UI.WebControls.TextBox txtPartNumber;
        protected global::System.Web.UI.WebControls.TextBox txtQuantity;
        protected global::System.Web.UI.WebControls.TextBox txtOFOComments;
        protected global::System.Web.UI.WebControls.TextBox txtSupNum;
        protected global::System.Web.UI.WebControls.TextBox txtPartOrder;
        protected global::System.Web.UI.WebControls.TextBox txtManualPONum;
        protected global::System.Web.UI.WebControls.TextBox txtSupplier;
        protected global::System.Web.UI.WebControls.TextBox txtImpact;
        protected global::System.Web.UI.WebControls.TextBox txtExpeditorComment;
        protected global::System.Web.UI.WebControls.TextBox txtExpeditor;
        protected global::System.Web.UI.WebControls.TextBox txtClosureComments;
        protected global::System.Web.UI.WebControls.TextBox txtNotesForReceiving;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvShortDate;
        protected global::System.Web.UI.WebControls.CompareValidator cvShortDate;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvSection;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvOrder;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvPartNumber;
        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvQuantity;
        protected global::System.Web.UI.WebControls.CompareValidator cvQuantity;
        protected global::System.Web.UI.WebControls.ValidationSummary ValidationSummary1;
        protected global::System.Web.UI.WebControls.Button btnSave;
        protected global::System.Web.UI.WebControls.Button btnCloseShortage;
        protected global::System.Web.UI.WebControls.Button btnNew;
        protected global::System.Web.UI.WebControls.Button btnExcel;
        protected global::System.Web.UI.WebControls.Button btnMail;
        protected global::System.Web.UI.WebControls.Label lblMessage;
    }
}
