<%@ Page Title="Send Mail" Language="C#" AutoEventWireup="true" Inherits="MRA.SendMail" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Send Mail</title>
</head>
<body>
    <form id="form1" runat="server">
        <ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
        <h2><asp:Label ID="lblHeading" runat="server" /></h2>
        <table>
            <tr>
                <td>To</td>
                <td>
                    <asp:TextBox ID="txtTo" runat="server" Width="300" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtTo" ErrorMessage="To is required." Text="*" />
                    <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txtTo" ErrorMessage="Invalid e-mail address." Text="*"
                        ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" />
                </td>
            </tr>
            <tr>
                <td>Subject</td>
                <td>
                    <asp:TextBox ID="txtSubject" runat="server" Width="300" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtSubject" ErrorMessage="Subject is required." Text="*" />
                </td>
            </tr>
            <tr>
                <td>Attachment</td>
                <td><asp:Label ID="lblFileName" runat="server" /></td>
            </tr>
            <tr>
                <td>Message</td>
                <td><asp:TextBox ID="txtMsg" runat="server" TextMode="MultiLine" Rows="6" Width="300" /></td>
            </tr>
        </table>
        <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
        <asp:Button ID="btnSend" runat="server" Text="Send" OnClick="btnSend_Click" />
        <asp:Button ID="btnShowPopup" runat="server" Style="display: none" />
        <ajaxToolkit:ModalPopupExtender ID="ModalPopupAlertMsg" runat="server" TargetControlID="btnShowPopup" PopupControlID="pnlpopup" CancelControlID="btnNo" />
        <asp:Panel ID="pnlpopup" runat="server" BackColor="White" BorderStyle="Solid" BorderWidth="1">
            <asp:Label ID="Label1" runat="server" Text="Message" />
            <asp:ImageButton ID="imgBtnClose" runat="server" ImageUrl="~/Images/close.png" AlternateText="Close" />
            <asp:Image ID="imgInfo" runat="server" />
            <asp:Label ID="lblMessage" runat="server" />
            <asp:Button ID="btnNo" runat="server" Text="OK" />
        </asp:Panel>
    </form>
</body>
</html>
