<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="TELSAREX.TELSAREX_Reports" Title="TELSAREX Reports" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
<ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server">
<Triggers><asp:PostBackTrigger ControlID="btnSubmit" /></Triggers>
<ContentTemplate>
    <asp:Table ID="tblHeader" runat="server">
        <asp:TableRow><asp:TableCell><h2>SWBD Shortages</h2></asp:TableCell><asp:TableCell><asp:Label ID="lblDate" runat="server" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Table ID="tblSearch" runat="server">
        <asp:TableRow>
            <asp:TableCell>Status</asp:TableCell>
            <asp:TableCell>
                <asp:RadioButtonList ID="rblActiveOption" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="Open" Selected="True">Open</asp:ListItem>
                    <asp:ListItem Value="Closed">Closed</asp:ListItem>
                    <asp:ListItem Value="All">All</asp:ListItem>
                </asp:RadioButtonList>
            </asp:TableCell>
            <asp:TableCell><asp:Button ID="btnClearAll" runat="server" Text="Clear All" OnClick="btnClearAll_Click" /></asp:TableCell>
        </asp:TableRow>
        <asp:TableRow>
            <asp:TableCell>Order</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlOrderNo" runat="server" /></asp:TableCell>
            <asp:TableCell>Part</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlPartNo" runat="server" /></asp:TableCell>
        </asp:TableRow>
        <asp:TableRow>
            <asp:TableCell>Section</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlSection" runat="server" /></asp:TableCell>
            <asp:TableCell>Sector</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlSector" runat="server" /></asp:TableCell>
        </asp:TableRow>
        <asp:TableRow>
            <asp:TableCell>Sort By</asp:TableCell>
            <asp:TableCell>
                <asp:DropDownList ID="ddlOrderBy" runat="server">
                    <asp:ListItem Value="ShipDate">Ship Date</asp:ListItem>
                    <asp:ListItem Value="CurProm">Current Promise</asp:ListItem>
                    <asp:ListItem Value="OrderNum">Order Number</asp:ListItem>
                    <asp:ListItem Value="TargetDate">Target Date</asp:ListItem>
                    <asp:ListItem Value="OrgTarget">Original Target</asp:ListItem>
                </asp:DropDownList>
            </asp:TableCell>
            <asp:TableCell>Output</asp:TableCell>
            <asp:TableCell>
                <asp:DropDownList ID="ddlOutput" runat="server">
                    <asp:ListItem Value="Print">Print</asp:ListItem>
                    <asp:ListItem Value="Grid">Grid</asp:ListItem>
                </asp:DropDownList>
            </asp:TableCell>
        </asp:TableRow>
    </asp:Table>
    <asp:Table ID="Table2" runat="server">
        <asp:TableRow><asp:TableCell><asp:Button ID="btnSubmit" runat="server" Text="Submit" OnClick="btnSubmit_Click" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <div id="divGrid" runat="server" visible="false">
        <asp:Table ID="tblAllRecord" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:GridView ID="grdTELSAREX" runat="server" AutoGenerateColumns="true" AllowPaging="true" AllowSorting="true" PageSize="5"
                    OnDataBound="grdTELSAREX_DataBound" OnPageIndexChanging="grdTELSAREX_PageIndexChanging" OnSorting="grdTELSAREX_Sorting">
                    <PagerTemplate>
                        <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/Images/First.png" CommandName="Page" CommandArgument="First" OnCommand="Paginate" />
                        <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/Images/Prev.png" CommandName="Page" CommandArgument="Prev" OnCommand="Paginate" />
                        Page <asp:Label ID="CurrentPageLabel" runat="server" />
                        <asp:ImageButton ID="ImageButton3" runat="server" ImageUrl="~/Images/Next.png" CommandName="Page" CommandArgument="Next" OnCommand="Paginate" />
                        <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/Last.png" CommandName="Page" CommandArgument="Last" OnCommand="Paginate" />
                        <asp:Label ID="DisplyingRecordLabel" runat="server" />
                        Rows <asp:DropDownList ID="ddlPageSize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlPageSize_SelectedIndexChanged">
                            <asp:ListItem>5</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>25</asp:ListItem><asp:ListItem>50</asp:ListItem>
                        </asp:DropDownList>
                    </PagerTemplate>
                </asp:GridView>
                <asp:Button ID="btnGrid" runat="server" Text="Grid" Visible="false" />
                <asp:HiddenField ID="hdfieldTotalRecord" runat="server" />
            </asp:TableCell></asp:TableRow>
        </asp:Table>
    </div>
    <asp:Button ID="btnShowPopup" runat="server" Style="display:none" />
    <ajaxToolkit:ModalPopupExtender ID="ModalPopupAlertMsg" runat="server" TargetControlID="btnShowPopup" PopupControlID="pnlpopup" CancelControlID="btnNo" />
    <asp:Panel ID="pnlpopup" runat="server" BackColor="White" BorderStyle="Solid" BorderWidth="1">
        <asp:Label ID="Label1" runat="server" Text="Message" />
        <asp:ImageButton ID="imgBtnClose" runat="server" ImageUrl="~/Images/close.png" OnClientClick="this.parentNode.style.display='none';return false;" />
        <asp:Image ID="imgInfo" runat="server" />
        <asp:Label ID="lblMessage" runat="server" />
        <asp:Button ID="btnNo" runat="server" Text="OK" />
    </asp:Panel>
</ContentTemplate>
</asp:UpdatePanel>
<asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
<ajaxToolkit:AlwaysVisibleControlExtender ID="AlwaysVisibleControlExtender1" runat="server" TargetControlID="UpdateProgress1" VerticalSide="Middle" HorizontalSide="Center" />
</asp:Content>
