<%@ Page Language="C#" AutoEventWireup="false" Inherits="T2DS_FDV.MetalSpecificViewNestList" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Nest List</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:Table ID="Table1" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:ImageButton ID="ImgExcel" runat="server" ImageUrl="~/Images/excel.png" AlternateText="Excel" OnClick="ImgExcel_Click" />
                <asp:ImageButton ID="ImagePdf" runat="server" ImageUrl="~/Images/pdf.png" AlternateText="PDF" OnClick="ImagePdf_Click" />
                <asp:ImageButton ID="ImgEmail" runat="server" ImageUrl="~/Images/email.png" AlternateText="E-mail" OnClick="ImgEmail_Click" />
                <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/close.png" AlternateText="Close" OnClientClick="window.close(); return false;" />
            </asp:TableCell></asp:TableRow>
        </asp:Table>
        <asp:Table ID="Table2" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:GridView ID="grdMetalSpecificViewNestList" runat="server" AutoGenerateColumns="true" EmptyDataText="No nests." />
            </asp:TableCell></asp:TableRow>
        </asp:Table>
    </form>
</body>
</html>
