<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="GreyHound_SaleByProductForMarketingReport.aspx.vb" Inherits="Reports_GreyHound_SaleByProductForMarketingReport" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Sale by Product Report (For Marketing)</title>
    <link href="../StyleSheet/admin.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript">
        // Ticks or unticks every box of a check box list as its Select All box is ticked.
        function selectAll(strBoxID, strListID) {
            var boxes = document.getElementById(strListID).getElementsByTagName("input");
            for (var i = 0; i < boxes.length; i++) boxes[i].checked = document.getElementById(strBoxID).checked;
        }
    </script>
</head>
<body>
<form id="form1" runat="server">
<div id="errorMsg" runat="server" class="errorText"></div>
<div id="showPage" runat="server">
    <asp:Label ID="lblHeader" runat="server" CssClass="headerText" />
    <table id="tbCondition" runat="server" cellpadding="4">
        <tr><td>
            <div id="ShowMasterShop" runat="server">
                <asp:Panel ID="pnlMasterShop" runat="server"><asp:CheckBoxList ID="chklMasterShop" runat="server" AutoPostBack="True" RepeatColumns="4" /></asp:Panel>
            </div>
        </td></tr>
        <tr><td id="ShowShopInfoList" runat="server">
            <asp:CheckBox ID="chkSelectAllShop" runat="server" Text="Select All" onclick="selectAll('chkSelectAllShop', 'chklShopInfo')" />
            <asp:Panel ID="pnlShop" runat="server"><asp:CheckBoxList ID="chklShopInfo" runat="server" RepeatColumns="4" /></asp:Panel>
        </td></tr>
        <tr><td>
            <asp:DropDownList ID="ReportProductOrdering" runat="server"><asp:ListItem Value="ProductCode" /><asp:ListItem Value="ProductName" /></asp:DropDownList>
            <asp:CheckBox ID="chkGroupBySaleMode" runat="server" Text="Group By Sale Mode" />
        </td></tr>
        <tr><td>
            <asp:CheckBox ID="chkSelectAllSaleMode" runat="server" Text="Select All" onclick="selectAll('chkSelectAllSaleMode', 'chklSaleMode')" />
            <asp:Panel ID="pnlSaleMode" runat="server"><asp:CheckBoxList ID="chklSaleMode" runat="server" RepeatColumns="4" /></asp:Panel>
        </td></tr>
        <tr><td>
            <asp:RadioButton ID="optDaily" runat="server" GroupName="ReportType" Checked="True" Text="Daily" />
            <asp:DropDownList ID="cboDailDay" runat="server" /><asp:DropDownList ID="cboDailyMonth" runat="server" /><asp:DropDownList ID="cboDailyYear" runat="server" />
        </td></tr>
        <tr><td>
            <asp:RadioButton ID="optMonthly" runat="server" GroupName="ReportType" Text="Monthly" />
            <asp:DropDownList ID="cboMonthlyMonth" runat="server" /><asp:DropDownList ID="cboMonthlyYear" runat="server" />
        </td></tr>
        <tr><td>
            <asp:RadioButton ID="optYearLy" runat="server" GroupName="ReportType" Text="Yearly" />
            <asp:DropDownList ID="cboYearlyYear" runat="server" />
        </td></tr>
        <tr><td>
            <asp:RadioButton ID="optDateRange" runat="server" GroupName="ReportType" Text="Date Range" />
            <asp:DropDownList ID="cboRangeStartDay" runat="server" /><asp:DropDownList ID="cboRangeStartMonth" runat="server" /><asp:DropDownList ID="cboRangeStartYear" runat="server" />
            -
            <asp:DropDownList ID="cboRangeEndDay" runat="server" /><asp:DropDownList ID="cboRangeEndMonth" runat="server" /><asp:DropDownList ID="cboRangeEndYear" runat="server" />
        </td></tr>
        <tr><td><asp:Button ID="cmdDisplayReport" runat="server" /></td></tr>
    </table>
    <div id="HeaderResult" runat="server" class="headerText"></div>
    <div id="CreateReportDate" runat="server"></div>
    <asp:LinkButton ID="cmdExportData" runat="server" />
    <div id="ResultHeaderData" runat="server"></div><div id="ResultData" runat="server"></div>
</div>
</form>
</body>
</html>
