<%@ Page Language="C#" AutoEventWireup="true" Inherits="RENVOBEX.Default" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Measure Schedule Execution</title>
    <script type="text/javascript" src="Scripts/jsapi.js"></script>
    <style>.tab { display: none; } fieldset { margin: 6px 0; } label { margin-right: 8px; }</style>
</head>
<body>
<form id="form1" runat="server">
    User: <input type="text" id="txtUser" runat="server" readonly="readonly" />
    Role: <input type="text" id="txtRole" runat="server" readonly="readonly" />
    <a href="LoadingGridByQ2C.aspx">Loading grid by Q2C</a>
    <p>
        <button type="button" onclick="showTab('')">Performance</button>
        <button type="button" onclick="showTab('Configuration')">Configuration</button>
        <button type="button" onclick="showTab('ScheduleDetails')">Schedule Details</button>
        <button type="button" onclick="showTab('GateFlow')">Gate Flow</button>
        <button type="button" onclick="showTab('GateLoad')">Gate Load</button>
    </p>
    <asp:HiddenField ID="hdFieldTabPage2" runat="server" />

    <fieldset id="tab" class="tab"><legend>Performance Dashboard</legend>
        <label>Line <input name="PerformanceSummaryAssemblyLine" data-gates="PerformanceSummaryMfgGate" value="<%: Request.Form["PerformanceSummaryAssemblyLine"] ?? "SWBD" %>" /></label>
        <label>Gate <select name="PerformanceSummaryMfgGate" data-value="<%: Request.Form["PerformanceSummaryMfgGate"] %>"></select></label>
        <label>Begin <input name="PerformanceBeginDt" value="<%: Request.Form["PerformanceBeginDt"] %>" /></label>
        <label>End <input name="PerformanceEndDt" value="<%: Request.Form["PerformanceEndDt"] %>" /></label>
        <input type="button" id="Button1" runat="server" value="Dashboard" onserverclick="btnDashBoard_ServerClick" />
        <asp:ImageButton ID="ImgPerformanceExcel" runat="server" Visible="false" ImageUrl="~/Images/Excel.png" AlternateText="Excel" OnClick="ImgPerformanceExcel_Click" />
        <table><tr>
            <td><asp:Label ID="lblRunRate" runat="server" /><div id="chart_Rundiv"></div></td>
            <td><asp:Label ID="lblSchedule" runat="server" /><div id="chart_Schedulediv"></div></td>
        </tr></table>
        <asp:Literal ID="ltRunRate" runat="server" />
        <asp:Literal ID="ltSchedule" runat="server" />
    </fieldset>

    <fieldset id="tabConfiguration" class="tab"><legend>Run Rate Thresholds</legend>
        <label>Line <input name="AssemblyLine" data-gates="MfgGate" value="SWBD" /></label>
        <label>Gate <select name="MfgGate"></select></label>
        <label>Red below <input name="RunRate" /></label>
        <label>Yellow below <input name="Yellow" /></label>
        <label>Green <input name="Green" /></label>
        <label>Start <input name="StartDate" /></label>
        <label>End <input name="EndDate" /></label>
        <button type="submit" id="btnSubmit" runat="server" onserverclick="btnSubmit_ServerClick">Save</button>
    </fieldset>

    <fieldset id="tabScheduleDetails" class="tab"><legend>Schedule Details</legend>
        <label>Line <input name="ScheduleAssemblyLine" data-gates="ScheduleMfgGate" value="<%: Request.Form["ScheduleAssemblyLine"] ?? "SWBD" %>" /></label>
        <label>Gate <select name="ScheduleMfgGate" data-value="<%: Request.Form["ScheduleMfgGate"] %>"></select></label>
        <label>Report <select name="Report" data-value="<%: Request.Form["Report"] %>"><option>Scheduled</option><option>Completed</option><option>Late</option></select></label>
        <label>Date <input name="ScheduleDate" value="<%: Request.Form["ScheduleDate"] %>" /></label>
        <button type="submit" id="btnSearch" runat="server" onserverclick="btnSearch_ServerClick">Search</button>
        <asp:Table ID="tblAllRecord" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:ImageButton ID="ImgExcel" runat="server" Visible="false" ImageUrl="~/Images/Excel.png" AlternateText="Excel" OnClick="ImgExcel_Click" />
                <asp:ImageButton ID="ImgPdf" runat="server" Visible="false" ImageUrl="~/Images/Pdf.png" AlternateText="PDF" OnClick="ImgPdf_Click" />
            </asp:TableCell></asp:TableRow>
            <asp:TableRow><asp:TableCell>
                <asp:GridView ID="grdMSE" runat="server" AllowPaging="true" PageSize="5"
                    OnDataBound="grdMSE_DataBound" OnPageIndexChanging="grdMSE_PageIndexChanging" OnRowCreated="grdMSE_RowCreated">
                    <PagerTemplate>
                        <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/Images/First.png" AlternateText="First" CommandName="Page" CommandArgument="First" OnCommand="Paginate" />
                        <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/Images/Prev.png" AlternateText="Prev" CommandName="Page" CommandArgument="Prev" OnCommand="Paginate" />
                        <asp:Label ID="CurrentPageLabel" runat="server" />
                        <asp:ImageButton ID="ImageButton3" runat="server" ImageUrl="~/Images/Next.png" AlternateText="Next" CommandName="Page" CommandArgument="Next" OnCommand="Paginate" />
                        <asp:ImageButton ID="ImageButton4" runat="server" ImageUrl="~/Images/Last.png" AlternateText="Last" CommandName="Page" CommandArgument="Last" OnCommand="Paginate" />
                        Page size
                        <asp:DropDownList ID="ddlPageSize" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlPageSize_SelectedIndexChanged">
                            <asp:ListItem>5</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>50</asp:ListItem>
                        </asp:DropDownList>
                        <asp:Label ID="DisplyingRecordLabel" runat="server" />
                    </PagerTemplate>
                </asp:GridView>
            </asp:TableCell></asp:TableRow>
        </asp:Table>
        <asp:Button ID="btnGrid" runat="server" Text="Grid" style="display: none" />
        <asp:HiddenField ID="hdfieldTotalRecord" runat="server" />
    </fieldset>

    <fieldset id="tabGateFlow" class="tab"><legend>Gate Flow</legend>
        <label>Line <input name="GateFlowAssemblyLine" value="<%: Request.Form["GateFlowAssemblyLine"] ?? "SWBD" %>" /></label>
        <label>Begin <input name="GateFlowBeginDt" value="<%: Request.Form["GateFlowBeginDt"] %>" /></label>
        <label>End <input name="GateFlowEndDt" value="<%: Request.Form["GateFlowEndDt"] %>" /></label>
        <input type="button" id="btnGateFlow" runat="server" value="Show" onserverclick="btnGateFlow_ServerClick" />
        <br />
        <asp:Chart ID="ChartRunRate" runat="server" Width="600" Height="350">
            <Series><asp:Series Name="Series1" /></Series>
            <ChartAreas><asp:ChartArea Name="ChartArea1" /></ChartAreas>
            <Titles><asp:Title Name="Title1" /></Titles>
        </asp:Chart>
        <asp:Chart ID="ChartSchedule" runat="server" Width="600" Height="350">
            <Series><asp:Series Name="Series1" /></Series>
            <ChartAreas><asp:ChartArea Name="ChartArea1" /></ChartAreas>
            <Titles><asp:Title Name="Title1" /></Titles>
        </asp:Chart>
    </fieldset>

    <fieldset id="tabGateLoad" class="tab"><legend>Gate Load</legend>
        <label>Line <input name="GateLoadAssemblyLine" data-gates="GateLoadMfgGate" value="<%: Request.Form["GateLoadAssemblyLine"] ?? "SWBD" %>" /></label>
        <label>Gate <select name="GateLoadMfgGate" data-value="<%: Request.Form["GateLoadMfgGate"] %>" data-noall="1"></select></label>
        <label>Begin <input name="GateLoadBeginDt" value="<%: Request.Form["GateLoadBeginDt"] %>" /></label>
        <label>End <input name="GateLoadEndDt" value="<%: Request.Form["GateLoadEndDt"] %>" /></label>
        <label>Return <select name="ReturnUnits"><option value="0">Hours</option><option value="1">Units</option></select></label>
        <label>Head count <input name="HeadCount" value="0" /></label>
        <label>Include finished <select name="IncFinished"><option value="0">No</option><option value="1">Yes</option></select></label>
        <asp:HiddenField ID="hdGateLoadMfgGate" runat="server" />
        <input type="button" id="btnGateLoad" runat="server" value="Show" onserverclick="btnGateLoad_ServerClick" />
        <br />
        <asp:Chart ID="ChartGateLoad" runat="server" Width="900" Height="400" />
    </fieldset>
</form>
<script type="text/javascript">
    function showTab(name) {
        var tabs = document.querySelectorAll('.tab');
        for (var i = 0; i < tabs.length; i++) tabs[i].style.display = tabs[i].id == 'tab' + name ? 'block' : 'none';
        document.getElementById('<%= hdFieldTabPage2.ClientID %>').value = name;
    }
    // Fills a gate list from the page method SelectMfgGate for the line typed beside it.
    function loadGates(line) {
        var select = document.getElementsByName(line.getAttribute('data-gates'))[0];
        var xhr = new XMLHttpRequest();
        xhr.open('POST', 'Default.aspx/SelectMfgGate');
        xhr.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
        xhr.onload = function () {
            var keep = select.value || select.getAttribute('data-value');
            select.innerHTML = select.getAttribute('data-noall') ? '' : '<option>ALL</option>';
            JSON.parse(JSON.parse(xhr.responseText).d).forEach(function (r) { select.add(new Option(r.MfgGate, r.MfgGate)); });
            if (keep) select.value = keep;
        };
        xhr.send(JSON.stringify({ AssemblyLine: line.value }));
    }
    var lines = document.querySelectorAll('[data-gates]');
    for (var i = 0; i < lines.length; i++) { lines[i].onchange = function () { loadGates(this); }; loadGates(lines[i]); }
    var reports = document.getElementsByName('Report')[0];
    if (reports.getAttribute('data-value')) reports.value = reports.getAttribute('data-value');
    showTab(document.getElementById('<%= hdFieldTabPage2.ClientID %>').value);
</script>
</body>
</html>
