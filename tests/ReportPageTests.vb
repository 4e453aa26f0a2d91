''' <summary>
''' The report page's jobs, run against the page that ./start test serves with the sample data of db/.
''' One class, so that the tests that change Web.config or the database run one at a time.
''' </summary>
Public Class ReportPageTests
    ' 5 March 2025 in every shop of staff role 1, checked by hand from db/sample.sql.
    Private Shared ReadOnly PadThaiOn5March As String() = {"1", "Food", "Noodle", "A100", "Pad Thai", "3", "180.00", "51.43", "10.00", "158.87", "11.13", "66.67", "170.00", "56.67", "50.75", ""}
    ''' <summary>
    ''' Both rows follow AppendRow: net sales is amount less discount (350.00 - 15.00 = 335.00), the
    ''' column before VAT is net less VAT (335.00 - 21.92 = 313.08), average price is net over
    ''' quantity (335.00 / 7 = 47.86), and each % is a share of the total, so Pad Thai shows 180 /
    ''' 350 = 51.43, 10 / 15 = 66.67 and 170 / 335 = 50.75.
    ''' </summary>
    Private Shared ReadOnly TotalOn5March As String() = {"", "Total", "", "", "", "7", "350.00", "100.00", "15.00", "313.08", "21.92", "100.00", "335.00", "47.86", "100.00", ""}

    ''' <summary>
    ''' Opens the page, ticks the three shops and sets the daily combos without posting back;
    ''' callers still choose the report type or call GenerateReport, and strQuery is appended to
    ''' REPORT_URL.
    ''' </summary>
    Private Shared Function DailyReport(ByVal strDay As String, ByVal strMonth As String, ByVal strYear As String, Optional ByVal strQuery As String = "") As ReportPage
        Dim objPage As New ReportPage(strQuery)
        For Each strShop As String In {"North Shop A", "North Shop B", "South Shop A"}
            objPage.Tick("chklShopInfo", strShop)
        Next
        objPage.Fields("cboDailDay") = strDay
        objPage.Fields("cboDailyMonth") = strMonth
        objPage.Fields("cboDailyYear") = strYear
        Return objPage
    End Function

    ''' <summary>
    ''' Cell 12 of the last row, the total row, is Net Sales only while the two VAT columns show;
    ''' with them hidden it is the last %.
    ''' </summary>
    Private Shared Function NetSalesTotal(ByVal objPage As ReportPage) As String
        Return objPage.Rows("ResultData").Last()(12)
    End Function

    ''' <summary>
    ''' Runs the statement through the mariadb client on the socket from POS_DB_SOCKET and waits for
    ''' it to exit, so the change is in the database before the next request; the exit code is not
    ''' checked.
    ''' </summary>
    Private Shared Sub RunSql(ByVal strSql As String)
        Process.Start("mariadb", {"-S", Environment.GetEnvironmentVariable("POS_DB_SOCKET"), "-u", "root", "pos", "-e", strSql}).WaitForExit()
    End Sub

    <Fact>
    Public Sub OpeningThePage_FillsTextsDateListsSaleModesAndShops()
        Dim objPage As New ReportPage
        Assert.Equal("", objPage.Div("errorMsg"))
        Assert.Contains(">Sale by Product Report (For Marketing)</span>", objPage.Html)
        Assert.Contains("value=""Generate Report""", objPage.Html)
        Assert.Contains(">Export To Excel</a>", objPage.Html)
        Assert.Contains("value=""ProductCode"">Product Code</option>", objPage.Html)
        Assert.Contains("value=""ProductName"">Product Name</option>", objPage.Html)
        ' Every date combo starts on today's day, month or year.
        For Each strCombo As String In {"cboDailDay", "cboRangeStartDay", "cboRangeEndDay"}
            Assert.Equal(CStr(Today.Day), objPage.Fields(strCombo))
        Next
        For Each strCombo As String In {"cboDailyMonth", "cboMonthlyMonth", "cboRangeStartMonth", "cboRangeEndMonth"}
            Assert.Equal(CStr(Today.Month), objPage.Fields(strCombo))
        Next
        For Each strCombo As String In {"cboDailyYear", "cboMonthlyYear", "cboYearlyYear", "cboRangeStartYear", "cboRangeEndYear"}
            Assert.Equal(CStr(Today.Year), objPage.Fields(strCombo))
        Next
        ' Months show their names; 2025 is listed only while it lies within the last ten years,
        ' since SetDisplayYearCombo fills the years that way.
        Assert.Contains("<option value=""3"">March</option>", objPage.Html)
        Assert.Contains("<option value=""2025"">2025</option>", objPage.Html)
        ' Items marks a ticked item with " +": every sale mode starts ticked and no master shop
        ' does.
        Assert.Equal({"Dine In +", "Take Away +", "Free +"}, objPage.Items("chklSaleMode"))
        Assert.Equal("on", objPage.Fields("chkSelectAllSaleMode"))
        Assert.Equal({"North Region", "South Region"}, objPage.Items("chklMasterShop"))
        Assert.Equal({"North Shop A", "North Shop B", "South Shop A"}, objPage.Items("chklShopInfo"))
    End Sub

    <Fact>
    Public Sub TickingMasterShops_ListsOnlyTheirShops()
        Dim objPage As New ReportPage
        objPage.Tick("chklMasterShop", "South Region")
        ' Posting with the item's name as __EVENTTARGET is what the list's auto-postback sends.
        objPage.PostBack("chklMasterShop$1")
        Assert.Equal({"South Shop A"}, objPage.Items("chklShopInfo"))
        objPage.Tick("chklMasterShop", "North Region")
        objPage.PostBack("chklMasterShop$0")
        Assert.Equal({"North Shop A", "North Shop B", "South Shop A"}, objPage.Items("chklShopInfo"))
        objPage.Tick("chklMasterShop", "South Region", False)
        objPage.Tick("chklMasterShop", "North Region", False)
        ' With no master shop ticked the list is not filtered, so all the role's shops come back.
        objPage.PostBack("chklMasterShop$0")
        Assert.Equal({"North Shop A", "North Shop B", "South Shop A"}, objPage.Items("chklShopInfo"))
    End Sub

    <Fact>
    Public Sub WithoutTestData_PageIsDenied()
        Dim strConfig As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/Web.config")
        Dim strText As String = IO.File.ReadAllText(strConfig)
        Try
            ' The replacement works only if the file holds exactly this text; the one-second wait
            ' lets the site pick up the edited Web.config before the page is requested.
            IO.File.WriteAllText(strConfig, strText.Replace("key=""ForTestData"" value=""1""", "key=""ForTestData"" value=""0"""))
            Threading.Thread.Sleep(1000)
            Dim objPage As New ReportPage
            Assert.Equal("Access Denied", objPage.Div("errorMsg"))
            Assert.DoesNotContain("id=""showPage""", objPage.Html)
        Finally
            ' This is restored in Finally so that a failed assertion cannot leave the site denying
            ' every later test; the wait again covers the site reloading.
            IO.File.WriteAllText(strConfig, strText)
            Threading.Thread.Sleep(1000)
        End Try
    End Sub

    <Fact>
    Public Sub DailyReport_ShowsHeadingColumnsRowsTotalAndFooter()
        Dim objPage As ReportPage = DailyReport("5", "3", "2025").GenerateReport()
        Assert.Equal("Sale Report By Product of All Shop(05 March 2025)", objPage.Div("HeaderResult"))
        ' The report date follows FullDateTimeFormat, dd MMMM yyyy HH:mm:ss.
        Assert.Matches("^Report Date : \d\d \w+ \d{4} \d\d:\d\d:\d\d$", objPage.Div("CreateReportDate"))
        Dim strHeader As String() = objPage.Rows("ResultHeaderData")(0)
        ' There are sixteen cells with the VAT columns on; the last, empty one matches the blank
        ' cell that AppendRow ends each row with.
        Assert.Equal({"", "Group", "Category", "Product Code", "Product Name", "Qty", "Amount", "%", "Discount", "Sub Total Before VAT", "VAT", "%", "Net Sales", "Avg. Price", "%", ""}, strHeader)
        Dim strRows As String()() = objPage.Rows("ResultData")
        ' Rows are ordered by product code by default; the closing "" is the total row.
        Assert.Equal({"A100", "A200", "B100", "B200", ""}, strRows.Select(Function(r) r(3)))
        Assert.Equal(PadThaiOn5March, strRows(0))
        Assert.Equal(TotalOn5March, strRows.Last())
        Assert.EndsWith("</table>", objPage.Div("ResultData"))
    End Sub

    <Fact>
    Public Sub MonthlyYearlyAndRangeReports_CoverTheirWindows()
        ' Reuses the daily page's shop ticks; ReportType decides which combos count.
        Dim objPage As ReportPage = DailyReport("5", "3", "2025")
        objPage.Fields("ReportType") = "optMonthly"
        objPage.Fields("cboMonthlyMonth") = "3"
        objPage.Fields("cboMonthlyYear") = "2025"
        objPage.GenerateReport()
        Assert.EndsWith("(March 2025)", objPage.Div("HeaderResult"))
        Assert.Equal("691.00", NetSalesTotal(objPage))

        objPage.Fields("ReportType") = "optYearLy"
        objPage.Fields("cboYearlyYear") = "2024"
        objPage.GenerateReport()
        Assert.EndsWith("(2024)", objPage.Div("HeaderResult"))
        Assert.Equal({"B200", ""}, objPage.Rows("ResultData").Select(Function(r) r(3)))
        Assert.Equal("90.00", NetSalesTotal(objPage))

        ' The range's end day is included: 6 March 2025 adds 176.00 to the 335.00 of 5 March.
        objPage.Fields("ReportType") = "optDateRange"
        ' Start takes 5 March 2025 and End takes 6 March 2025.
        For Each strEnd As String In {"Start", "End"}
            objPage.Fields("cboRange" & strEnd & "Day") = If(strEnd = "Start", "5", "6")
            objPage.Fields("cboRange" & strEnd & "Month") = "3"
            objPage.Fields("cboRange" & strEnd & "Year") = "2025"
        Next
        objPage.GenerateReport()
        Assert.EndsWith("(05 March 2025-06 March 2025)", objPage.Div("HeaderResult"))
        Assert.Equal("511.00", NetSalesTotal(objPage))
    End Sub

    <Fact>
    Public Sub DatesInQueryString_OverrideTheOptions_WithTheEndDayLeftOut()
        ' The daily combos say 1 January 2024, but fromDate and toDate take precedence; the body
        ' stops before toDate, matching the report query's SaleDate < @EndDate, so the total
        ' equals 5 March alone while the heading still names both days.
        Dim objPage As ReportPage = DailyReport("1", "1", "2024", "?fromDate=2025-03-05&toDate=2025-03-06").GenerateReport()
        Assert.EndsWith("(05 March 2025-06 March 2025)", objPage.Div("HeaderResult"))
        Assert.Equal(TotalOn5March, objPage.Rows("ResultData").Last())
    End Sub

    <Fact>
    Public Sub ImpossibleDate_ShowsInvalidSelectDateAndNoReport()
        ' The day combo offers 31 for every month, so this date reaches the page's own check.
        Dim objPage As ReportPage = DailyReport("31", "2", "2025").GenerateReport()
        Assert.Equal("Invalid Select Date", objPage.Div("errorMsg"))
        Assert.Equal("", objPage.Div("ResultData"))
    End Sub

    <Fact>
    Public Sub ReportOptions_SaleModesShopsOrderingAndGrouping()
        Dim objPage As ReportPage = DailyReport("5", "3", "2025")
        ' Dropping Free removes B200, and the net total stays 335.00 because B200's lines that day
        ' add nothing to it.
        objPage.Tick("chklSaleMode", "Free", False)
        Assert.Equal({"A100", "A200", "B100", ""}, objPage.GenerateReport().Rows("ResultData").Select(Function(r) r(3)))
        Assert.Equal("335.00", NetSalesTotal(objPage))

        objPage.Tick("chklSaleMode", "Free")
        objPage.Fields("ReportProductOrdering") = "ProductName"
        Assert.Equal({"Espresso", "Fried Rice", "Latte", "Pad Thai", ""}, objPage.GenerateReport().Rows("ResultData").Select(Function(r) r(4)))

        objPage.Fields("chkGroupBySaleMode") = "on"
        ' A sale mode heading is a single spanning cell, product rows are picked by name and
        ' subtotal rows by the text in cell 1; the modes come in order of ID, with Free's -99
        ' first.
        Assert.Equal({"Free", "Espresso", "Total Free", "Dine In", "Pad Thai", "Total Dine In", "Take Away", "Fried Rice", "Latte", "Total Take Away", "Total"},
            objPage.GenerateReport().Rows("ResultData").Select(Function(r) If(r.Length = 1, r(0), If(r(4) <> "", r(4), r(1)))))
        ' Pad Thai is the only Dine In product, so the subtotal repeats its row, with percentages
        ' still taken of the whole report.
        Assert.Equal({"", "Total Dine In", "", "", "", "3", "180.00", "51.43", "10.00", "158.87", "11.13", "66.67", "170.00", "56.67", "50.75", ""},
            objPage.Rows("ResultData")(5))

        objPage.Fields.Remove("chkGroupBySaleMode")
        For Each strShop As String In {"North Shop A", "North Shop B", "South Shop A"}
            objPage.Tick("chklShopInfo", strShop, False)
        Next
        ' With no shop ticked only a total row is left; ToPercent and the average give 0.00 when
        ' their divisor is 0.
        Assert.Equal({"", "Total", "", "", "", "0", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", ""},
            Assert.Single(objPage.GenerateReport().Rows("ResultData")))
        Assert.Equal("Sale Report By Product of ", objPage.Div("HeaderResult").Split("("c)(0))

        objPage.Tick("chklShopInfo", "North Shop B")
        Assert.StartsWith("Sale Report By Product of North Shop B(", objPage.GenerateReport().Div("HeaderResult"))
        Assert.Equal("130.00", NetSalesTotal(objPage))
    End Sub

    <Fact>
    Public Sub VatColumns_ShowOnlyWhileTheProgramPropertyIsOne()
        Try
            ' Turns the VAT columns off; Finally sets the property back to 1 even when an
            ' assertion fails.
            RunSql("UPDATE ProgramProperty SET PropertyValue = 0 WHERE PropertyGroupID = 9 AND PropertyID = 1 AND KeyID = 5 AND ShopID = 0")
            Dim objPage As ReportPage = DailyReport("5", "3", "2025").GenerateReport()
            Assert.Equal({"", "Group", "Category", "Product Code", "Product Name", "Qty", "Amount", "%", "Discount", "%", "Net Sales", "Avg. Price", "%", ""}, objPage.Rows("ResultHeaderData")(0))
            ' Take(9) keeps cells 0 to 8 and Skip(11) resumes at 11, which drops the before-VAT
            ' and VAT cells.
            Assert.Equal(PadThaiOn5March.Take(9).Concat(PadThaiOn5March.Skip(11)), objPage.Rows("ResultData")(0))
        Finally
            RunSql("UPDATE ProgramProperty SET PropertyValue = 1 WHERE PropertyGroupID = 9 AND PropertyID = 1 AND KeyID = 5 AND ShopID = 0")
        End Try
    End Sub

    <Fact>
    Public Sub ExportToExcel_DownloadsTheLastReportWithTheStyleSheet()
        Dim objPage As ReportPage = DailyReport("5", "3", "2025")
        ' The export link posts as a link does; with no report generated yet, the file holds the
        ' style sheet but an empty body.
        Dim objResponse As HttpResponseMessage = objPage.PostBack("cmdExportData")
        Assert.Matches("^attachment; filename=SaleByProductReport\d{8}_\d{6}\.xls$", objResponse.Content.Headers.GetValues("Content-Disposition").Single())
        Assert.Equal("application/vnd.ms-excel", objResponse.Content.Headers.ContentType.MediaType)
        Dim strFile As String = objResponse.Content.ReadAsStringAsync().Result
        Assert.Contains(".smallTdHeader", strFile)
        Assert.EndsWith("<body></body></html>", strFile)

        objPage.GenerateReport()
        strFile = objPage.PostBack("cmdExportData").Content.ReadAsStringAsync().Result
        Assert.Contains(".smallTdHeader", strFile)
        Assert.Contains("<td align=""center"">Sale Report By Product of All Shop(05 March 2025)</td>", strFile)
        ' With the tags stripped, Pad Thai's quantity, amount and share run together as
        ' 3180.0051.43.
        Assert.Contains(String.Join("", PadThaiOn5March.Skip(5).Take(3)), Regex.Replace(strFile, "<[^>]*>", ""))

        ' After an impossible date the last report is no longer the 5 March one, so the export
        ' leaves Pad Thai out.
        objPage.Fields("cboDailDay") = "31"
        objPage.Fields("cboDailyMonth") = "2"
        objPage.GenerateReport()
        Assert.DoesNotContain("Pad Thai", objPage.PostBack("cmdExportData").Content.ReadAsStringAsync().Result)
    End Sub
End Class
