Imports POSBackOfficeReport
Imports POSMySQL.POSControl

Namespace ReportModule
    Public Class ReportV6
        ' The sale mode of a line as the report counts it: a line sold at price 0 counts under Free, -99.
        Private Const SaleModeOfLine As String = "IF(d.Price = 0, -99, d.SaleModeID)"

        ''' <summary>
        ''' The body of the sale by product report: one row per product sold from strStartDate up to, not including,
        ''' strEndDate in the shops of strShopIDList and the sale modes of strSaleModeList, ordered by
        ''' strProductOrdering (ProductCode or ProductName); with isGroupBySaleMode a heading row and a subtotal row
        ''' per sale mode; then a total row, which closes the table that the page's header row opens. The two VAT
        ''' columns show while program property (9, 1, 5, 0) is 1, as in the page's header. The "Total" text is text 41
        ''' of page 6 in the language data of strLangPath, in language intLangID. The other parameters are not used.
        ''' </summary>
        Public Function GH_SaleReportByProduct(ByVal dtResult As DataTable, ByVal dsAmount As DataSet, ByVal dsQty As DataSet, ByVal strCategoryList() As String,
                ByVal strProductOrdering As String, ByVal isSelectedAllSaleMode As Boolean, ByVal strHeadingBGColor As String, ByVal strTotalBGColor As String,
                ByVal intLangID As Integer, ByVal intTypeID As Integer, ByVal intTypeBox As Integer, ByVal strSaleModeList As String,
                ByVal strStartDate As String, ByVal strEndDate As String, ByVal strShopIDList As String, ByVal isOption1 As Boolean, ByVal isOption2 As Boolean,
                ByVal strLangPath As String, ByVal isGroupBySaleMode As Boolean, ByVal intStaffRoleID As Integer, ByVal objCnn As MySqlConnection) As String
            Dim objCmd As New MySqlCommand("", objCnn)
            objCmd.CommandText = "SELECT " & SaleModeOfLine & " AS LineSaleModeID, IFNULL(MAX(m.SaleModeName), 'Free') AS SaleModeName, " & _
                "g.ProductGroupName, c.ProductDeptName, p.ProductCode, p.ProductName, " & _
                "SUM(d.Qty) AS Qty, SUM(d.Price * d.Qty) AS Amount, SUM(d.Discount) AS Discount, SUM(d.VAT) AS VAT " & _
                "FROM OrderDetail d INNER JOIN Products p ON p.ProductID = d.ProductID " & _
                "INNER JOIN ProductDept c ON c.ProductDeptID = p.ProductDeptID INNER JOIN ProductGroup g ON g.ProductGroupID = c.ProductGroupID " & _
                "LEFT JOIN SaleMode m ON m.SaleModeID = d.SaleModeID AND d.Price <> 0 " & _
                "WHERE d.SaleDate >= @StartDate AND d.SaleDate < @EndDate " & _
                "AND d.ShopID IN (" & CDBUtil.AddIDListParameters(objCmd, "ShopID", strShopIDList) & ") " & _
                "AND " & SaleModeOfLine & " IN (" & CDBUtil.AddIDListParameters(objCmd, "SaleModeID", strSaleModeList) & ") " & _
                "GROUP BY " & If(isGroupBySaleMode, SaleModeOfLine & ", ", "") & "p.ProductID " & _
                "ORDER BY " & If(isGroupBySaleMode, SaleModeOfLine & ", ", "") & If(strProductOrdering = "ProductName", "p.ProductName", "p.ProductCode")
            objCmd.Parameters.AddWithValue("@StartDate", strStartDate)
            objCmd.Parameters.AddWithValue("@EndDate", strEndDate)
            Dim dtSale As DataTable = CDBUtil.GetDataTable(objCmd)

            Dim isDisplayVatDetail As Boolean = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValueInDB(Nothing, objCnn, 9, 1, 5, 0) = 1
            Dim strTotalText As String = BackOfficeReport.GetLanguageText(BackOfficeReport.GetLanguageDataTable(strLangPath, "Language.xml", "6", 1), 41, "Lang" & intLangID, "Total")

            ' Sums of quantity, amount, discount and VAT: of the whole report, for the percentages, and of one sale mode.
            Dim decTotal(3) As Decimal
            Dim decSaleModeTotal(3) As Decimal
            Dim drSale As DataRow
            For Each drSale In dtSale.Rows
                AddSums(decTotal, drSale)
            Next

            Dim sbReport As New StringBuilder
            Dim intRow As Integer
            For intRow = 0 To dtSale.Rows.Count - 1
                drSale = dtSale.Rows(intRow)
                If isGroupBySaleMode AndAlso (intRow = 0 OrElse drSale("LineSaleModeID") <> dtSale.Rows(intRow - 1)("LineSaleModeID")) Then
                    sbReport.Append("<tr bgcolor=""" & strHeadingBGColor & """><td class=""smallTdHeader"" colspan=""" & If(isDisplayVatDetail, 16, 14) & """>" & drSale("SaleModeName") & "</td></tr>")
                End If
                Dim decSum(3) As Decimal
                AddSums(decSum, drSale)
                AppendRow(sbReport, "", New String() {CStr(intRow + 1), drSale("ProductGroupName"), drSale("ProductDeptName"), drSale("ProductCode"), drSale("ProductName")},
                    decSum, decTotal, isDisplayVatDetail)
                AddSums(decSaleModeTotal, drSale)
                If isGroupBySaleMode AndAlso (intRow = dtSale.Rows.Count - 1 OrElse drSale("LineSaleModeID") <> dtSale.Rows(intRow + 1)("LineSaleModeID")) Then
                    AppendRow(sbReport, strTotalBGColor, New String() {"", strTotalText & " " & drSale("SaleModeName"), "", "", ""}, decSaleModeTotal, decTotal, isDisplayVatDetail)
                    decSaleModeTotal = New Decimal(3) {}
                End If
            Next
            AppendRow(sbReport, strTotalBGColor, New String() {"", strTotalText, "", "", ""}, decTotal, decTotal, isDisplayVatDetail)
            sbReport.Append("</table>")
            Return sbReport.ToString
        End Function

        Private Shared Sub AddSums(ByVal decSum() As Decimal, ByVal drSale As DataRow)
            decSum(0) += drSale("Qty")
            decSum(1) += drSale("Amount")
            decSum(2) += drSale("Discount")
            decSum(3) += drSale("VAT")
        End Sub

        ''' <summary>
        ''' One row in the header's column order: the five texts, then the figures of decSum (quantity, amount,
        ''' discount, VAT), net sales being amount less discount, with their shares of decTotal.
        ''' </summary>
        Private Shared Sub AppendRow(ByVal sbReport As StringBuilder, ByVal strBGColor As String, ByVal strText() As String, ByVal decSum() As Decimal,
                ByVal decTotal() As Decimal, ByVal isDisplayVatDetail As Boolean)
            Dim decNet As Decimal = decSum(1) - decSum(2)
            Dim strFigures As New List(Of String)
            strFigures.Add(decSum(0).ToString("#,##0", CultureInfo.InvariantCulture))
            strFigures.Add(ToMoney(decSum(1)))
            strFigures.Add(ToPercent(decSum(1), decTotal(1)))
            strFigures.Add(ToMoney(decSum(2)))
            If isDisplayVatDetail Then
                strFigures.Add(ToMoney(decNet - decSum(3)))
                strFigures.Add(ToMoney(decSum(3)))
            End If
            strFigures.Add(ToPercent(decSum(2), decTotal(2)))
            strFigures.Add(ToMoney(decNet))
            strFigures.Add(ToMoney(If(decSum(0) = 0, 0, decNet / decSum(0))))
            strFigures.Add(ToPercent(decNet, decTotal(1) - decTotal(2)))

            sbReport.Append(If(strBGColor = "", "<tr>", "<tr bgcolor=""" & strBGColor & """>"))
            For Each strCell As String In strText
                sbReport.Append("<td class=""smallTd"">" & strCell & "</td>")
            Next
            For Each strCell As String In strFigures
                sbReport.Append("<td class=""smallTd"" align=""right"">" & strCell & "</td>")
            Next
            sbReport.Append("<td class=""smallTd""></td></tr>")
        End Sub

        Private Shared Function ToMoney(ByVal decValue As Decimal) As String
            Return decValue.ToString("#,##0.00", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ToPercent(ByVal decValue As Decimal, ByVal decTotal As Decimal) As String
            Return ToMoney(If(decTotal = 0, 0, decValue * 100 / decTotal))
        End Function
    End Class
End Namespace
