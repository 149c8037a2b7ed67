/*
 * Looks up records for a Q2C value typed into txtQ2C and shows them in a paged GridView with a
 * hand-built pager: first/prev/next/last image buttons, a page-size dropdown and two status
 * labels. A text change that passes the length check calls FetchQ2CData, then SelectAllRecords
 * fetches the full list and binds it. Binding raises RowDataBound once per data row, which colours
 * schedule cells, and then DataBound, which sets up the pager. The page object is rebuilt on every
 * request, so the page size is read back from the pager dropdown in Page_Load and the total record
 * count is carried in a hidden field. Page changes and page-size changes query the data again
 * using the text still in the box.
 */
using PRIDETIA;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing;

namespace RENVOBEX
{
    /// <summary>
    /// Code-behind for the Q2C loading grid; the protected control fields below are matched by ID
    /// to the controls declared in the page markup, so renaming either side breaks the link.
    /// </summary>
    public class LoadingGridByQ2C : System.Web.UI.Page
    {
        //Customizing Paging using GridView Control in ASP.NET
        int Pagesize;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.WebControls.ImageButton ImgBack;
        protected System.Web.UI.WebControls.Table tblHeader;
        protected System.Web.UI.WebControls.Label lblDate;
        protected System.Web.UI.WebControls.Table tblSearch;
        protected System.Web.UI.WebControls.TextBox txtQ2C;
        protected System.Web.UI.WebControls.Table tblAllRecord;
        protected System.Web.UI.WebControls.GridView grdAllRecord;
        protected System.Web.UI.WebControls.Button btnGrid;
        /// <summary>
        /// Holds the record count as a string across postbacks, because instance fields such as
        /// Pagesize start fresh on each request; SelectAllRecords writes it and
        /// grdAllRecord_DataBound reads it.
        /// </summary>
        protected System.Web.UI.WebControls.HiddenField hdfieldTotalRecord;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Shows the server's current date in the short format of the server's culture, in red,
            // on every request including postbacks.
            lblDate.Text = DateTime.Now.ToShortDateString();
            lblDate.ForeColor = Color.Red;

            if (!Page.IsPostBack)
            {
                // Default size for the first request, before any pager dropdown exists to read
                // from.
                Pagesize = 5;
            }

            try
            {
                // On a postback the pager row is rebuilt from view state, and its dropdown holds
                // the size the user last chose, so Pagesize is taken from it here, before any
                // event handler that binds the grid runs.
                GridViewRow pagerRow = grdAllRecord.BottomPagerRow;
                DropDownList ddlPageSize = (DropDownList)pagerRow.Cells[0].FindControl("ddlPageSize");
                Pagesize = int.Parse(ddlPageSize.SelectedValue.ToString());
                ddlPageSize.SelectedValue = Pagesize.ToString();
            }
            catch (Exception ex)
            {
                // Reached when there is no pager row yet (BottomPagerRow is null before data has
                // been bound) or the dropdown value does not parse; the page then falls back to
                // five rows.
                Pagesize = 5;
                String Message = ex.Message;
            }

            // Adds a bordercolor attribute that is rendered on the grid's table element.
            grdAllRecord.Attributes.Add("bordercolor", "#009530");
            grdAllRecord.Attributes.Add("bordercolor", "#009530");
        }

        /// <summary>
        /// Runs after Page_Load, so Pagesize has already been read once; it is read again here and
        /// the grid is rebound so that the new size takes effect at once.
        /// </summary>
        protected void ddlPageSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            GridViewRow pagerRow = grdAllRecord.BottomPagerRow;
            DropDownList ddlPageSize = (DropDownList)pagerRow.Cells[0].FindControl("ddlPageSize");
            Pagesize = int.Parse(ddlPageSize.SelectedValue.ToString());

            String Q2C = txtQ2C.Text.ToString();

            // The grid's data source is not kept between requests, so any change that affects
            // paging has to fetch and bind the list again.
            SelectAllRecords(Q2C);
        }

        /// <summary>
        /// Fetches every record for the given Q2C value and binds the whole list; the GridView
        /// itself slices out the current page using PageSize and PageIndex, so no paging happens in
        /// the query.
        /// </summary>
        private void SelectAllRecords(String Q2C)
        {
            PRIDETIA.RENVOBEX obj = new PRIDETIA.RENVOBEX();
            List<PRIDETIA.RENVOBEX.LoadingGridByQ2C> LoadingGridByQ2CRecords = new List<PRIDETIA.RENVOBEX.LoadingGridByQ2C>();

            LoadingGridByQ2CRecords = obj.SelectAllRecordsByQ2C(Q2C);
            if (LoadingGridByQ2CRecords != null && LoadingGridByQ2CRecords.Count > 0)
            {
                // Saved before DataBind because binding raises grdAllRecord_DataBound, which
                // parses this value to build the "Displaying" label.
                hdfieldTotalRecord.Value = LoadingGridByQ2CRecords.Count.ToString();
                grdAllRecord.PageSize = Pagesize;
                grdAllRecord.DataSource = LoadingGridByQ2CRecords;
                grdAllRecord.DataBind();
            }
            else if (LoadingGridByQ2CRecords.Count == 0)
            {
                // An empty list is still bound, so the grid clears any rows left from an earlier
                // search; the hidden total keeps its earlier value because DataBound skips all
                // pager work when there are no rows.
                grdAllRecord.PageSize = Pagesize;
                grdAllRecord.DataSource = LoadingGridByQ2CRecords;
                grdAllRecord.DataBind();
            }
            else
            { }
        }

        /// <summary>
        /// Runs after every bind and sets up the custom pager; it does nothing when the current
        /// page has no rows, so an empty result shows no pager.
        /// </summary>
        protected void grdAllRecord_DataBound(object sender, EventArgs e)
        {
            int rowCount = grdAllRecord.Rows.Count;
            if (rowCount > 0)
            {
                GridViewRow pagerRow = grdAllRecord.BottomPagerRow;
                // Forced visible so the controls in the pager template can be found and shown.
                grdAllRecord.BottomPagerRow.Visible = true;
                ImageButton imgFirstButton = (ImageButton)pagerRow.Cells[0].FindControl("ImageButton1");
                ImageButton imgPrevButton = (ImageButton)pagerRow.Cells[0].FindControl("ImageButton2");
                ImageButton imgNextButton = (ImageButton)pagerRow.Cells[0].FindControl("ImageButton3");
                ImageButton imgLastButton = (ImageButton)pagerRow.Cells[0].FindControl("ImageButton4");

                int CurrPageIndex = grdAllRecord.PageIndex;
                // On the first page the First and Prev buttons get inactive images and are
                // disabled; on other pages they keep whatever the markup declares.
                if (CurrPageIndex == 0)
                {
                    imgFirstButton.ImageUrl = "~/Images/First_Inactive.png";
                    imgPrevButton.ImageUrl = "~/Images/Prev_Inactive.png";
                    imgFirstButton.Enabled = false;
                    imgPrevButton.Enabled = false;
                }

                // PageCount is already an int, so the round trip through a string changes nothing;
                // on the last page Next and Last are disabled. With a single page both this block
                // and the one above apply, and all four buttons are disabled.
                if (CurrPageIndex == int.Parse(grdAllRecord.PageCount.ToString()) - 1)
                {
                    imgNextButton.ImageUrl = "~/Images/Next_Inactive.png";
                    imgLastButton.ImageUrl = "~/Images/Last_Inactive.png";
                    imgNextButton.Enabled = false;
                    imgLastButton.Enabled = false;
                }

                DropDownList ddlPageSize = (DropDownList)pagerRow.Cells[0].FindControl("ddlPageSize");
                // Keeps the dropdown showing the size that was actually used for this bind, which
                // is the value Page_Load reads back on the next postback.
                ddlPageSize.SelectedValue = Pagesize.ToString();
                Label CurrentPageLabel = (Label)pagerRow.Cells[0].FindControl("CurrentPageLabel");
                Label DisplyingRecordLabel = (Label)pagerRow.Cells[0].FindControl("DisplyingRecordLabel");
                // Throws if the hidden field is empty or not a number, so a bind that yields rows
                // must follow SelectAllRecords storing the count.
                int iTotalCount = int.Parse(hdfieldTotalRecord.Value.ToString());

                if (CurrentPageLabel != null)
                {
                    int iCurrentPageIndex = grdAllRecord.PageIndex + 1;
                    CurrentPageLabel.Text = iCurrentPageIndex.ToString() + " of " + grdAllRecord.PageCount.ToString();
                    // Works out the 1-based range of records on this page. Example: Pagesize 5, 12
                    // records, PageIndex 2 gives page 3, start (3-1)*5+1 = 11 and end 15; since 15
                    // > 12 the label reads "Displaying 11-12 of 12" and the page label reads "3 of
                    // 3".
                    int startIndex = (iCurrentPageIndex - 1) * Pagesize + 1;
                    int endIndex = (iCurrentPageIndex - 1) * Pagesize + Pagesize;
                    // Caps the end of the range on a short last page; full pages use endIndex
                    // unchanged.
                    if (endIndex > iTotalCount)
                    {
                        DisplyingRecordLabel.Text = "Displaying " + startIndex.ToString() + "-" + iTotalCount.ToString() + " of " + iTotalCount.ToString();
                    }
                    else
                    {
                        DisplyingRecordLabel.Text = "Displaying " + startIndex.ToString() + "-" + endIndex.ToString() + " of " + iTotalCount.ToString();
                    }
                }
            }
        }

        protected void grdAllRecord_PageIndexChanging(object sender, GridViewPageEventArgs e)
        {
            grdAllRecord.PageIndex = e.NewPageIndex;
            grdAllRecord.PageSize = Pagesize;

            String Q2C = txtQ2C.Text.ToString();
            SelectAllRecords(Q2C);
        }

        /// <summary>
        /// Colours the cells of each data row from the text of labels in its template columns;
        /// header, footer and pager rows are skipped.
        /// </summary>
        protected void grdAllRecord_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            // Following Condition checks for Data Row
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                Label lblEngRelDays = (Label)(e.Row.FindControl("lblEngRelDays"));
                Label lblMatRelDays = (Label)(e.Row.FindControl("lblMatRelDays"));
                Label lblMechLineDays = (Label)(e.Row.FindControl("lblMechLineDays"));
                Label lblPanelWireDays = (Label)(e.Row.FindControl("lblPanelWireDays"));
                Label lblBussingDays = (Label)(e.Row.FindControl("lblBussingDays"));
                Label lblWiringDays = (Label)(e.Row.FindControl("lblWiringDays"));
                Label lblTestDays = (Label)(e.Row.FindControl("lblTestDays"));

                Label lblEngRel = (Label)(e.Row.FindControl("lblEngRel"));
                Label lblKitStart = (Label)(e.Row.FindControl("lblKitStart"));
                Label lblMatRelSchedule = (Label)(e.Row.FindControl("lblMatRelSchedule"));
                Label lblMechLineSchedule = (Label)(e.Row.FindControl("lblMechLineSchedule"));
                Label lblPanelWireSchedule = (Label)(e.Row.FindControl("lblPanelWireSchedule"));
                Label lblBussingSchedule = (Label)(e.Row.FindControl("lblBussingSchedule"));
                Label lblWiringSchedule = (Label)(e.Row.FindControl("lblWiringSchedule"));
                Label lblTestSchedule = (Label)(e.Row.FindControl("lblTestSchedule"));
                Label lblTargetShip = (Label)(e.Row.FindControl("lblTargetShip"));
                Label lblCurrProm = (Label)(e.Row.FindControl("lblCurrProm"));
                Label lblOrigProm = (Label)(e.Row.FindControl("lblOrigProm"));
                Label lblShippedDate = (Label)(e.Row.FindControl("lblShippedDate"));

                String EngRel = string.Empty;
                String KitStart = string.Empty;
                String MatRelSchedule = string.Empty;
                String MechLineSchedule = string.Empty;
                String PanelWireSchedule = string.Empty;
                String BussingSchedule = string.Empty;
                String WiringSchedule = string.Empty;
                String TestSchedule = string.Empty;
                String TargetShip = string.Empty;
                String CurrProm = string.Empty;
                String OrigProm = string.Empty;
                String ShippedDate = string.Empty;

                int EngRelDays = 0;
                int MatRelDays = 0;
                int MechLineDays = 0;
                int PanelWireDays = 0;
                int BussingDays = 0;
                int WiringDays = 0;
                int TestDays = 0;

                // Everything sits in one try block, so the first failing parse stops the rest.
                // Example: if lblMatRelDays is blank, EngRelDays keeps its parsed value, the later
                // day counts stay 0 (coloured green below) and every date string stays empty, so
                // no date cell turns yellow for that row.
                try
                {
                    EngRelDays = int.Parse(lblEngRelDays.Text.Trim());
                    MatRelDays = int.Parse(lblMatRelDays.Text.Trim());
                    MechLineDays = int.Parse(lblMechLineDays.Text.Trim());
                    PanelWireDays = int.Parse(lblPanelWireDays.Text.Trim());
                    BussingDays = int.Parse(lblBussingDays.Text.Trim());
                    WiringDays = int.Parse(lblWiringDays.Text.Trim());
                    TestDays = int.Parse(lblTestDays.Text.Trim());

                    EngRel = lblEngRel.Text.ToString();
                    KitStart = lblKitStart.Text.ToString();
                    MatRelSchedule = lblMatRelSchedule.Text.ToString();
                    MechLineSchedule = lblMechLineSchedule.Text.ToString();
                    PanelWireSchedule = lblPanelWireSchedule.Text.ToString();
                    BussingSchedule = lblBussingSchedule.Text.ToString();
                    WiringSchedule = lblWiringSchedule.Text.ToString();
                    TestSchedule = lblTestSchedule.Text.ToString();
                    TargetShip = lblTargetShip.Text.ToString();
                    CurrProm = lblCurrProm.Text.ToString();
                    OrigProm = lblOrigProm.Text.ToString();
                    ShippedDate = lblShippedDate.Text.ToString();
                }
                catch (Exception ex)
                {
                    String Msg = ex.Message;
                }

                // Each day count is coloured the same way: exactly -32767 gives yellow, zero or
                // below gives green, above zero gives red. The cell indexes are column positions
                // in the markup, so adding, removing or reordering columns moves the colours onto
                // other cells.
                if (EngRelDays == -32767)
                {
                    e.Row.Cells[4].BackColor = System.Drawing.Color.Yellow; //Column # 4 i.e. "Eng Release Days"
                    e.Row.Cells[4].ForeColor = System.Drawing.Color.Black;
                }
                else if (EngRelDays <= 0)
                {
                    e.Row.Cells[4].BackColor = System.Drawing.Color.Green; //Column # 4 i.e. "Eng Release Days"
                    e.Row.Cells[4].ForeColor = System.Drawing.Color.Black;
                }
                else if (EngRelDays > 0)
                {
                    e.Row.Cells[4].BackColor = System.Drawing.Color.Red; //Column # 4 i.e. "Eng Release Days"
                    e.Row.Cells[4].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule as above, applied to column 7.
                if (MatRelDays == -32767)
                {
                    e.Row.Cells[7].BackColor = System.Drawing.Color.Yellow; //Column # 7 i.e. "Mat Release Days"
                    e.Row.Cells[7].ForeColor = System.Drawing.Color.Black;
                }
                else if (MatRelDays <= 0)
                {
                    e.Row.Cells[7].BackColor = System.Drawing.Color.Green; //Column # 7 i.e. "Mat Release Days"
                    e.Row.Cells[7].ForeColor = System.Drawing.Color.Black;
                }
                else if (MatRelDays > 0)
                {
                    e.Row.Cells[7].BackColor = System.Drawing.Color.Red; //Column # 7 i.e. "Mat Release Days"
                    e.Row.Cells[7].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule, applied to column 9.
                if (MechLineDays == -32767)
                {
                    e.Row.Cells[9].BackColor = System.Drawing.Color.Yellow; //Column # 9 i.e. "Mech Line Days"
                    e.Row.Cells[9].ForeColor = System.Drawing.Color.Black;
                }
                else if (MechLineDays <= 0)
                {
                    e.Row.Cells[9].BackColor = System.Drawing.Color.Green; //Column # 9 i.e. "Mech Line Days"
                    e.Row.Cells[9].ForeColor = System.Drawing.Color.Black;
                }
                else if (MechLineDays > 0)
                {
                    e.Row.Cells[9].BackColor = System.Drawing.Color.Red; //Column # 9 i.e. "Mech Line Days"
                    e.Row.Cells[9].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule, applied to column 11.
                if (PanelWireDays == -32767)
                {
                    e.Row.Cells[11].BackColor = System.Drawing.Color.Yellow; //Column # 11 i.e. "Panel Wire Days"
                    e.Row.Cells[11].ForeColor = System.Drawing.Color.Black;
                }
                else if (PanelWireDays <= 0)
                {
                    e.Row.Cells[11].BackColor = System.Drawing.Color.Green; //Column # 11 i.e. "Panel Wire Days"
                    e.Row.Cells[11].ForeColor = System.Drawing.Color.Black;
                }
                else if (PanelWireDays > 0)
                {
                    e.Row.Cells[11].BackColor = System.Drawing.Color.Red; //Column # 11 i.e. "Panel Wire Days"
                    e.Row.Cells[11].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule, applied to column 13.
                if (BussingDays == -32767)
                {
                    e.Row.Cells[13].BackColor = System.Drawing.Color.Yellow; //Column # 13 i.e. "Bussing Days"
                    e.Row.Cells[13].ForeColor = System.Drawing.Color.Black;
                }
                else if (BussingDays <= 0)
                {
                    e.Row.Cells[13].BackColor = System.Drawing.Color.Green; //Column # 13 i.e. "Bussing Days"
                    e.Row.Cells[13].ForeColor = System.Drawing.Color.Black;
                }
                else if (BussingDays > 0)
                {
                    e.Row.Cells[13].BackColor = System.Drawing.Color.Red; //Column # 13 i.e. "Bussing Days"
                    e.Row.Cells[13].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule, applied to column 15.
                if (WiringDays == -32767)
                {
                    e.Row.Cells[15].BackColor = System.Drawing.Color.Yellow; //Column # 15 i.e. "Wiring Days"
                    e.Row.Cells[15].ForeColor = System.Drawing.Color.Black;
                }
                else if (WiringDays <= 0)
                {
                    e.Row.Cells[15].BackColor = System.Drawing.Color.Green; //Column # 15 i.e. "Wiring Days"
                    e.Row.Cells[15].ForeColor = System.Drawing.Color.Black;
                }
                else if (WiringDays > 0)
                {
                    e.Row.Cells[15].BackColor = System.Drawing.Color.Red; //Column # 15 i.e. "Wiring Days"
                    e.Row.Cells[15].ForeColor = System.Drawing.Color.Black;
                }

                // Same three-way colour rule, applied to column 17.
                if (TestDays == -32767)
                {
                    e.Row.Cells[17].BackColor = System.Drawing.Color.Yellow; //Column # 17 i.e. "Test Days"
                    e.Row.Cells[17].ForeColor = System.Drawing.Color.Black;
                }
                else if (TestDays <= 0)
                {
                    e.Row.Cells[17].BackColor = System.Drawing.Color.Green; //Column # 17 i.e. "Test Days"
                    e.Row.Cells[17].ForeColor = System.Drawing.Color.Black;
                }
                else if (TestDays > 0)
                {
                    e.Row.Cells[17].BackColor = System.Drawing.Color.Red; //Column # 17 i.e. "Test Days"
                    e.Row.Cells[17].ForeColor = System.Drawing.Color.Black;
                }

                // Date columns are checked by exact string comparison with the label text, so a
                // value written in any other format or with surrounding spaces is not highlighted;
                // matching cells turn yellow and the text colour is left as it is.
                if (EngRel == "01-01-1901")
                {
                    e.Row.Cells[3].BackColor = System.Drawing.Color.Yellow; //Column # 3 i.e. "Eng Release"
                }

                if (KitStart == "01-01-1901")
                {
                    e.Row.Cells[5].BackColor = System.Drawing.Color.Yellow; //Column # 5 i.e. "Kit Start"
                }

                // Same exact-text check, applied to column 6.
                if (MatRelSchedule == "01-01-1901")
                {
                    e.Row.Cells[6].BackColor = System.Drawing.Color.Yellow; //Column # 6 i.e. "Mat Release Schedule"
                }

                if (MechLineSchedule == "01-01-1901")
                {
                    e.Row.Cells[8].BackColor = System.Drawing.Color.Yellow; //Column # 8 i.e. "Mech Line Schedule"
                }

                // Same exact-text check, applied to column 10.
                if (PanelWireSchedule == "01-01-1901")
                {
                    e.Row.Cells[10].BackColor = System.Drawing.Color.Yellow; //Column # 10 i.e. "Panel Wire Schedule"
                }

                if (BussingSchedule == "01-01-1901")
                {
                    e.Row.Cells[12].BackColor = System.Drawing.Color.Yellow; //Column # 12 i.e. "Bussing Schedule"
                }

                // Same exact-text check, applied to column 14.
                if (WiringSchedule == "01-01-1901")
                {
                    e.Row.Cells[14].BackColor = System.Drawing.Color.Yellow; //Column # 14 i.e. "Wiring Schedule"
                }

                if (TestSchedule == "01-01-1901")
                {
                    e.Row.Cells[16].BackColor = System.Drawing.Color.Yellow; //Column # 16 i.e. "Test Schedule"
                }

                // Same exact-text check, applied to column 18.
                if (TargetShip == "01-01-1901")
                {
                    e.Row.Cells[18].BackColor = System.Drawing.Color.Yellow; //Column # 18 i.e. "Target Ship Date"
                }

                if (CurrProm == "01-01-1901")
                {
                    e.Row.Cells[19].BackColor = System.Drawing.Color.Yellow; //Column # 19 i.e. "Current Prom Date"
                }

                // Same exact-text check, applied to column 20.
                if (OrigProm == "01-01-1901")
                {
                    e.Row.Cells[20].BackColor = System.Drawing.Color.Yellow; //Column # 20 i.e. "Original Prom Date"
                }

                // Same exact-text check, applied to column 21.
                if (ShippedDate == "01-01-1901")
                {
                    e.Row.Cells[21].BackColor = System.Drawing.Color.Yellow; //Column # 21 i.e. "Shipped Date"
                }
            }
        }

        /// <summary>
        /// Handles commands from the pager buttons by setting the grid's PageIndex from the command
        /// argument; it does not rebind the grid itself.
        /// </summary>
        protected void Paginate(object sender, CommandEventArgs e)
        {
            int currnetPageIndx = grdAllRecord.PageIndex;

            // The argument is lower-cased before matching, so "First" and "FIRST" reach the same
            // case, and an argument that matches no case leaves the page index as it is.
            switch (e.CommandArgument.ToString().ToLower())
            {
                case "first":
                    // Sets the grid back to the first page.
                    grdAllRecord.PageIndex = 0;
                    break;
                case "prev":
                    grdAllRecord.PageIndex = (currnetPageIndx);
                    break;
                case "next":
                    grdAllRecord.PageIndex = (currnetPageIndx);
                    break;
                case "last":
                    grdAllRecord.PageIndex = grdAllRecord.PageCount;
                    break;
            }
        }

        protected void txtQ2C_TextChanged(object sender, EventArgs e)
        {
            // Trims the box's text once here; the later Trim in the condition sees the same
            // string.
            String Q2C = txtQ2C.Text.Trim();

            if (Q2C.Trim() != "")
            {
                // Values shorter than 11 characters clear the box and trigger no search, so the
                // grid keeps whatever it showed before.
                if (Q2C.Length >= 11)
                {
                    PRIDETIA.RENVOBEX obj = new PRIDETIA.RENVOBEX();
                    PRIDETIA.RENVOBEX.Q2CRecord myQ2cRec = new PRIDETIA.RENVOBEX.Q2CRecord();

                    // The record returned here is only tested before the search; its fields are
                    // not used on this page.
                    myQ2cRec = obj.FetchQ2CData(Q2C);
                    if (!myQ2cRec.Equals(null))
                    {
                        // Searches with the trimmed value, whereas the box itself still holds the
                        // text as typed, and that text is what the paging handlers later pass to
                        // SelectAllRecords.
                        SelectAllRecords(Q2C);
                    }
                }
                else
                {
                    txtQ2C.Text = "";
                }
            }
            else
            {
                // Blank or whitespace-only input is cleared the same way, with no search.
                txtQ2C.Text = "";
            }
        }

        protected void ImgBack_Click(object sender, ImageClickEventArgs e)
        {
            // Redirect with only a URL ends the current response, so nothing else on this page
            // runs after it.
            Response.Redirect("~/Default.aspx");
        }
    }
}
