<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Site.Master" Inherits="T2DS_FDV.FabMain" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <div>
        <asp:ImageButton ID="imgPdf" runat="server" ImageUrl="~/Images/pdf.png" AlternateText="PDF" ToolTip="Download PDF" OnClick="imgPdf_Click" />
        <asp:ImageButton ID="ImgSendMail" runat="server" ImageUrl="~/Images/email.png" AlternateText="E-mail" ToolTip="E-mail PDF" OnClick="ImgSendMail_Click" />
        <asp:ImageButton ID="ImgCopyToClipBoard" runat="server" ImageUrl="~/Images/copy.png" AlternateText="Copy" ToolTip="Copy to clipboard" OnClick="ImgCopyToClipBoard_Click" />
    </div>
    <ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:HiddenField ID="hdfieldChkPostBack" runat="server" />
            <asp:HiddenField ID="hdfieldProgGrpL1" runat="server" />
            <asp:HiddenField ID="hdfieldProgGrpL2" runat="server" />
            <asp:HiddenField ID="hdfieldProgGrpL3" runat="server" />
            <asp:HiddenField ID="hdfieldTreeViewNodeText" runat="server" />
            <h2>FAB DASHBOARD <asp:Label ID="lblDate" runat="server" /></h2>
            <table>
                <tr>
                    <td style="vertical-align:top">
                        <asp:TreeView ID="tvDropDown" runat="server" ShowCheckBoxes="All" ExpandDepth="1" OnTreeNodeCheckChanged="tvDropDown_TreeNodeCheckChanged" />
                    </td>
                    <td style="vertical-align:top">
                        <table id="tblPctCompletedMO" runat="server" border="1">
                            <tr><th colspan="2">% Completed by MO</th></tr>
                            <tr><td>Last Week</td><td><asp:Label ID="lblLastWeek" runat="server" /></td></tr>
                            <tr><td>Week to date</td><td><asp:Label ID="lblWeekToDate" runat="server" /></td></tr>
                            <tr><td>Last Month</td><td><asp:Label ID="lblLastMon" runat="server" /></td></tr>
                            <tr><td>Month to date</td><td><asp:Label ID="lblMonDate" runat="server" /></td></tr>
                            <tr><td>Year to date</td><td><asp:Label ID="lblYrDt" runat="server" /></td></tr>
                        </table>
                    </td>
                    <td style="vertical-align:top">
                        Start Date <asp:TextBox ID="txtStartDt" runat="server" AutoPostBack="true" Width="90px" />
                        <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtStartDt" Format="MM/dd/yyyy" />
                        End Date <asp:TextBox ID="txtEndDt" runat="server" AutoPostBack="true" Width="90px" />
                        <ajaxToolkit:CalendarExtender ID="CalendarExtender2" runat="server" TargetControlID="txtEndDt" Format="MM/dd/yyyy" />
                        <asp:RadioButtonList ID="rblDate" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
                            <asp:ListItem Value="1" Text="Start Date" Selected="True" />
                            <asp:ListItem Value="2" Text="Due Date" />
                        </asp:RadioButtonList>
                        Future Days
                        <asp:DropDownList ID="ddlFutureDays" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlFutureDays_SelectedIndexChanged">
                            <asp:ListItem Value="7" />
                            <asp:ListItem Value="14" Selected="True" />
                            <asp:ListItem Value="21" />
                            <asp:ListItem Value="30" />
                        </asp:DropDownList>
                    </td>
                </tr>
            </table>
            <div id="divGraph" runat="server">
                <asp:Chart ID="ProductvityChart" runat="server" EnableViewState="true" Width="1200px" Height="280px">
                    <ChartAreas><asp:ChartArea Name="ChartArea1" /></ChartAreas>
                </asp:Chart>
                <br />
                <asp:Chart ID="LoadChart" runat="server" EnableViewState="true" Width="1200px" Height="280px">
                    <ChartAreas><asp:ChartArea Name="ChartArea1" /></ChartAreas>
                </asp:Chart>
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
        <ProgressTemplate>Loading...</ProgressTemplate>
    </asp:UpdateProgress>
    <ajaxToolkit:AlwaysVisibleControlExtender ID="AlwaysVisibleControlExtender1" runat="server" TargetControlID="UpdateProgress1" VerticalSide="Middle" HorizontalSide="Center" />
</asp:Content>
