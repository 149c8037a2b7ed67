<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Site.Master" EnableEventValidation="false" Inherits="T2DS_FDV.FabSchedule" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <div>
        <asp:ImageButton ID="ImgExcel" runat="server" ImageUrl="~/Images/excel.png" AlternateText="Excel" ToolTip="Download Excel" OnClick="ImgExcel_Click" />
        <asp:ImageButton ID="ImgSendMail" runat="server" ImageUrl="~/Images/email.png" AlternateText="E-mail" ToolTip="E-mail Excel" OnClick="ImgSendMail_Click" />
    </div>
    <ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:Table ID="Table6" runat="server">
                <asp:TableRow><asp:TableCell><h2>FAB SCHEDULE</h2></asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table1" runat="server">
                <asp:TableRow>
                    <asp:TableCell>
                        <asp:RadioButtonList ID="rdbRelUnRel" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" OnSelectedIndexChanged="rdbRelUnRel_SelectedIndexChanged">
                            <asp:ListItem Value="0" Text="Released" Selected="True" />
                            <asp:ListItem Value="1" Text="UnReleased" />
                        </asp:RadioButtonList>
                    </asp:TableCell>
                    <asp:TableCell>
                        <asp:RadioButtonList ID="rdbMetalList" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" OnSelectedIndexChanged="rdbMetalList_SelectedIndexChanged">
                            <asp:ListItem Value="0" Text="Common" Selected="True" />
                            <asp:ListItem Value="1" Text="SM" />
                            <asp:ListItem Value="2" Text="Cu" />
                            <asp:ListItem Value="3" Text="IB" />
                        </asp:RadioButtonList>
                        <asp:HiddenField ID="hdFieldMetalListValue" runat="server" />
                    </asp:TableCell>
                    <asp:TableCell>
                        Line <asp:DropDownList ID="ddlLine" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlLine_SelectedIndexChanged" />
                    </asp:TableCell>
                    <asp:TableCell>
                        <asp:RadioButtonList ID="rdbFabStDue" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" OnSelectedIndexChanged="rdbFabStDue_SelectedIndexChanged">
                            <asp:ListItem Value="0" Text="Fab Start" Selected="True" />
                            <asp:ListItem Value="1" Text="Fab Due" />
                        </asp:RadioButtonList>
                    </asp:TableCell>
                    <asp:TableCell>
                        <asp:Button ID="btnClear" runat="server" Text="Clear" OnClick="btnClear_Click" />
                    </asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell>
                        Q2C <asp:TextBox ID="txtQ2C" runat="server" Width="120px" />
                        <asp:ImageButton ID="ImgQ2CNestListView" runat="server" ImageUrl="~/Images/view.png" AlternateText="Find Q2C" OnClick="ImgQ2CNestListView_Click" />
                    </asp:TableCell>
                    <asp:TableCell ColumnSpan="3">
                        From <asp:TextBox ID="txtFabStartFromDt" runat="server" Width="90px" />
                        <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtFabStartFromDt" Format="MM/dd/yyyy" />
                        To <asp:TextBox ID="txtFabStartToDt" runat="server" Width="90px" />
                        <ajaxToolkit:CalendarExtender ID="CalendarExtender2" runat="server" TargetControlID="txtFabStartToDt" Format="MM/dd/yyyy" />
                        <asp:ImageButton ID="ImgSrartDtListView" runat="server" ImageUrl="~/Images/view.png" AlternateText="Find dates" OnClick="ImgSrartDtListView_Click" />
                    </asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table7" runat="server">
                <asp:TableRow><asp:TableCell><asp:Label ID="lblHeader" runat="server" Text="Schedule" /></asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table4" runat="server">
                <asp:TableRow><asp:TableCell>
                    <asp:GridView ID="grdCommonHeader" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="5"
                        OnRowDataBound="grdCommonHeader_RowDataBound" OnDataBound="grdCommonHeader_DataBound"
                        OnPageIndexChanging="grdCommonHeader_PageIndexChanging" OnSelectedIndexChanged="grdCommonHeader_SelectedIndexChanged">
                        <Columns>
                            <asp:BoundField DataField="Line" HeaderText="Line" />
                            <asp:TemplateField HeaderText="Q2C">
                                <ItemTemplate>
                                    <asp:Label ID="lblRecordNo" runat="server" Text='<%# Eval("RecordNo") %>' Visible="false" />
                                    <asp:Label ID="lblQ2C" runat="server" Text='<%# Eval("Q2C") %>' Visible="false" />
                                    <asp:LinkButton ID="lnkQ2C" runat="server" Text='<%# Eval("Q2C") %>' ToolTip="Line item notes" OnClick="lnkQ2C_Click" />
                                    <asp:ImageButton ID="ImgQ2CSpecificViewNestList" runat="server" ImageUrl="~/Images/view.png" AlternateText="Nests" ToolTip="Nest list" OnClick="ImgQ2CSpecificViewNestList_Click" />
                                </ItemTemplate>
                            </asp:TemplateField>
                            <asp:BoundField DataField="JOBName" HeaderText="Job Name" />
                            <asp:BoundField DataField="TargetShip" HeaderText="Target Ship" />
                            <asp:BoundField DataField="FabStart" HeaderText="Fab Start" />
                            <asp:BoundField DataField="FabDue" HeaderText="Fab Due" />
                            <asp:TemplateField HeaderText="Add On">
                                <ItemTemplate>
                                    <asp:Label ID="lblAddOn" runat="server" Text='<%# Eval("AddOn") %>' />
                                    <asp:Label ID="lblFABHdrId" runat="server" Text='<%# Eval("FABHdrId") %>' Visible="false" />
                                </ItemTemplate>
                            </asp:TemplateField>
                            <asp:BoundField DataField="ScheduleSubmitted" HeaderText="Schedule Submitted" />
                            <asp:BoundField DataField="SER" HeaderText="SER" />
                            <asp:BoundField DataField="SMPieces" HeaderText="SM Pieces" />
                            <asp:BoundField DataField="CuPieces" HeaderText="Cu Pieces" />
                            <fdv:HiddenBoundField DataField="NotNested" HeaderText="Not Nested" Visible="false" />
                            <fdv:HiddenBoundField DataField="ProgQ" HeaderText="Prog Q" Visible="false" />
                            <asp:BoundField DataField="Note" HeaderText="Note" />
                            <asp:BoundField DataField="FABHdrId" HeaderText="FAB Id" Visible="false" />
                            <asp:TemplateField HeaderText="RCV" Visible="false">
                                <ItemTemplate><asp:Label ID="lblRCV" runat="server" /><asp:CheckBox ID="chkRCV" runat="server" AutoPostBack="true" OnCheckedChanged="chkRCV_CheckedChanged" /></ItemTemplate>
                            </asp:TemplateField>
                            <asp:TemplateField HeaderText="MRP" Visible="false">
                                <ItemTemplate><asp:Label ID="lblMRP" runat="server" /><asp:CheckBox ID="chkMRP" runat="server" AutoPostBack="true" OnCheckedChanged="chkMRP_CheckedChanged" /></ItemTemplate>
                            </asp:TemplateField>
                        </Columns>
                        <PagerTemplate>
                            <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/Images/First.png" AlternateText="First" CommandArgument="First" OnCommand="Paginate" />
                            <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/Images/Prev.png" AlternateText="Prev" CommandArgument="Prev" OnCommand="Paginate" />
                            <asp:Label ID="CurrentPageLabel" runat="server" />
                            <asp:ImageButton ID="ImageButton3" runat="server" ImageUrl="~/Images/Next.png" AlternateText="Next" CommandArgument="Next" OnCommand="Paginate" />
                            <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/Last.png" AlternateText="Last" CommandArgument="Last" OnCommand="Paginate" />
                            Page size
                            <asp:DropDownList ID="ddlPageSize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlPageSize_SelectedIndexChanged">
                                <asp:ListItem Value="5" /><asp:ListItem Value="10" /><asp:ListItem Value="20" /><asp:ListItem Value="50" />
                            </asp:DropDownList>
                            <asp:Label ID="DisplyingRecordLabel" runat="server" />
                        </PagerTemplate>
                    </asp:GridView>
                </asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table8" runat="server">
                <asp:TableRow><asp:TableCell>Order Details</asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table5" runat="server">
                <asp:TableRow><asp:TableCell>
                    <asp:GridView ID="grdFasOrderDetails" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="5"
                        OnDataBound="grdFasOrderDetails_DataBound" OnPageIndexChanging="grdFasOrderDetails_PageIndexChanging">
                        <Columns>
                            <asp:TemplateField HeaderText="Order No">
                                <ItemTemplate>
                                    <asp:Label ID="lblFABHdrId" runat="server" Text='<%# Eval("FABHdrId") %>' Visible="false" />
                                    <asp:Label ID="lblOrderNo" runat="server" Text='<%# Eval("OrderNo") %>' />
                                </ItemTemplate>
                            </asp:TemplateField>
                            <asp:BoundField DataField="PartNo" HeaderText="Part No" />
                            <asp:BoundField DataField="PartQty" HeaderText="Part Qty" />
                            <asp:BoundField DataField="LeadTimeDays" HeaderText="Lead Time Days" />
                            <asp:BoundField DataField="NestID" HeaderText="Nest ID" />
                            <asp:BoundField DataField="NestNote" HeaderText="Nest Note" />
                        </Columns>
                        <PagerTemplate>
                            <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/Images/First.png" AlternateText="First" CommandArgument="First" OnCommand="PaginateOrderDetail" />
                            <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/Images/Prev.png" AlternateText="Prev" CommandArgument="Prev" OnCommand="PaginateOrderDetail" />
                            <asp:Label ID="CurrentPageLabel" runat="server" />
                            <asp:ImageButton ID="ImageButton3" runat="server" ImageUrl="~/Images/Next.png" AlternateText="Next" CommandArgument="Next" OnCommand="PaginateOrderDetail" />
                            <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/Last.png" AlternateText="Last" CommandArgument="Last" OnCommand="PaginateOrderDetail" />
                            Page size
                            <asp:DropDownList ID="ddlPageSizeOrderDetail" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlPageSizeOrderDetail_SelectedIndexChanged">
                                <asp:ListItem Value="5" /><asp:ListItem Value="10" /><asp:ListItem Value="20" /><asp:ListItem Value="50" />
                            </asp:DropDownList>
                            <asp:Label ID="DisplyingRecordLabel" runat="server" />
                        </PagerTemplate>
                    </asp:GridView>
                </asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Button ID="btnShowPopup" runat="server" Style="display:none" />
            <ajaxToolkit:ModalPopupExtender ID="ModalPopupAlertMsg" runat="server" TargetControlID="btnShowPopup" PopupControlID="pnlpopup" CancelControlID="btnNo" BackgroundCssClass="modalBackground" />
            <asp:Panel ID="pnlpopup" runat="server" BackColor="White" BorderStyle="Solid" BorderWidth="1px" Width="320px">
                <asp:Label ID="Label1" runat="server" Text="Message" Font-Bold="true" />
                <asp:ImageButton ID="imgBtnClose" runat="server" ImageUrl="~/Images/close.png" AlternateText="Close" OnClientClick="this.parentNode.style.display='none'; var b = document.getElementById(this.parentNode.id + '_bg'); if (b) b.parentNode.removeChild(b); return false;" />
                <br />
                <asp:Image ID="imgInfo" runat="server" ImageUrl="~/Images/warning-red.png" />
                <asp:Label ID="lblMessage" runat="server" />
                <br />
                <asp:Button ID="btnNo" runat="server" Text="OK" />
            </asp:Panel>
            <asp:HiddenField ID="hdfieldTotalRecord" runat="server" />
            <asp:HiddenField ID="hdfieldTotalRecordOrderDetail" runat="server" />
            <asp:HiddenField ID="hdfieldFabHdrId" runat="server" />
            <asp:HiddenField ID="hdfieldPageIndex" runat="server" />
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
        <ProgressTemplate>Loading...</ProgressTemplate>
    </asp:UpdateProgress>
    <ajaxToolkit:AlwaysVisibleControlExtender ID="AlwaysVisibleControlExtender1" runat="server" TargetControlID="UpdateProgress1" VerticalSide="Middle" HorizontalSide="Center" />
</asp:Content>
