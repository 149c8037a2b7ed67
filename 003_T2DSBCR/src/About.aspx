<%@ Page Title="About" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR.About" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2>About</h2>
    <p>MasterPact breaker and cradle build requests.</p>
</asp:Content>
