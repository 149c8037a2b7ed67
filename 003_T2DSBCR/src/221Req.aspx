<%@ Page Title="Build Request Status" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="T2DS_BCR.BreakerBuildRequestPage" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Table ID="uXtblHeader" runat="server"><asp:TableRow><asp:TableCell><asp:Label ID="uXlaTitle" runat="server" Text="Build Request Status" Font-Bold="true" /></asp:TableCell><asp:TableCell><asp:Button ID="Button1" runat="server" Text="Mark Internal Complete" /></asp:TableCell></asp:TableRow></asp:Table>
    <asp:CheckBox ID="uXckShowComplete" runat="server" AutoPostBack="true" Text="Show completed" />
    <asp:Table ID="uXtblODVGrid" runat="server">
        <asp:TableRow><asp:TableCell>
            <asp:GridView ID="OrdersGrid" runat="server" AutoGenerateColumns="false">
                <Columns>
                    <asp:BoundField DataField="FASOrdNbr" HeaderText="Order" />
                    <asp:BoundField DataField="FASAsmblLn" HeaderText="Line" />
                    <asp:BoundField DataField="OrdCatlgNbr" HeaderText="Catalog" />
                    <asp:BoundField DataField="OrdSectsNum" HeaderText="Section" />
                    <asp:BoundField DataField="TotReqQty" HeaderText="Requested" />
                    <asp:BoundField DataField="FASCmplQty" HeaderText="Completed" />
                    <asp:BoundField DataField="OrdBldRequiredDtShort" HeaderText="Required" />
                    <asp:BoundField DataField="OrdBldCompleteDtShort" HeaderText="Build Complete" />
                </Columns>
            </asp:GridView>
        </asp:TableCell></asp:TableRow>
    </asp:Table>
</asp:Content>
