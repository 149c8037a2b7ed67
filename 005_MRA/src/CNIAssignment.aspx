<%@ Page Title="CNI Assignment" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="true" Inherits="MRA.CNIAssignment" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <asp:ImageButton ID="ImgBack" runat="server" ImageUrl="~/Images/Back.png" AlternateText="Back" OnClick="ImgBack_Click" />
    <asp:ImageButton ID="ImgSendMail" runat="server" ImageUrl="~/Images/email.png" AlternateText="Send Mail" />
    <ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:Table ID="tblHeader" runat="server" Width="100%">
                <asp:TableRow>
                    <asp:TableCell>CNI Assignment</asp:TableCell>
                    <asp:TableCell HorizontalAlign="Right"><asp:Label ID="lblDate" runat="server" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Table ID="Table3" runat="server" Width="100%">
                <asp:TableRow>
                    <asp:TableCell>NCR #</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtNCRNo" runat="server" ReadOnly="true" CssClass="GrayTextBox" /></asp:TableCell>
                    <asp:TableCell>Part #</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtPartNo" runat="server" ReadOnly="true" CssClass="GrayTextBox" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell>Supplier RMA #</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtRMANo" runat="server" CssClass="textbox" /></asp:TableCell>
                    <asp:TableCell>Quantity</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtQuantity" runat="server" Text="0" ReadOnly="true" CssClass="GrayTextBox" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell>CNI #</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtCNINo" runat="server" CssClass="textbox" /></asp:TableCell>
                    <asp:TableCell>Address</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtAddress" runat="server" CssClass="textbox" /></asp:TableCell>
                </asp:TableRow>
                <asp:TableRow>
                    <asp:TableCell>ETQ #</asp:TableCell>
                    <asp:TableCell><asp:TextBox ID="txtETQNo" runat="server" CssClass="textbox" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Panel ID="PnlSrNo" runat="server" />
            <asp:HiddenField ID="hfCNIAssignmentNumber" runat="server" Value="0" />
            <asp:Table ID="Table2" runat="server">
                <asp:TableRow>
                    <asp:TableCell><asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" /></asp:TableCell>
                    <asp:TableCell><asp:Button ID="btnClear" runat="server" Text="Clear" OnClick="btnClear_Click" /></asp:TableCell>
                </asp:TableRow>
            </asp:Table>
            <asp:Button ID="btnShowPopup" runat="server" Style="display: none" />
            <ajaxToolkit:ModalPopupExtender ID="ModalPopupAlertMsg" runat="server" TargetControlID="btnShowPopup" PopupControlID="pnlpopup" CancelControlID="btnNo" />
            <asp:Panel ID="pnlpopup" runat="server" BackColor="White" BorderStyle="Solid" BorderWidth="1">
                <asp:Label ID="Label1" runat="server" Text="Message" />
                <asp:ImageButton ID="imgBtnClose" runat="server" ImageUrl="~/Images/close.png" AlternateText="Close" />
                <asp:Image ID="imgInfo" runat="server" />
                <asp:Label ID="lblMessage" runat="server" />
                <asp:Button ID="btnNo" runat="server" Text="OK" />
            </asp:Panel>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
        <ProgressTemplate>Please wait...</ProgressTemplate>
    </asp:UpdateProgress>
    <ajaxToolkit:AlwaysVisibleControlExtender ID="AlwaysVisibleControlExtender1" runat="server" TargetControlID="UpdateProgress1" VerticalSide="Middle" HorizontalSide="Center" />
</asp:Content>
