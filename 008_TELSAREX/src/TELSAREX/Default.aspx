<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="TELSAREX.Default" Title="TELSAREX" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <asp:Table ID="Table2" runat="server">
        <asp:TableRow>
            <asp:TableCell><asp:Button ID="btnDataEntry" runat="server" Text="Data Entry" OnClick="btnDataEntry_Click" /></asp:TableCell>
            <asp:TableCell><asp:Button ID="btnReport" runat="server" Text="Reports" OnClick="btnReport_Click" /></asp:TableCell>
            <asp:TableCell><asp:Button runat="server" Text="Shortage Sheet" OnClick="btnShortageSheetRpt_Click" /></asp:TableCell>
        </asp:TableRow>
    </asp:Table>
</asp:Content>
