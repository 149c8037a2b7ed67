<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Site.Master" Inherits="T2DS_FDV.DesignpatternDemo" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Label ID="javaScript" runat="server" />
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel2" runat="server">
        <ContentTemplate>
            <asp:Table ID="uXtblGeneral" runat="server">
                <asp:TableRow><asp:TableCell>Job</asp:TableCell><asp:TableCell><asp:Label ID="uXlaJobName" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell>Scheduled</asp:TableCell><asp:TableCell><asp:Label ID="uXlaSchedDate" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell>Actual</asp:TableCell><asp:TableCell><asp:Label ID="uXlaActDate" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell ColumnSpan="2"><asp:TextBox ID="uXtbOrderComments" runat="server" TextMode="MultiLine" Rows="3" Columns="60" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell>Order</asp:TableCell><asp:TableCell><asp:Label ID="uXlaOrderNum" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label2" runat="server" Text="SER" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaSER" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label1" runat="server" Text="Engr Rel" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaOrgEngrRelDt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell /><asp:TableCell><asp:Label ID="uXlaActEngrRelDt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label6" runat="server" Text="Matl Rel" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaOrgMatlRelDt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell /><asp:TableCell><asp:Label ID="uXlaActMatlRelDt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label9" runat="server" Text="Sections" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaSectCnt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label10" runat="server" Text="Engr Group" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaEngrGrp" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label11" runat="server" Text="Ship Target" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaCurShipTarget" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label14" runat="server" Text="Net $" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaNetDollars" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label16" runat="server" Text="Order OE" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaOrderOE" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label18" runat="server" Text="Ship Date" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaCurShipDt" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label21" runat="server" Text="Mech Clpx" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaMechClpx" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label23" runat="server" Text="Order ME" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaOrderME" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label125" runat="server" Text="Ship Org" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaShipOrg" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label28" runat="server" Text="Elec Clpx" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaElecClpx" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label3" runat="server" Text="ECNs" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaECNs" runat="server" /></asp:TableCell></asp:TableRow>
                <asp:TableRow><asp:TableCell><asp:Label ID="Label25" runat="server" Text="NB4 Date" /></asp:TableCell><asp:TableCell><asp:Label ID="uXlaNB4Dt" runat="server" /></asp:TableCell></asp:TableRow>
            </asp:Table>
            <asp:Table ID="uXtblLinks" runat="server">
                <asp:TableRow>
                    <asp:TableCell><asp:Label ID="uXlaLink2ECN" runat="server" Text="ECN" /><asp:ImageButton ID="uXibLinkECN" runat="server" ImageUrl="~/Images/view.png" AlternateText="ECN" /></asp:TableCell>
                    <asp:TableCell><asp:Label ID="uXlaLinktoBarriers" runat="server" Text="Barriers" /><asp:ImageButton ID="uXibLink2Barriers" runat="server" ImageUrl="~/Images/view.png" AlternateText="Barriers" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server">
        <ContentTemplate>
            <asp:Table ID="Table3" runat="server">
                <asp:TableRow><asp:TableCell>
                    <asp:Table ID="Table1" runat="server">
                        <asp:TableRow>
                            <asp:TableCell><asp:Image ID="uXimgSearch" runat="server" ImageUrl="~/Images/view.png" AlternateText="Search" /></asp:TableCell>
                            <asp:TableCell><asp:TextBox ID="uXtbSearch4" runat="server" /></asp:TableCell>
                            <asp:TableCell><asp:Button ID="uXbtSearchJob" runat="server" Text="Search Job" /><asp:Button ID="uXbtSearchOrder" runat="server" Text="Search Order" /></asp:TableCell>
                        </asp:TableRow>
                        <asp:TableRow>
                            <asp:TableCell><asp:Image ID="uXimPencil" runat="server" ImageUrl="~/Images/view.png" AlternateText="Note" /></asp:TableCell>
                            <asp:TableCell><asp:TextBox ID="uXtbAddNotes" runat="server" TextMode="MultiLine" Rows="2" /></asp:TableCell>
                            <asp:TableCell><asp:Button ID="uXbtInsertCmt" runat="server" Text="Add Note" /></asp:TableCell>
                        </asp:TableRow>
                    </asp:Table>
                </asp:TableCell></asp:TableRow>
            </asp:Table>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:Table ID="Table4" runat="server"><asp:TableRow><asp:TableCell /></asp:TableRow></asp:Table>
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
