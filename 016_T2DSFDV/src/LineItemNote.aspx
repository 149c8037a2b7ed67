<%@ Page Language="C#" AutoEventWireup="false" Inherits="T2DS_FDV.LineItemNote" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Line Item Notes</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        Q2C <asp:TextBox ID="txtQ2C" runat="server" />
        <asp:Button ID="btnLoad" runat="server" Text="Load" OnClick="btnLoad_Click" /><br />
        Previous notes<br />
        <asp:TextBox ID="txtPreviousNotes" runat="server" TextMode="MultiLine" Rows="8" Columns="70" ReadOnly="true" /><br />
        New note<br />
        <asp:TextBox ID="txtNewNotes" runat="server" TextMode="MultiLine" Rows="4" Columns="70" /><br />
        <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
    </form>
</body>
</html>
