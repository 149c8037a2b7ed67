<%@ Page Title="Log In" Language="C#" MasterPageFile="~/Site.Master" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <h2>Log In</h2>
    <asp:Login ID="LoginUser" runat="server" />
    <h2>Register</h2>
    <asp:CreateUserWizard ID="RegisterUser" runat="server" RequireEmail="false" />
</asp:Content>
