<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Site.Master" Inherits="T2DS_FDV.FormDesign" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel2" runat="server">
        <ContentTemplate>
            <asp:Table ID="Table1" runat="server">
                <asp:TableRow>
                    <asp:TableCell>Job</asp:TableCell><asp:TableCell><asp:Label ID="uXlaJobName" runat="server" /></asp:TableCell>
                    <asp:TableCell>Scheduled</asp:TableCell><asp:TableCell><asp:Label ID="uXlaSchedDate" runat="server" /></asp:TableCell>
                    <asp:TableCell>Actual</asp:TableCell><asp:TableCell><asp:Label ID="uXlaActDate" runat="server" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell ColumnSpan="6"><asp:TextBox ID="uXtbOrderComments" runat="server" TextMode="MultiLine" Rows="4" Columns="80" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
