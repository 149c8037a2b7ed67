<%@ Page Language="C#" AutoEventWireup="false" Inherits="T2DS_FDV.SendMail" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Send Mail</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h3><asp:Label ID="lblHeading" runat="server" /></h3>
        <table>
            <tr><td>To</td><td>
                <asp:TextBox ID="txtTo" runat="server" Width="350px" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtTo" ErrorMessage="To is required." Text="*" ForeColor="Red" />
                <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txtTo" ErrorMessage="Enter a valid e-mail address." Text="*" ForeColor="Red"
                    ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" />
            </td></tr>
            <tr><td>Subject</td><td>
                <asp:TextBox ID="txtSubject" runat="server" Width="350px" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtSubject" ErrorMessage="Subject is required." Text="*" ForeColor="Red" />
            </td></tr>
            <tr><td>Attachment</td><td><asp:Label ID="lblFileName" runat="server" /></td></tr>
            <tr><td>Message</td><td><asp:TextBox ID="txtMsg" runat="server" TextMode="MultiLine" Rows="5" Width="350px" /></td></tr>
        </table>
        <asp:ValidationSummary ID="ValidationSummary1" runat="server" ForeColor="Red" />
        <asp:Button ID="btnSend" runat="server" Text="Send" OnClick="btnSend_Click" />
    </form>
</body>
</html>
