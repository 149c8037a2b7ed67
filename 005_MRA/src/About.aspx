<%@ Page Title="About" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="true" Inherits="MRA.About" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <h2>About</h2>
</asp:Content>
