<%@ Page Title="Home" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR._Default" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2>MasterPact 221B Breakers / 221C Cradles</h2>
    <table>
        <tr><td>Loading</td>
            <td><asp:Button ID="uXbt221BLoad" runat="server" Text="221B Load" /></td>
            <td><asp:Button ID="uXbt221CLoad" runat="server" Text="221C Load" /></td></tr>
        <tr><td>Schedule</td>
            <td><asp:Button ID="uXbt221BSchedule" runat="server" Text="221B Schedule" /></td>
            <td><asp:Button ID="uXbt221CSchedule" runat="server" Text="221C Schedule" /></td></tr>
        <tr><td>Request status</td>
            <td><asp:Button ID="uX221BReqStatus" runat="server" Text="221B Request Status" /></td>
            <td><asp:Button ID="uX221CReqStatus" runat="server" Text="221C Request Status" /></td></tr>
        <tr><td>Build request</td>
            <td><asp:Button ID="uX221BBuildReq" runat="server" Text="221B Build Request" /></td>
            <td><asp:Button ID="uX221CBuildReq" runat="server" Text="221C Build Request" /></td></tr>
    </table>
</asp:Content>
