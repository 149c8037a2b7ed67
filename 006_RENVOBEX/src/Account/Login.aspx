<%@ Page Title="Log In" Language="C#" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Log In</title></head>
<body>
<form id="form1" runat="server">
    <h2>Log In</h2>
    <asp:Login ID="LoginUser" runat="server" />
    <h2>Register</h2>
    <asp:CreateUserWizard ID="RegisterUser" runat="server" RequireEmail="false" />
</form>
</body>
</html>
