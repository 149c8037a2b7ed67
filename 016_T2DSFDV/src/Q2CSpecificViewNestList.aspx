<%@ Page Language="C#" AutoEventWireup="false" Inherits="T2DS_FDV.Q2CSpecificViewNestList" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Nest List</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:ImageButton ID="ImgExcel" runat="server" ImageUrl="~/Images/excel.png" AlternateText="Excel" OnClick="ImgExcel_Click" />
        <asp:ImageButton ID="ImgEmail" runat="server" ImageUrl="~/Images/email.png" AlternateText="E-mail" OnClick="ImgEmail_Click" />
        <asp:Table ID="Table2" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:GridView ID="grdQ2CSpecificViewNestList" runat="server" AutoGenerateColumns="true" EmptyDataText="No nests." />
            </asp:TableCell></asp:TableRow>
        </asp:Table>
    </form>
</body>
</html>
