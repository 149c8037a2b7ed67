namespace MRA
{
    public partial class CNIAssignment
    {
        protected global::System.Web.UI.WebControls.ImageButton ImgBack;
        protected global::System.Web.UI.WebControls.ImageButton ImgSendMail;
        protected global::AjaxControlToolkit.ToolkitScriptManager ToolkitScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.WebControls.Table tblHeader;
        protected global::System.Web.UI.WebControls.Label lblDate;
        protected global::System.Web.UI.WebControls.Table Table3;
        protected global::System.Web.UI.WebControls.TextBox txtNCRNo;
        protected global::System.Web.UI.WebControls.TextBox txtPartNo;
        protected global::System.Web.UI.WebControls.TextBox txtRMANo;
        protected global::System.Web.UI.WebControls.TextBox txtQuantity;
        protected global::System.Web.UI.WebControls.TextBox txtCNINo;
        protected global::System.Web.UI.WebControls.TextBox txtAddress;
        protected global::System.Web.UI.WebControls.TextBox txtETQNo;
        protected global::System.Web.UI.WebControls.Panel PnlSrNo;
        protected global::System.Web.UI.WebControls.HiddenField hfCNIAssignmentNumber;
        protected global::System.Web.UI.WebControls.Table Table2;
        protected global::System.Web.UI.WebControls.Button btnSave;
        protected global::System.Web.UI.WebControls.Button btnClear;
        protected global::System.Web.UI.WebControls.Button btnShowPopup;
        protected global::AjaxControlToolkit.ModalPopupExtender ModalPopupAlertMsg;
        protected global::System.Web.UI.WebControls.Panel pnlpopup;
        protected global::System.Web.UI.WebControls.Label Label1;
        protected global::System.Web.UI.WebControls.ImageButton imgBtnClose;
        protected global::System.Web.UI.WebControls.Image imgInfo;
        protected global::System.Web.UI.WebControls.Label lblMessage;
        protected global::System.Web.UI.WebControls.Button btnNo;
        protected global::System.Web.UI.UpdateProgress UpdateProgress1;
        protected global::AjaxControlToolkit.AlwaysVisibleControlExtender AlwaysVisibleControlExtender1;
    }
}
