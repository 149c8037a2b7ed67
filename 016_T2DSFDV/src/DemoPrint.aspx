<%@ Page Language="C#" AutoEventWireup="false" Inherits="T2DS_FDV.DemoPrint" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Demo Print</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Chart ID="Chart1" runat="server" Width="500px" Height="350px">
            <Series><asp:Series Name="Series1" /></Series>
            <ChartAreas><asp:ChartArea Name="ChartArea1" /></ChartAreas>
            <Legends><asp:Legend Name="Legend1" /></Legends>
        </asp:Chart>
        <br />
        <asp:Button ID="btnExportPDF" runat="server" Text="Export to PDF" OnClick="btnExportPDF_Click" />
    </form>
</body>
</html>
