<%@ Page Title="NCR" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="true" EnableEventValidation="false" Inherits="MRA.NCR" %>
<asp:Content ContentPlaceHolderID="Main1Content" runat="server">
    <h2>NCR</h2>
    <table>
        <tr><td>NCR #</td><td><asp:TextBox ID="txtNCRNo" runat="server" ReadOnly="true" CssClass="GrayTextBox" /></td></tr>
        <tr><td>Part #</td><td><asp:TextBox ID="txtPartNo" runat="server" CssClass="textbox" /></td></tr>
        <tr><td>Quantity</td><td><asp:TextBox ID="txtQuantity" runat="server" CssClass="textbox" /></td></tr>
        <tr><td>Reason 1</td><td><asp:DropDownList ID="ddlReason1" runat="server" /></td></tr>
        <tr><td>Reason 2</td><td><asp:DropDownList ID="ddlReason2" runat="server" /></td></tr>
        <tr><td>Reason 3</td><td><asp:DropDownList ID="ddlReason3" runat="server" /></td></tr>
        <tr><td>Attachment</td><td><asp:FileUpload ID="fuAttachment" runat="server" /> <asp:HyperLink ID="lnkAttachment" runat="server" Visible="false" /></td></tr>
    </table>
    <ajaxToolkit:CascadingDropDown runat="server" TargetControlID="ddlReason1" Category="Reason1" PromptText="Select reason" ServicePath="~/ReasonServices.asmx" ServiceMethod="GetReason1" />
    <ajaxToolkit:CascadingDropDown runat="server" TargetControlID="ddlReason2" ParentControlID="ddlReason1" Category="Reason2" PromptText="Select reason" ServicePath="~/ReasonServices.asmx" ServiceMethod="GetReason2" />
    <ajaxToolkit:CascadingDropDown runat="server" TargetControlID="ddlReason3" ParentControlID="ddlReason2" Category="Reason3" PromptText="Select reason" ServicePath="~/ReasonServices.asmx" ServiceMethod="GetReason3" />
    <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
    <asp:Button ID="btnSendMail" runat="server" Text="Send Mail" OnClick="btnSendMail_Click" Visible="false" />
    <asp:HyperLink ID="lnkCNIAssignment" runat="server" Text="CNI Assignment" Visible="false" />
</asp:Content>
