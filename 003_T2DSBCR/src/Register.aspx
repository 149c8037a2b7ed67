<%@ Page Title="Register" Language="C#" MasterPageFile="~/Site.Master" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Create a New Account</h2>
    <asp:CreateUserWizard ID="RegisterUser" runat="server" EnableViewState="false" RequireEmail="false"
        ContinueDestinationPageUrl="~/Default.aspx" />
</asp:Content>
