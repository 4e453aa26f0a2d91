' A signed-in user picks shops, sale modes, a date period and a product ordering, and the page
' then builds an HTML sale-by-product report and can send it to Excel. Page_Load opens the MySQL
' connection and loads the language tables on every request. On the first request only, it also
' fills the date combos and the sale-mode and shop check lists; later postbacks keep those
' selections from view state. cmdDisplayReport_Click turns the selections into comma-separated ID
' lists and a start/end date pair. It then writes the heading, the column header row
' (CreateReportTableHeader) and the body from ReportV6, and stores the joined HTML in
' Session("ReportResult"). cmdExportData_Click sends whatever that session value holds as an .xls
' file, and Page_Unload closes the connection opened in Page_Load.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Configuration
Imports MySql.Data.MySqlClient
Imports System.Text
Imports POSMySQL
Imports pRoMiSeUtil
Imports ReportModule
Imports BackOfficeClass.Configuration
Imports pRoMiSeProgramProperty
Imports POSBackOfficeReport

Partial Class Reports_GreyHound_SaleByProductForMarketingReport
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' objDB opens the connection kept in objCnn; every loader, the VAT property lookup and the
    ''' report call share that one connection for the length of a request.
    ''' </summary>
    Dim objDB As New POSControl.CDBUtil
    Dim objCnn As New MySqlConnection
    ''' <summary>
    ''' invc is the invariant culture, used only for the export file name stamp; displayInvc comes
    ''' from the session language and formats the dates shown in the heading and footer.
    ''' </summary>
    Dim invc As CultureInfo
    Dim displayInvc As CultureInfo
    Dim strCultureString As String
    Dim langID As Integer
    Dim getProp As New CPreferences
    Dim getInfo As New CCategory
    Dim Util As New POSControl.UtilityFunction
    ''' <summary>
    ''' dtLangDefault feeds the date combos and the footer label (row 2); dtSaleReportLangData feeds
    ''' the ordering labels, the heading words and the column titles; dtLangData, read from the XML
    ''' file, feeds the header label and button texts.
    ''' </summary>
    Dim dtLangDefault As DataTable
    Dim dtSaleReportLangData As DataTable
    Dim dtLangData As DataTable
    ''' <summary>
    ''' Every lookup through this field reads the Lang2 column, whatever Session("LangID") holds;
    ''' only the footer builds its column name from LangID.
    ''' </summary>
    Dim strLangColumnName As String = "Lang2"
    Dim FormatObject As New POSControl.FormatClass

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When the app setting ForTestData is "1", the page opens without sign-in and without the
        ' session flag.
        If (User.Identity.IsAuthenticated And Session("GH_SaleByProductForMarketing")) Or ConfigurationManager.AppSettings("ForTestData") = "1" Then
            Try
                ' In test mode StaffRole is forced to 1, because the master shop and shop loaders
                ' both read it.
                If ConfigurationManager.AppSettings("ForTestData") = 1 Then
                    Session("StaffRole") = 1
                End If
                ' Language 1 is the default whenever the session has none; the culture lookup and
                ' the footer column name both depend on it.
                If Session("LangID") Is Nothing Then
                    Session("LangID") = 1
                End If

                ' The connection must be open before any of the calls below; Page_Unload closes it
                ' again.
                objCnn = objDB.EstablishConnection
                langID = CInt(Session("LangID"))
                ' The culture string is looked up by language id and must be a name CultureInfo
                ' accepts, or the catch below hides the page.
                strCultureString = POSDBSQLFront.POSUtilSQL.GetCultureStringFromLanguage(objDB, objCnn, langID)
                displayInvc = New CultureInfo(strCultureString)
                invc = CultureInfo.InvariantCulture

                dtLangDefault = getProp.GetLangData(999, 2, -1, Request)

                SetLanguageDataTable()

                ' Texts and values are set on every request, so the values compared with the
                ' posted form below are always ProductCode and ProductName.
                ReportProductOrdering.Items(0).Text = dtSaleReportLangData.Rows(2).Item(strLangColumnName)
                ReportProductOrdering.Items(0).Value = "ProductCode"
                ReportProductOrdering.Items(1).Text = dtSaleReportLangData.Rows(3).Item(strLangColumnName)
                ReportProductOrdering.Items(1).Value = "ProductName"

                ' The raw posted value decides the choice, not view state; any other value,
                ' including none on the first request, selects ordering by product code.
                If Request.Form("ReportProductOrdering") = "ProductCode" Then
                    ReportProductOrdering.Items(0).Selected = True
                ElseIf Request.Form("ReportProductOrdering") = "ProductName" Then
                    ReportProductOrdering.Items(1).Selected = True
                Else
                    ReportProductOrdering.Items(0).Selected = True
                End If

                ' Filling lists and labels only on the first request keeps the user's ticks on
                ' postbacks, since the controls restore them from view state.
                If Page.IsPostBack = False Then
                    SetTextInLabel()
                    InitialDateCombo()
                    LoadSaleModeIntoCheckBoxList()
                    LoadMasterShopIntoCheckBoxList()

                    ' Result areas start empty, so nothing shows until a report is generated.
                    HeaderResult.InnerHtml = ""
                    CreateReportDate.InnerHtml = ""
                    ResultHeaderData.InnerHtml = ""
                    ResultData.InnerHtml = ""

                End If
            Catch ex As Exception
                ' Any failure above hides the page, and the click handlers test showPage.Visible
                ' so they do nothing afterwards.
                showPage.Visible = False
                errorMsg.InnerHtml = ex.Message
            End Try
        Else
            showPage.Visible = False
            errorMsg.InnerHtml = "Access Denied"
        End If
    End Sub

    ''' <summary>
    ''' Runs at the end of every request, closing the connection Page_Load opened.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    ''' <summary>
    ''' Fills the combos for all four period modes (daily, monthly, yearly and range start/end) from
    ''' the same language table and culture; cmdDisplayReport_Click reads back whichever set the
    ''' chosen option uses.
    ''' </summary>
    Private Sub InitialDateCombo()
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayDayCombo(cboDailDay, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayMonthCombo(cboDailyMonth, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayYearCombo(cboDailyYear, dtLangDefault, langID, strCultureString)

        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayMonthCombo(cboMonthlyMonth, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayYearCombo(cboMonthlyYear, dtLangDefault, langID, strCultureString)

        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayYearCombo(cboYearlyYear, dtLangDefault, langID, strCultureString)

        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayDayCombo(cboRangeStartDay, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayMonthCombo(cboRangeStartMonth, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayYearCombo(cboRangeStartYear, dtLangDefault, langID, strCultureString)

        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayDayCombo(cboRangeEndDay, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayMonthCombo(cboRangeEndMonth, dtLangDefault, langID, strCultureString)
        BackOfficeSettingSQL.BackOfficeSettingWebUtil.SetDisplayYearCombo(cboRangeEndYear, dtLangDefault, langID, strCultureString)
    End Sub

    Private Sub SetLanguageDataTable()
        Dim appPath As String
        Dim strLanguageData As String
        Dim intLength As Integer
        ' The physical application path locates the XML language file.
        appPath = Request.PhysicalApplicationPath 'path of this web

        strLanguageData = "Language01.xml" 'Language File
        intLength = 202
        If (Session("LangID") Is Nothing) Then
            Session("LangID") = 1
        End If

        ' The length 202 is passed as a string; dtLangData is read by SetTextInLabel.
        dtLangData = BackOfficeReport.GetLanguageDataTable(appPath, strLanguageData, CStr(intLength), 1)

        Dim intTextLength As Integer

        intTextLength = 6    ' Please Check number of control in SaleByProduct

        ' dtSaleReportLangData is indexed by row numbers such as 2, 3 and 33–40 in this page.
        dtSaleReportLangData = getProp.GetLangData(intTextLength, 2, -1, Request)
    End Sub

    Private Sub SetTextInLabel()
        ' Text ids 1–3 are looked up in dtLangData, and the English text is the fallback
        ' GetLanguageText receives.
        lblHeader.Text = BackOfficeReport.GetLanguageText(dtLangData, 1, strLangColumnName, "Sale by Product Report(For Marketing)")
        cmdDisplayReport.Text = BackOfficeReport.GetLanguageText(dtLangData, 2, strLangColumnName, "Generate Report")
        cmdExportData.Text = BackOfficeReport.GetLanguageText(dtLangData, 3, strLangColumnName, "Export To Excel")
    End Sub

    ''' <summary>
    ''' Every sale mode from the database is added ticked, so a first report covers all modes and
    ''' isSelectedAllSaleMode stays True.
    ''' </summary>
    Private Sub LoadSaleModeIntoCheckBoxList()
        Dim myDT As DataTable = getInfo.GetSaleMode(objCnn)
        Dim i As Integer

        Dim NewItem As ListItem
        chklSaleMode.Items.Clear()
        For i = 0 To myDT.Rows.Count - 1
            NewItem = New ListItem()
            NewItem.Text = myDT.Rows(i).Item("SaleModeName")
            NewItem.Value = myDT.Rows(i).Item("SaleModeID")
            NewItem.Selected = True
            chklSaleMode.Items.Add(NewItem)
        Next
        ' An extra "Free" item with value -99 is appended, so -99 can appear in the sale-mode list
        ' sent to the report.
        NewItem = New ListItem()
        NewItem.Text = "Free"
        NewItem.Value = -99
        NewItem.Selected = True
        chklSaleMode.Items.Add(NewItem)
        chkSelectAllSaleMode.Checked = True
    End Sub

    ''' <summary>
    ''' Master shops start unticked, and the section is hidden when the list for this staff role is
    ''' empty.
    ''' </summary>
    Private Sub LoadMasterShopIntoCheckBoxList()
        Dim myDT As DataTable = getInfo.ListMasterShop(CInt(Session("StaffRole")), objCnn)
        Dim i As Integer

        Dim NewItem As ListItem
        chklMasterShop.Items.Clear()
        For i = 0 To myDT.Rows.Count - 1
            NewItem = New ListItem()
            NewItem.Text = myDT.Rows(i).Item("ProductLevelName")
            NewItem.Value = myDT.Rows(i).Item("ProductLevelID")
            chklMasterShop.Items.Add(NewItem)
        Next

        If chklMasterShop.Items.Count = 0 Then
            ShowMasterShop.Visible = False

        Else
            ShowMasterShop.Visible = True

        End If
        ' The shop list is filled only after the master shops exist, because it filters on their
        ' ticked items.
        LoadShopIntoCheckBoxList()
    End Sub

    Private Sub LoadShopIntoCheckBoxList()
        Dim strSelectedMasterShop As String = ""
        Dim i As Integer

        ' Ticked master shop ids are joined as "id, id, "; for example, ticks on 3 and 7 give "3,
        ' 7, ".
        For i = 0 To chklMasterShop.Items.Count - 1
            If chklMasterShop.Items(i).Selected = True Then
                strSelectedMasterShop &= chklMasterShop.Items(i).Value & ", "
            End If
        Next

        Dim myDT As DataTable
        ' With nothing ticked, the overload without a master shop list is called; -999 is passed
        ' unchanged in both calls.
        If strSelectedMasterShop = "" Then
            myDT = getInfo.GetProductLevelAccess(-999, CInt(Session("StaffRole")), objCnn)
        Else
            ' Mid with Len − 2 removes the trailing ", ", so "3, 7, " becomes "3, 7".
            myDT = getInfo.GetProductLevelAccess(-999, CInt(Session("StaffRole")), Mid(strSelectedMasterShop, 1, Len(strSelectedMasterShop) - 2), objCnn)
        End If

        Dim NewItem As ListItem
        ' The list is cleared and rebuilt, so earlier shop ticks are lost whenever it reloads.
        chklShopInfo.Items.Clear()
        For i = 0 To myDT.Rows.Count - 1

            NewItem = New ListItem()
            NewItem.Text = myDT.Rows(i).Item("ProductLevelName")
            NewItem.Value = myDT.Rows(i).Item("ProductLevelID")
            chklShopInfo.Items.Add(NewItem)
        Next
    End Sub

    Protected Sub chklMasterShop_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chklMasterShop.SelectedIndexChanged
        If showPage.Visible = False Then Return
        ' A change in master shop ticks rebuilds the shop list from the new selection.
        LoadShopIntoCheckBoxList()
    End Sub

    Protected Sub cmdDisplayReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDisplayReport.Click
        ' Nothing is built when Page_Load hid the page: access was denied or its data failed to load.
        If showPage.Visible = False Then Return
        ' Clearing first means a run that stops on an invalid date leaves nothing stale for the
        ' export button to send.
        Session("ReportResult") = ""

        Dim strShopNameList As String = ""
        Dim strShopInfoClause As String = ""
        Dim intCountSelected_chklShopInfo As Integer = 0

        Dim i As Integer
        ' The ticked shop values become the id list passed to the report; for example, shops 4 and
        ' 9 give "4, 9".
        For i = 0 To chklShopInfo.Items.Count - 1
            If chklShopInfo.Items(i).Selected = True Then
                strShopInfoClause &= chklShopInfo.Items(i).Value & ", "
                ' Shop names are collected here for the heading text.
                strShopNameList &= chklShopInfo.Items(i).Text & ", "
                intCountSelected_chklShopInfo = intCountSelected_chklShopInfo + 1
            End If
        Next
        ' When no shop is ticked, "-1" is sent as the shop list instead of an empty string.
        If strShopInfoClause = "" Then strShopInfoClause = "-1" Else strShopInfoClause = Mid(strShopInfoClause, 1, Len(strShopInfoClause) - 2)

        ' Sale Mode
        Dim isSelectedAllSaleMode As Boolean = True
        Dim strSaleModeSelected As String = ""
        For i = 0 To chklSaleMode.Items.Count - 1
            If chklSaleMode.Items(i).Selected = True Then
                strSaleModeSelected &= chklSaleMode.Items(i).Value & ", "
            Else
                ' A single unticked mode, including "Free", makes the report treat the sale modes
                ' as a partial selection.
                isSelectedAllSaleMode = False
            End If
        Next
        If strSaleModeSelected <> "" Then
            strSaleModeSelected = Mid(strSaleModeSelected, 1, Len(strSaleModeSelected) - 2)
        Else
            ' When no mode is ticked, "0" is sent as the sale-mode list.
            strSaleModeSelected = "0"
        End If

        Dim strCondition As String = Nothing
        Dim dtStartDate As DateTime
        Dim dtEndDate As DateTime
        Dim dtCurrentDateTime As DateTime
        '-----------------------------------------  Condition String ------------------------------------------
        strCondition = BackOfficeReport.GetLanguageText(dtSaleReportLangData, 15, strLangColumnName, "Sale Report By Product of")

        ' When every shop is ticked, the heading says "All Shop"; an empty shop list also matches,
        ' because both counts are 0.
        If intCountSelected_chklShopInfo = chklShopInfo.Items.Count Then
            strCondition = strCondition & BackOfficeReport.GetLanguageText(dtSaleReportLangData, 70, strLangColumnName, "All Shop")
        ElseIf (strShopNameList <> "") Then
            strCondition = strCondition & Mid(strShopNameList, 1, Len(strShopNameList) - 2)
        End If

        '---------------------------------------- Header -----------------------------------------------
        If Not Request.QueryString("fromDate") Is Nothing And Not Request.QueryString("todate") Is Nothing Then
            ' Query-string dates take priority over the option buttons and are parsed by CDate;
            ' the end date is used as given, with no day added.
            dtStartDate = CDate(Request.QueryString("fromdate"))
            dtEndDate = CDate(Request.QueryString("toDate"))
            strCondition = strCondition & "(" & dtStartDate.ToString("dd MMMM yyyy", displayInvc) + "-" + dtEndDate.ToString("dd MMMM yyyy", displayInvc) + ")"
        ElseIf optDaily.Checked = True Then
            Try
                ' New Date throws for combos such as day 31 in a 30-day month, and the catch
                ' reports "Invalid Select Date" and stops.
                dtStartDate = New Date(cboDailyYear.SelectedValue, cboDailyMonth.SelectedValue, cboDailDay.SelectedValue)
            Catch ex As Exception
                cboDailDay.Focus()
                errorMsg.InnerHtml = "Invalid Select Date"
                Return
            End Try

            strCondition = strCondition & "(" & dtStartDate.ToString("dd MMMM yyyy", displayInvc) & ")"
            ' The end date is exclusive: a daily choice of the 5th gives a range from the 5th to
            ' the 6th.
            dtEndDate = dtStartDate.AddDays(1)

        ElseIf optMonthly.Checked = True Then
            Try
                dtStartDate = New Date(cboMonthlyYear.SelectedValue, cboMonthlyMonth.SelectedValue, 1)
            Catch ex As Exception
                cboMonthlyMonth.Focus()
                errorMsg.InnerHtml = "Invalid Select Date"
                Return
            End Try
            ' Month 2 of a year gives a range from the 1st of month 2 to the 1st of month 3.
            dtEndDate = dtStartDate.AddMonths(1)
            strCondition = strCondition & "(" & dtStartDate.ToString("MMMM yyyy", displayInvc) & ")"
        ElseIf optYearLy.Checked = True Then
            Try
                dtStartDate = New Date(cboYearlyYear.SelectedValue, 1, 1)
            Catch ex As Exception
                cboYearlyYear.Focus()
                errorMsg.InnerHtml = "Invalid Select Date"
                Return
            End Try
            ' A yearly range runs from 1 January of that year to 1 January of the next.
            dtEndDate = dtStartDate.AddYears(1)
            strCondition = strCondition & "(" & dtStartDate.ToString("yyyy", displayInvc) & ")"
        Else
            Try
                dtStartDate = New Date(cboRangeStartYear.SelectedValue, cboRangeStartMonth.SelectedValue, cboRangeStartDay.SelectedValue)
            Catch ex As Exception
                cboRangeStartDay.Focus()
                errorMsg.InnerHtml = "Invalid Select Date"
                Return
            End Try
            Try
                dtEndDate = New Date(cboRangeEndYear.SelectedValue, cboRangeEndMonth.SelectedValue, cboRangeEndDay.SelectedValue)
            Catch ex As Exception
                cboRangeEndDay.Focus()
                errorMsg.InnerHtml = "Invalid Select Date"
                Return
            End Try
            ' The heading shows the end day as picked, and one day is then added so the range end
            ' is exclusive; for example, days 1–3 are sent as 1 up to 4.
            strCondition = strCondition & "(" & dtStartDate.ToString("dd MMMM yyyy", displayInvc) + "-" + dtEndDate.ToString("dd MMMM yyyy", displayInvc) + ")"
            dtEndDate = dtEndDate.AddDays(1)
        End If
        HeaderResult.InnerHtml = strCondition

        ' The header row is built here, apart from the body, because its columns depend on the VAT
        ' program property.
        CreateReportTableHeader()

        '-----------------------------------------  End Condition String  ------------------------------------------

        '-------------------------------------------------- Layout Report ---------------------------------------------------
        Dim strStartDate As String
        Dim strEndDate As String
        Dim strPath As String
        ' strPath is the language path passed to the report builder.
        strPath = Util.GetLangPath(Request.PhysicalApplicationPath)

        Dim rpt As New ReportV6
        Dim AmountData, QtyData As DataSet
        Dim dt As DataTable

        AmountData = New DataSet
        QtyData = New DataSet
        dt = New DataTable

        Dim strCategoryList() As String
        ' The category list is an empty array.
        strCategoryList = New String(-1) {}
        Dim intTypeBox As Integer
        intTypeBox = 1
        Dim intTypeID As Integer

        strStartDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtStartDate)
        strEndDate = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtEndDate)
        ' The period type sent to the report is 1 for monthly, 2 for range, 4 for yearly and 0
        ' otherwise; it follows the option buttons even when query-string dates were used.
        If optMonthly.Checked Then
            intTypeID = 1
        ElseIf optDateRange.Checked Then
            intTypeID = 2
        ElseIf optYearLy.Checked Then
            intTypeID = 4
        Else
            intTypeID = 0
        End If

        Dim strProductOrdering As String
        ' Page_Load always selects one ordering item, so SelectedIndex points at a real item here.
        strProductOrdering = ReportProductOrdering.Items(ReportProductOrdering.SelectedIndex).Value

        ' ReportV6 builds the body rows from the date range, shop list, sale-mode list, ordering
        ' and grouping choice, and receives empty tables and datasets to work with.
        ResultData.InnerHtml = rpt.GH_SaleReportByProduct(dt, AmountData, QtyData, strCategoryList, strProductOrdering, isSelectedAllSaleMode, BackOfficeSettingSQL.BackOfficeSettingWebUtil.GrayBGColor, _
              BackOfficeSettingSQL.BackOfficeSettingWebUtil.AdminBGColor, _
              CInt(Session("LangID")), intTypeID, intTypeBox, strSaleModeSelected, strStartDate, strEndDate, _
              strShopInfoClause, False, False, strPath, chkGroupBySaleMode.Checked, CInt(Session("StaffRole")), objCnn)

        '---------------------------------------------  Footer Report ----------------------------------------------
        Dim strlang As String
        ' The footer column name is built from the session language, such as "lang1".
        strlang = "lang" & Session("LangID").ToString
        dtCurrentDateTime = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(objDB, objCnn)
        ' The footer pairs row 2 of the default language table with the server's current time, in
        ' the full date-time format.
        CreateReportDate.InnerHtml = dtLangDefault.Rows(2).Item(strlang) & " " & dtCurrentDateTime.ToString(FormatObject.FullDateTimeFormat, displayInvc)
        '=============================================================================================================================
        Session("ReportResult") = "<table><tr><td align=""center"">" & HeaderResult.InnerHtml & "</td></tr><tr><td align=""right"">" & CreateReportDate.InnerHtml & "</td></tr><tr><td>" + ResultHeaderData.InnerHtml + "</tr>" & ResultData.InnerHtml & "</td></tr></table>"
    End Sub

    ''' <summary>
    ''' Builds the column title row into ResultHeaderData, with two extra VAT columns when the
    ''' program property read below equals 1.
    ''' </summary>
    Private Sub CreateReportTableHeader()
        Dim isDisplayVatDetail As Boolean

        ' The property is read with the arguments 9, 1, 5, 0; only a value of exactly 1 turns the
        ' VAT columns on.
        If pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValueInDB(objDB, objCnn, 9, 1, 5, 0) = 1 Then
            isDisplayVatDetail = True
        Else
            isDisplayVatDetail = False
        End If

        Dim strbgColor As String = BackOfficeSettingSQL.BackOfficeSettingWebUtil.AdminBGColor
        Dim sbTableHeader As StringBuilder = New StringBuilder
        sbTableHeader.Append("<table border=""1"" cellpadding=""4"" cellspacing=""0"" style=""border-collapse:collapse;"" width=""100%"">")
        sbTableHeader.Append("<tr>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """></th>")

        Dim strGroupLabel As String = BackOfficeReport.GetLanguageText(dtSaleReportLangData, 150, strLangColumnName, "Group")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & strGroupLabel & "</th>")
        strGroupLabel = BackOfficeReport.GetLanguageText(dtSaleReportLangData, 151, strLangColumnName, "Category")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & strGroupLabel & "</th>")
        ' Titles come from rows 33, 34, 36, 37, 35 and 38 in that order; row 35 is used again
        ' twice further on.
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(33).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(34).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(36).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(37).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(35).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(38).Item(strLangColumnName) & "</th>")

        If isDisplayVatDetail = True Then
            ' The VAT columns sit between the first group of amounts and the trailing columns, so
            ' each row the report builds must have the same column count.
            Dim strSubTotalBeforeVATLabel As String = BackOfficeReport.GetLanguageText(dtSaleReportLangData, 148, strLangColumnName, "Sub Total Before VAT")
            sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & strSubTotalBeforeVATLabel & "</th>")
            Dim strVatLabel As String = BackOfficeReport.GetLanguageText(dtSaleReportLangData, 149, strLangColumnName, "VAT")
            sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & strVatLabel & "</th>")
        End If

        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(35).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(39).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(40).Item(strLangColumnName) & "</th>")
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """>" & dtSaleReportLangData.Rows(35).Item(strLangColumnName) & "</th>")

        ' An empty cell closes the row, matching the empty first cell.
        sbTableHeader.Append("<th align=""center"" class=""smallTdHeader"" bgcolor=""" & strbgColor & """></th>")

        sbTableHeader.Append("</tr>")

        ResultHeaderData.InnerHtml = sbTableHeader.ToString
    End Sub

    Protected Sub cmdExportData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportData.Click
        'เพิ่ม style sheet เพื่อคุม  เรืื่อง backgroup color  
        Dim strExportFile As String = "SaleByProductReport" & Date.Now.ToString("yyyyMMdd_HHmmss", invc) & ".xls"
        ' Every "Reports" in the page's folder path, in any case, is removed, then the CSS path
        ' is added. For example, C:\Site\Reports becomes C:\Site\StyleSheet\admin.css.
        Dim strStyleSheet As String = Replace(System.IO.Path.GetDirectoryName(Request.ServerVariables("PATH_TRANSLATED")), "Reports", "", Compare:=CompareMethod.Text) & "StyleSheet\admin.css"
        ' The character set for the Excel output comes from the back-office setting.
        Dim strExportCharSet As String = BackOfficeSettingSQL.BackOfficeSettingWebUtil.GetExportCharSetWhenExportToExcel
        ' The HTML stored by the last successful report in this session is exported; if no report
        ' was built, CStr turns the empty session value into an empty string.
        Util.ExportData(CStr(Session("ReportResult")), strExportFile, strStyleSheet, strExportCharSet, -1)
    End Sub
End Class
