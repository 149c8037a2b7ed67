<%@ Page Title="Loading" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR._221Load" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Table ID="uXtblMain" runat="server">
        <asp:TableRow><asp:TableCell>
            <asp:Table ID="uXtblHeader" runat="server">
                <asp:TableRow><asp:TableCell><asp:Label ID="uXlaTitle" runat="server" Text="Loading Management" Font-Bold="true" /></asp:TableCell></asp:TableRow>
            </asp:Table>
        </asp:TableCell></asp:TableRow>
        <asp:TableRow><asp:TableCell VerticalAlign="Top">
            <asp:Table ID="Table1" runat="server">
                <asp:TableRow><asp:TableCell>Scheduled</asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="uXtblODVGrid" runat="server">
                <asp:TableRow><asp:TableCell>
                    <asp:GridView ID="uXdgv221LoadReq" runat="server" AutoGenerateColumns="false">
                        <Columns>
                                <asp:BoundField DataField="DueDateShort" HeaderText="Due Date" />
                                <asp:BoundField DataField="OEMCnt" HeaderText="OEM" />
                                <asp:BoundField DataField="I258Cnt" HeaderText="I258" />
                                <asp:BoundField DataField="I279Cnt" HeaderText="I279" />
                                <asp:BoundField DataField="TotalCnt" HeaderText="Total" />
                            </Columns>
                    </asp:GridView>
                </asp:TableCell></asp:TableRow>
            </asp:Table>
        </asp:TableCell><asp:TableCell VerticalAlign="Top">
            <asp:Table ID="Table2" runat="server">
                <asp:TableRow><asp:TableCell>BS Logic</asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell>
                    <asp:GridView ID="uXdgv221LoadBS" runat="server" AutoGenerateColumns="false">
                        <Columns>
                                <asp:BoundField DataField="DueDateShort" HeaderText="Due Date" />
                                <asp:BoundField DataField="OEMCnt" HeaderText="OEM" />
                                <asp:BoundField DataField="I258Cnt" HeaderText="I258" />
                                <asp:BoundField DataField="I279Cnt" HeaderText="I279" />
                                <asp:BoundField DataField="TotalCnt" HeaderText="Total" />
                            </Columns>
                    </asp:GridView>
                </asp:TableCell></asp:TableRow>
            </asp:Table>
        </asp:TableCell></asp:TableRow>
    </asp:Table>
</asp:Content>
