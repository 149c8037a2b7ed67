<%@ Page Title="Build Request" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR.RequestCradleBreakerPage" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Table ID="uXtblHeader" runat="server">
        <asp:TableRow><asp:TableCell><asp:Label ID="uXlaTitle" runat="server" Text="Orders Build Request" Font-Bold="true" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:Table ID="Table1" runat="server">
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="uXlaOrdNumber" runat="server" Text="Q2C Line Number" /></asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="uXtbQ2CNumber" runat="server" MaxLength="18" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="uXlaReqSection" runat="server" Text="Section" /></asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="uXtbReqSection" runat="server" />
                        <asp:Label ID="uXlaReqSectNote" runat="server" Text="* requests all sections" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="FasDueDateLabel" runat="server" Text="Due Date" /></asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="FasDueDateBox" runat="server" />
                        <asp:Calendar ID="uXclReqDate" runat="server" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="uXlaReqArea" runat="server" Text="Area" /></asp:TableCell>
                    <asp:TableCell><asp:RadioButtonList ID="uXrblReqArea" runat="server">
                        <asp:ListItem Text="Mechanical Line" />
                        <asp:ListItem Text="Quality Control (Test)" />
                    </asp:RadioButtonList></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table2" runat="server">
                <asp:TableRow>
                    <asp:TableCell><asp:Button ID="uXbtReqCradle" runat="server" Text="Request Cradle Build" /></asp:TableCell>
                    <asp:TableCell><asp:Button ID="uXbtCancelCrdReq" runat="server" Text="Cancel Cradle Build" /></asp:TableCell>
                    <asp:TableCell><asp:Button ID="uXbtReqBreaker" runat="server" Text="Request Breaker Build" /></asp:TableCell>
                    <asp:TableCell><asp:Button ID="uXbtCancelBkrReq" runat="server" Text="Cancel Breaker Build" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table3" runat="server">
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="uXlaReqResult" runat="server" Text="Result" /></asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="uXtbReqResult" runat="server" Width="400px" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Label ID="uXlaRequestedItems" runat="server" Text="Requested items" />
            <asp:Table ID="uXtblODVGrid" runat="server">
                <asp:TableRow><asp:TableCell><asp:GridView ID="uXdgvOrder" runat="server" /></asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Timer ID="uXtmrUpdate" runat="server" Interval="1000" Enabled="false" />
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
