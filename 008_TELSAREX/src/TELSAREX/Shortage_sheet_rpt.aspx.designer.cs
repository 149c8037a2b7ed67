namespace TELSAREX
{
    public partial class Shortage_sheet_rpt
    {
        protected global::AjaxControlToolkit.ToolkitScriptManager ToolkitScriptManager1;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.WebControls.Table tblHeader;
        protected global::System.Web.UI.WebControls.Label lblDate;
        protected global::System.Web.UI.WebControls.Table tblSearch;
        protected global::EditableControls.EditableDropDownList ddlOrderNo;
        protected global::EditableControls.EditableDropDownList ddlSection;
        protected global::System.Web.UI.WebControls.Button btnSubmit;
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
