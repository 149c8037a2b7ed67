<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="TELSAREX.About" Title="About" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <h2>About</h2>
    <p>TELSAREX shortage data entry and reports.</p>
</asp:Content>
