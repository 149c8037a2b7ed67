<%@ Page Language="C#" AutoEventWireup="true" Inherits="RENVOBEX.LoadingGridByQ2C" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Loading Grid by Q2C</title></head>
<body>
<form id="form1" runat="server">
    <asp:ImageButton ID="ImgBack" runat="server" ImageUrl="~/Images/Back.png" AlternateText="Back" OnClick="ImgBack_Click" />
    <asp:Table ID="tblHeader" runat="server">
        <asp:TableRow><asp:TableCell>Loading Grid by Q2C</asp:TableCell><asp:TableCell><asp:Label ID="lblDate" runat="server" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Table ID="tblSearch" runat="server">
        <asp:TableRow><asp:TableCell>Q2C</asp:TableCell><asp:TableCell>
            <asp:TextBox ID="txtQ2C" runat="server" AutoPostBack="true" OnTextChanged="txtQ2C_TextChanged" />
        </asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Table ID="tblAllRecord" runat="server">
        <asp:TableRow><asp:TableCell>
            <asp:GridView ID="grdAllRecord" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="5"
                OnDataBound="grdAllRecord_DataBound" OnPageIndexChanging="grdAllRecord_PageIndexChanging" OnRowDataBound="grdAllRecord_RowDataBound">
                <Columns>
                    <asp:BoundField DataField="Q2C" HeaderText="Q2C" />
                    <asp:BoundField DataField="Section" HeaderText="Section" />
                    <asp:BoundField DataField="JobName" HeaderText="Job Name" />
                    <asp:TemplateField HeaderText="Eng Release"><ItemTemplate><asp:Label ID="lblEngRel" runat="server" Text='<%# Eval("EngRel", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Eng Release Days"><ItemTemplate><asp:Label ID="lblEngRelDays" runat="server" Text='<%# Eval("EngRelDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Kit Start"><ItemTemplate><asp:Label ID="lblKitStart" runat="server" Text='<%# Eval("KitStart", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Mat Release Schedule"><ItemTemplate><asp:Label ID="lblMatRelSchedule" runat="server" Text='<%# Eval("MatRelSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Mat Release Days"><ItemTemplate><asp:Label ID="lblMatRelDays" runat="server" Text='<%# Eval("MatRelDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Mech Line Schedule"><ItemTemplate><asp:Label ID="lblMechLineSchedule" runat="server" Text='<%# Eval("MechLineSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Mech Line Days"><ItemTemplate><asp:Label ID="lblMechLineDays" runat="server" Text='<%# Eval("MechLineDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Panel Wire Schedule"><ItemTemplate><asp:Label ID="lblPanelWireSchedule" runat="server" Text='<%# Eval("PanelWireSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Panel Wire Days"><ItemTemplate><asp:Label ID="lblPanelWireDays" runat="server" Text='<%# Eval("PanelWireDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Bussing Schedule"><ItemTemplate><asp:Label ID="lblBussingSchedule" runat="server" Text='<%# Eval("BussingSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Bussing Days"><ItemTemplate><asp:Label ID="lblBussingDays" runat="server" Text='<%# Eval("BussingDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Wiring Schedule"><ItemTemplate><asp:Label ID="lblWiringSchedule" runat="server" Text='<%# Eval("WiringSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Wiring Days"><ItemTemplate><asp:Label ID="lblWiringDays" runat="server" Text='<%# Eval("WiringDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Test Schedule"><ItemTemplate><asp:Label ID="lblTestSchedule" runat="server" Text='<%# Eval("TestSchedule", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Test Days"><ItemTemplate><asp:Label ID="lblTestDays" runat="server" Text='<%# Eval("TestDays") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Target Ship Date"><ItemTemplate><asp:Label ID="lblTargetShip" runat="server" Text='<%# Eval("TargetShip", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Current Prom Date"><ItemTemplate><asp:Label ID="lblCurrProm" runat="server" Text='<%# Eval("CurrProm", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Original Prom Date"><ItemTemplate><asp:Label ID="lblOrigProm" runat="server" Text='<%# Eval("OrigProm", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:TemplateField HeaderText="Shipped Date"><ItemTemplate><asp:Label ID="lblShippedDate" runat="server" Text='<%# Eval("ShippedDate", "{0:MM-dd-yyyy}") %>' /></ItemTemplate></asp:TemplateField>
                </Columns>
                <PagerTemplate>
                    <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/Images/First.png" AlternateText="First" CommandName="Page" CommandArgument="First" OnCommand="Paginate" />
                    <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/Images/Prev.png" AlternateText="Prev" CommandName="Page" CommandArgument="Prev" OnCommand="Paginate" />
                    <asp:Label ID="CurrentPageLabel" runat="server" />
                    <asp:ImageButton ID="ImageButton3" runat="server" ImageUrl="~/Images/Next.png" AlternateText="Next" CommandName="Page" CommandArgument="Next" OnCommand="Paginate" />
                    <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/Last.png" AlternateText="Last" CommandName="Page" CommandArgument="Last" OnCommand="Paginate" />
                    Page size
                    <asp:DropDownList ID="ddlPageSize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlPageSize_SelectedIndexChanged">
                        <asp:ListItem>5</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>50</asp:ListItem>
                    </asp:DropDownList>
                    <asp:Label ID="DisplyingRecordLabel" runat="server" />
                </PagerTemplate>
            </asp:GridView>
        </asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Button ID="btnGrid" runat="server" Text="Grid" style="display: none" />
    <asp:HiddenField ID="hdfieldTotalRecord" runat="server" />
</form>
</body>
</html>
