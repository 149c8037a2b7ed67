<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="TELSAREX.Shortage_sheet_rpt" Title="Shortage Sheet" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
<ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server">
<Triggers><asp:PostBackTrigger ControlID="btnSubmit" /></Triggers>
<ContentTemplate>
    <asp:Table ID="tblHeader" runat="server">
        <asp:TableRow><asp:TableCell><h2>Shortage Sheet</h2></asp:TableCell><asp:TableCell><asp:Label ID="lblDate" runat="server" /></asp:TableCell></asp:TableRow>
    </asp:Table>
    <asp:Table ID="tblSearch" runat="server">
        <asp:TableRow>
            <asp:TableCell>Order</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlOrderNo" runat="server" /></asp:TableCell>
            <asp:TableCell>Section</asp:TableCell><asp:TableCell><cc1:EditableDropDownList ID="ddlSection" runat="server" /></asp:TableCell>
            <asp:TableCell><asp:Button ID="btnSubmit" runat="server" Text="Submit" OnClick="btnSubmit_Click" /></asp:TableCell>
        </asp:TableRow>
    </asp:Table>
    <asp:Button ID="btnShowPopup" runat="server" Style="display:none" />
    <ajaxToolkit:ModalPopupExtender ID="ModalPopupAlertMsg" runat="server" TargetControlID="btnShowPopup" PopupControlID="pnlpopup" CancelControlID="btnNo" />
    <asp:Panel ID="pnlpopup" runat="server" BackColor="White" BorderStyle="Solid" BorderWidth="1">
        <asp:Label ID="Label1" runat="server" Text="Message" />
        <asp:ImageButton ID="imgBtnClose" runat="server" ImageUrl="~/Images/close.png" OnClientClick="this.parentNode.style.display='none';return false;" />
        <asp:Image ID="imgInfo" runat="server" />
        <asp:Label ID="lblMessage" runat="server" />
        <asp:Button ID="btnNo" runat="server" Text="OK" />
    </asp:Panel>
</ContentTemplate>
</asp:UpdatePanel>
<asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
<ajaxToolkit:AlwaysVisibleControlExtender ID="AlwaysVisibleControlExtender1" runat="server" TargetControlID="UpdateProgress1" VerticalSide="Middle" HorizontalSide="Center" />
</asp:Content>
