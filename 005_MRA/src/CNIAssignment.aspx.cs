/*
 * Loads a CNI assignment for the NCR number given in the query string, builds one serial-number
 * textbox per unit of the entered quantity, and saves the assignment and its serials through
 * T2_FDL.MRA. Page_Load fills the header fields only on first load. On every request it rebuilds
 * the dynamic rows from txtQuantity and refills them through BindSerialNumber. This lets
 * btnSave_Click and btnClear_Click find each box by the ID "txtSerialNo" + i inside PnlSrNo.
 * hfCNIAssignmentNumber carries the assignment key from binding to saving.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using T2_FDL;

namespace MRA
{
    public partial class CNIAssignment : System.Web.UI.Page
    {
        /// <summary>
        /// Key read from the query string on each request; it is 0 when the value is absent or not
        /// an integer, and then nothing is bound.
        /// </summary>
        int NCR_Number;

        protected void Page_Load(object sender, EventArgs e)
        {
            lblDate.Text = DateTime.Now.ToShortDateString();
            lblDate.ForeColor = System.Drawing.Color.Red;
            // The ?? "" covers a missing parameter, and CheckNumeric turns non-numeric text into
            // 0.
            NCR_Number = CheckNumeric((Request.QueryString["NCR_Number"] ?? "").Trim(), 0);
            // Header fields are bound only on the first request, so postbacks keep what the user
            // typed.
            if (!Page.IsPostBack)
            {
                if (NCR_Number > 0)
                {
                    BindNCRSearchData(NCR_Number);
                }
            }

            //Getting Some Components
            if (CheckNumeric(txtQuantity.Text.ToString().Trim(), 0) > 0)
            {
                // The guard above ensures this parse succeeds and is positive; for example,
                // quantity "3" builds rows labelled Serial #1 to Serial #3 with IDs txtSerialNo1
                // to txtSerialNo3.
                int Count = int.Parse(txtQuantity.Text.ToString().Trim());
                Table Table1 = new Table();
                Table1.Width = Unit.Percentage(100);
                // Dynamically added controls must be recreated on every request; without this, the
                // FindControl calls in Save, Clear and BindSerialNumber find nothing.
                for (int i = 1; i <= Count; i++)
                {
                    // Create a new row.
                    TableRow tRow = new TableRow();

                    Label lblSer = new Label();
                    lblSer.Text = "Serial #" + i.ToString();

                    TextBox txtSerialNo = new TextBox();
                    // This ID pattern must match the strings that btnClear_Click, btnSave_Click
                    // and BindSerialNumber build for their lookups.
                    txtSerialNo.ID = "txtSerialNo" + i.ToString();
                    txtSerialNo.CssClass = "textbox";
                    txtSerialNo.Width = 196;

                    TableCell tCell0 = new TableCell();
                    tCell0.Width = Unit.Percentage(20.6);

                    TableCell tCell2 = new TableCell();

                    tCell0.Controls.Add(lblSer);
                    tCell2.Controls.Add(txtSerialNo);

                    tRow.Cells.Add(tCell0);
                    tRow.Cells.Add(tCell2);

                    Table1.Rows.Add(tRow);
                }
                // PnlSrNo is the container that every FindControl lookup for serial boxes
                // searches.
                PnlSrNo.Controls.Add(Table1);
            }

            // Runs on postbacks too, after the rows exist; if quantity is empty, no boxes exist
            // and each lookup failure is absorbed by the per-record catch.
            BindSerialNumber(NCR_Number);

        }

        protected void ImgBack_Click(object sender, ImageClickEventArgs e)
        {
            // Returns to the NCR page, passing the number currently shown in txtNCRNo.
            Response.Redirect("~/NCR.aspx?NCR_Number=" + txtNCRNo.Text.ToString().Trim());
        }

        //Binding Searched Data
        private void BindNCRSearchData(int NCR_Number)
        {
            T2_FDL.MRA mra = new T2_FDL.MRA();
            List<T2_FDL.MRA.CNIASSIGNMENTRecord> CNIAssignmentList = new List<T2_FDL.MRA.CNIASSIGNMENTRecord>();
            // Every returned record writes to the same fields, so with several records the last
            // one's values remain.
            CNIAssignmentList = mra.SelectARecordFromCNIASSIGNMENT(NCR_Number);
            if (CNIAssignmentList != null && CNIAssignmentList.Count > 0)
            {
                foreach (T2_FDL.MRA.CNIASSIGNMENTRecord cni in CNIAssignmentList)
                {
                    try
                    {
                        txtNCRNo.Text = cni.NCR_Number.ToString();
                        txtPartNo.Text = cni.Part_Number;
                        txtQuantity.Text = cni.Quantity.ToString();
                        txtRMANo.Text = cni.Supplier_RMA_Number;
                        txtCNINo.Text = cni.CNI_Number.ToString();
                        txtETQNo.Text = cni.ETQ_Number.ToString();
                        // A field that already holds a value is disabled, made read-only and
                        // greyed, so the user cannot edit the stored value.
                        if (txtRMANo.Text != "")
                        {
                            txtRMANo.Enabled = false;
                            txtRMANo.ReadOnly = true;
                            txtRMANo.CssClass = "GrayTextBox";
                        }
                        if (txtCNINo.Text != "")
                        {
                            txtCNINo.Enabled = false;
                            txtCNINo.ReadOnly = true;
                            txtCNINo.CssClass = "GrayTextBox";
                        }
                        if (txtETQNo.Text != "")
                        {
                            txtETQNo.Enabled = false;
                            txtETQNo.ReadOnly = true;
                            txtETQNo.CssClass = "GrayTextBox";
                        }
                        txtAddress.Text = cni.Address;
                        // Stores the assignment key for btnSave_Click to pass back when saving.
                        hfCNIAssignmentNumber.Value = cni.CNI_Assignment_Number.ToString();
                    }
                    catch (Exception ex)
                    {
                        // The message is captured and dropped, and binding moves on to the next
                        // record.
                        string s = ex.Message;
                    }
                }
            }
        }

        protected void btnClear_Click(object sender, EventArgs e)
        {
            txtRMANo.Text = "";
            txtAddress.Text = "";
            txtCNINo.Text = "";
            txtETQNo.Text = "";
            // Requires txtQuantity to hold an integer, otherwise int.Parse throws; NCR, part and
            // quantity fields are left unchanged.
            int Count = int.Parse(txtQuantity.Text.ToString().Trim());
            for (int i = 1; i <= Count; i++)
            {
                string TextToSearch = "txtSerialNo" + i.ToString();
                // Finds the boxes rebuilt in Page_Load for this request.
                TextBox searchedTxtBox = (TextBox)PnlSrNo.FindControl(TextToSearch);
                searchedTxtBox.Text = "";
            }
        }

        protected void btnSave_Click(object sender, EventArgs e)
        {
            int CNINum;
            int ETQNum;
            int CNIAssignmentNumber;
            // "0" means no assignment was loaded; any other value must parse as an integer.
            if (hfCNIAssignmentNumber.Value != "0")
            {
                CNIAssignmentNumber = int.Parse(hfCNIAssignmentNumber.Value);
            }
            else
            {
                CNIAssignmentNumber = 0;
            }

            T2_FDL.MRA mra = new T2_FDL.MRA();
            T2_FDL.MRA.CNIAssignmentStoredProcResultRecord CNIAssignmentResult = new T2_FDL.MRA.CNIAssignmentStoredProcResultRecord();
            T2_FDL.MRA.SerialNumberStoredProcResultRecord SerialNumberResult = new T2_FDL.MRA.SerialNumberStoredProcResultRecord();
            // NCR number and quantity must be integers here, or int.Parse throws.
            int NCRNum = int.Parse(txtNCRNo.Text.ToString().Trim());
            string PartNum = txtPartNo.Text.ToString().Trim();
            int Qty = int.Parse(txtQuantity.Text.ToString().Trim());
            string RMANumber = txtRMANo.Text.ToString().Trim();

            string Address = txtAddress.Text.ToString().Trim();
            // A blank CNI or ETQ field is sent as 0.
            if (txtCNINo.Text.Trim() != "")
            {
                CNINum = int.Parse(txtCNINo.Text.ToString().Trim());
            }
            else
            {
                CNINum = 0;
            }

            if (txtETQNo.Text.Trim() != "")
            {
                ETQNum = int.Parse(txtETQNo.Text.ToString().Trim());
            }
            else
            {
                ETQNum = 0;
            }
            // UserName and DomainName both receive the full identity name.
            string UserName = HttpContext.Current.User.Identity.Name.ToString();
            string DomainName = HttpContext.Current.User.Identity.Name.ToString();

            // An RMA number is required; when it is blank, the else branch shows a red alert and
            // nothing is saved.
            if (txtRMANo.Text.ToString().Trim() != "")
            {
                // Record_Count selects the branch: above 0 uses the key returned here, 0 falls
                // back to the hidden-field key, and a negative count shows no message.
                CNIAssignmentResult = mra.InsertOrUpdateCNIASSIGNMENTRecord(CNIAssignmentNumber, NCRNum, PartNum, Qty, RMANumber, Address, CNINum, ETQNum, UserName, DomainName);

                //Assigning Serial Number
                if (CNIAssignmentResult.Record_Count > 0)
                {
                    int CNI_Assignment_Number = CNIAssignmentResult.CNI_Assignment_Number;
                    int RecordCountSer = 0;
                    int count = int.Parse(txtQuantity.Text.ToString().Trim());
                    // A zero key skips serial saving, leaving RecordCountSer at 0 and showing the
                    // red duplicate message.
                    if (CNI_Assignment_Number != 0)
                    {
                        for (int i = 1; i <= count; i++)
                        {
                            string TextToSearch = "txtSerialNo" + i.ToString();
                            TextBox srNoTxtBox = (TextBox)PnlSrNo.FindControl(TextToSearch);
                            if (srNoTxtBox.Text.Trim() != "")
                            {
                                // The serial text is passed untrimmed in both serial arguments.
                                SerialNumberResult = mra.InsertOrUpdateSerialNumber(CNI_Assignment_Number, srNoTxtBox.Text, srNoTxtBox.Text, UserName, DomainName);
                            }
                            // The counter rises for every row, whether or not it was blank or
                            // saved; for example, quantity 2 with both boxes blank gives 2 and
                            // shows the success message.
                            RecordCountSer++;
                        }

                    }

                    // Alerts
                    if (RecordCountSer > 0)
                    {
                        lblMessage.Text = "CNI Assignment saved successfully.";
                        imgInfo.ImageUrl = "~/Images/warning_green.png";
                        ModalPopupAlertMsg.Show();
                    }
                    else
                    {
                        lblMessage.Text = "Can't save duplicate CNI Record.";
                        imgInfo.ImageUrl = "~/Images/warning-red.png";
                        ModalPopupAlertMsg.Show();
                    }
                }
                else if (CNIAssignmentResult.Record_Count == 0)
                {
                    // This branch takes the key from the hidden field, which must parse as an
                    // integer.
                    int CNI_Assignment_Number1 = int.Parse(hfCNIAssignmentNumber.Value);
                    int RecordCountSer = 0;
                    int Count = int.Parse(txtQuantity.Text.ToString().Trim());
                    if (CNI_Assignment_Number1 != 0)
                    {
                        for (int i = 1; i <= Count; i++)
                        {
                            string TextToSearch = "txtSerialNo" + i.ToString();
                            TextBox searchedTxtBox = (TextBox)PnlSrNo.FindControl(TextToSearch);
                            if (searchedTxtBox.Text.Trim() != "")
                            {
                                SerialNumberResult = mra.InsertOrUpdateSerialNumber(CNI_Assignment_Number1, searchedTxtBox.Text, searchedTxtBox.Text, UserName, DomainName);
                                // Here only serial saves reporting a positive count are counted;
                                // for example, quantity 3 with one accepted serial gives 1 and
                                // shows success.
                                if (SerialNumberResult.Record_Count > 0)
                                {
                                    RecordCountSer++;
                                }
                            }
                        }
                    }

                    // Alerts
                    if (RecordCountSer > 0)
                    {
                        lblMessage.Text = "CNI Assignment saved successfully.";
                        imgInfo.ImageUrl = "~/Images/warning_green.png";
                        ModalPopupAlertMsg.Show();
                    }
                    else
                    {
                        lblMessage.Text = "Can't save duplicate CNI Record.";
                        imgInfo.ImageUrl = "~/Images/warning-red.png";
                        ModalPopupAlertMsg.Show();
                    }
                }
            }
            else
            {
                lblMessage.Text = "Supplier RMA # can't be blank.";
                imgInfo.ImageUrl = "~/Images/warning-red.png";
                ModalPopupAlertMsg.Show();
            } 
        }

        //To convert string to int and to set its value if its empty string
        public static int CheckNumeric(string paramName, int defaultValue)
        {
            // Returns defaultValue whenever TryParse fails: "12" gives 12, while "abc", "" or
            // "99999999999" (overflow) give defaultValue.
            int returnValue;
            if (!int.TryParse(paramName, out returnValue))
                return defaultValue;
            else
                return returnValue;
        }

        // Binding Serial Number
        private void BindSerialNumber(int NCR_Number)
        {
            // One-based counter that matches the numbering of the serial box IDs.
            Int32 j = 1;
            T2_FDL.MRA mra = new T2_FDL.MRA();
            List<T2_FDL.MRA.SerialNumberRecord> SerNumList = new List<T2_FDL.MRA.SerialNumberRecord>();
            // Serials are fetched by NCR number, and the list order determines which box each one
            // fills.
            SerNumList = mra.SelectSerialNumber(NCR_Number);
            if (SerNumList != null && SerNumList.Count > 0)
            {
                foreach (T2_FDL.MRA.SerialNumberRecord sn in SerNumList)
                {
                    try
                    {
                        string TextBoxToSearch = "txtSerialNo" + j.ToString();
                        // When there are more serials than boxes, the lookup returns null and the
                        // catch skips it; j is not advanced, so later serials fail the same way.
                        TextBox searchedTxtBox = (TextBox)PnlSrNo.FindControl(TextBoxToSearch);
                        searchedTxtBox.Text = sn.Serial_Number;
                        // A filled box is locked and greyed, like the header fields.
                        if (searchedTxtBox.Text != "")
                        {
                            searchedTxtBox.Enabled = false;
                            searchedTxtBox.ReadOnly = true;
                            searchedTxtBox.CssClass = "GrayTextBox";
                        }
                        j++;
                    }
                    catch (Exception ex)
                    {
                        string s1 = ex.Message;
                    }

                }
            }
        }
    }
}
