<%@ Page Title="MRA" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="true" Inherits="MRA.Default" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <asp:Table ID="Table2" runat="server">
        <asp:TableRow>
            <asp:TableCell><asp:Button ID="btnNCR" runat="server" Text="NCR" OnClick="btnNCR_Click" /></asp:TableCell>
            <asp:TableCell><asp:Button ID="btcScrap" runat="server" Text="SCRAP" OnClick="btcScrap_Click" /></asp:TableCell>
        </asp:TableRow>
    </asp:Table>
</asp:Content>
