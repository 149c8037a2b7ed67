<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="TELSAREX.TELSAREX" Title="TELSAREX Data Entry" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <h2>Shortage Data Entry</h2> <asp:Label ID="lblDate" runat="server" ForeColor="Red" />
    <table>
        <tr><td>Status</td><td><asp:DropDownList ID="ddlSearchStatus" runat="server"><asp:ListItem Value="">All</asp:ListItem><asp:ListItem>Open</asp:ListItem><asp:ListItem>Closed</asp:ListItem></asp:DropDownList></td>
            <td>Order</td><td><asp:TextBox ID="txtSearchQ2C" runat="server" /></td>
            <td>Short Type</td><td><asp:TextBox ID="txtSearchShortType" runat="server" /></td>
            <td>Short Date</td><td><asp:TextBox ID="txtSearchShortDate" runat="server" /></td>
            <td><asp:Button ID="btnSearch" runat="server" Text="Search" OnClick="btnSearch_Click" CausesValidation="false" />
                <asp:Button ID="btnShowAll" runat="server" Text="Show All" OnClick="btnShowAll_Click" CausesValidation="false" /></td></tr>
    </table>
    <asp:GridView ID="grdShortage" runat="server" AutoGenerateColumns="false" DataKeyNames="ShortId" OnSelectedIndexChanged="grdShortage_SelectedIndexChanged">
        <Columns>
            <asp:CommandField ShowSelectButton="true" />
            <asp:BoundField DataField="ShortId" HeaderText="Id" />
            <asp:BoundField DataField="ShortDate" HeaderText="Short Date" />
            <asp:BoundField DataField="Status" HeaderText="Status" />
            <asp:BoundField DataField="ShortType" HeaderText="Short Type" />
            <asp:BoundField DataField="PartNumber" HeaderText="Part" />
            <asp:BoundField DataField="Part_Name" HeaderText="Part Name" />
            <asp:BoundField DataField="Quantity" HeaderText="Qty" />
            <asp:BoundField DataField="Sector" HeaderText="Sector" />
            <asp:BoundField DataField="Reason" HeaderText="Reason" />
        </Columns>
    </asp:GridView>
    <asp:HiddenField ID="hdfShortId" runat="server" Value="0" />
    <table>
        <tr><td>Short Date</td><td><asp:TextBox ID="txtShortDate" runat="server" /><asp:RequiredFieldValidator ID="rfvShortDate" runat="server" ControlToValidate="txtShortDate" ErrorMessage="Short Date is required." Text="*" ValidationGroup="Entry" /><asp:CompareValidator ID="cvShortDate" runat="server" ControlToValidate="txtShortDate" Operator="DataTypeCheck" Type="Date" ErrorMessage="Short Date must be a date." Text="*" ValidationGroup="Entry" /></td><td>Short Type</td><td><asp:TextBox ID="txtShortType" runat="server" /></td></tr>
        <tr><td>Ship Date</td><td><asp:TextBox ID="txtShipDate" runat="server" /></td><td>Section</td><td><asp:TextBox ID="txtSection" runat="server" /><asp:RequiredFieldValidator ID="rfvSection" runat="server" ControlToValidate="txtSection" ErrorMessage="Section is required." Text="*" ValidationGroup="Entry" /></td></tr>
        <tr><td>Status</td><td><asp:DropDownList ID="ddlStatus" runat="server"><asp:ListItem>Open</asp:ListItem><asp:ListItem>Closed</asp:ListItem></asp:DropDownList></td><td>Product Line</td><td><asp:TextBox ID="txtProductLine" runat="server" /></td></tr>
        <tr><td>Order (Q2C)</td><td><asp:TextBox ID="txtOrder" runat="server" /><asp:RequiredFieldValidator ID="rfvOrder" runat="server" ControlToValidate="txtOrder" ErrorMessage="Order (Q2C) is required." Text="*" ValidationGroup="Entry" /></td><td>Associate</td><td><asp:TextBox ID="txtAssociate" runat="server" /></td></tr>
        <tr><td>Reason</td><td><asp:TextBox ID="txtReason" runat="server" /></td><td>Component Desc</td><td><asp:TextBox ID="txtComponentDesc" runat="server" /></td></tr>
        <tr><td>MH</td><td><asp:TextBox ID="txtMH" runat="server" /></td><td>Cell</td><td><asp:TextBox ID="txtCell" runat="server" /></td></tr>
        <tr><td>ECN</td><td><asp:TextBox ID="txtECN" runat="server" /></td><td>Sector</td><td><asp:TextBox ID="txtSector" runat="server" /></td></tr>
        <tr><td>Part Number</td><td><asp:TextBox ID="txtPartNumber" runat="server" /><asp:RequiredFieldValidator ID="rfvPartNumber" runat="server" ControlToValidate="txtPartNumber" ErrorMessage="Part Number is required." Text="*" ValidationGroup="Entry" /></td><td>Quantity</td><td><asp:TextBox ID="txtQuantity" runat="server" /><asp:RequiredFieldValidator ID="rfvQuantity" runat="server" ControlToValidate="txtQuantity" ErrorMessage="Quantity is required." Text="*" ValidationGroup="Entry" /><asp:CompareValidator ID="cvQuantity" runat="server" ControlToValidate="txtQuantity" Operator="DataTypeCheck" Type="Integer" ErrorMessage="Quantity must be a whole number." Text="*" ValidationGroup="Entry" /></td></tr>
        <tr><td>OFO Comments</td><td><asp:TextBox ID="txtOFOComments" runat="server" /></td><td>Supplier Number</td><td><asp:TextBox ID="txtSupNum" runat="server" /></td></tr>
        <tr><td>Part Order</td><td><asp:TextBox ID="txtPartOrder" runat="server" /></td><td>Manual PO#</td><td><asp:TextBox ID="txtManualPONum" runat="server" /></td></tr>
        <tr><td>Supplier</td><td><asp:TextBox ID="txtSupplier" runat="server" /></td><td>Impact</td><td><asp:TextBox ID="txtImpact" runat="server" /></td></tr>
        <tr><td>Expeditor Comment</td><td><asp:TextBox ID="txtExpeditorComment" runat="server" /></td><td>Expeditor</td><td><asp:TextBox ID="txtExpeditor" runat="server" /></td></tr>
        <tr><td>Closure Comments</td><td><asp:TextBox ID="txtClosureComments" runat="server" /></td><td>Notes for Receiving</td><td><asp:TextBox ID="txtNotesForReceiving" runat="server" /></td></tr>
    </table>
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" ValidationGroup="Entry" />
    <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" ValidationGroup="Entry" />
    <asp:Button ID="btnCloseShortage" runat="server" Text="Close Shortage" OnClick="btnCloseShortage_Click" CausesValidation="false" />
    <asp:Button ID="btnNew" runat="server" Text="New" OnClick="btnNew_Click" CausesValidation="false" />
    <asp:Button ID="btnExcel" runat="server" Text="Export to Excel" OnClick="btnExcel_Click" CausesValidation="false" />
    <asp:Button ID="btnMail" runat="server" Text="E-mail" OnClick="btnMail_Click" CausesValidation="false" />
    <asp:Label ID="lblMessage" runat="server" ForeColor="Blue" />
</asp:Content>
