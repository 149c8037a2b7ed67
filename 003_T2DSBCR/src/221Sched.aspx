<%@ Page Title="Orders Schedule" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR.OrdersSchedulePage" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Table ID="uXtblHeader" runat="server">
        <asp:TableRow><asp:TableCell><asp:Label ID="uXlaTitle" runat="server" Text="Orders Build Management" Font-Bold="true" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Table ID="uXtblODVGrid" runat="server">
        <asp:TableRow><asp:TableCell>
            <asp:GridView ID="OrdersGrid" runat="server" AutoGenerateColumns="false" DataKeyNames="FASOrdNbr">
                <Columns>
                    <asp:ButtonField CommandName="ClearOrder" Text="Clear" ButtonType="Button" />
                    <asp:BoundField DataField="FASDueDtShort" HeaderText="Due" />
                    <asp:BoundField DataField="FASAsmblLn" HeaderText="Line" />
                    <asp:BoundField DataField="FASOrdNbr" HeaderText="Order" />
                    <asp:BoundField DataField="SectionList" HeaderText="Sections" />
                    <asp:BoundField DataField="OrdCatlgNbr" HeaderText="Catalog" />
                    <asp:BoundField DataField="FASOrdQty" HeaderText="Qty" />
                    <asp:BoundField DataField="FASUnfilledQty" HeaderText="Unfilled" />
                </Columns>
            </asp:GridView>
        </asp:TableCell></asp:TableRow>
    </asp:Table>
</asp:Content>
