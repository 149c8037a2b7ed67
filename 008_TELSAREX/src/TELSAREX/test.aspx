<%@ Page Language="C#" Inherits="TELSAREX.test" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>test</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
        <asp:Button ID="Button1" runat="server" Text="Get Value" OnClientClick="PageMethods.GetValueServerArray(function (r) { alert(r[0] + ', ' + r[1]); }); return false;" />
        <asp:Button ID="Button2" runat="server" Text="PDF" OnClick="Button2_Click" />
    </form>
</body>
</html>
