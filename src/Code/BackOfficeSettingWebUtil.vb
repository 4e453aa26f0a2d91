Namespace BackOfficeSettingSQL
    Public Class BackOfficeSettingWebUtil
        Public Const GrayBGColor As String = "#E4E4E4"
        Public Const AdminBGColor As String = "#C8D8F0"

        ''' <summary>
        ''' The character set of an Excel export, the ExportCharSet setting of Web.config.
        ''' </summary>
        Public Shared Function GetExportCharSetWhenExportToExcel() As String
            ' When Web.config has no ExportCharSet key this returns Nothing, and ExportData passes
            ' that on to Encoding.GetEncoding.
            Return ConfigurationManager.AppSettings("ExportCharSet")
        End Function

        ''' <summary>
        ''' Always lists 1 to 31 whatever the month, so a date such as 31 February can be picked and
        ''' has to be caught later; the language and culture parameters are not used.
        ''' </summary>
        Public Shared Sub SetDisplayDayCombo(ByVal cboDay As DropDownList, ByVal dtLangDefault As DataTable, ByVal intLangID As Integer, ByVal strCultureString As String)
            FillCombo(cboDay, 1, 31, Today.Day, Nothing)
        End Sub

        ''' <summary>
        ''' Months 1 to 12, shown by their names in the page's culture.
        ''' </summary>
        Public Shared Sub SetDisplayMonthCombo(ByVal cboMonth As DropDownList, ByVal dtLangDefault As DataTable, ByVal intLangID As Integer, ByVal strCultureString As String)
            ' The culture name must be one CultureInfo knows, or the constructor throws; in en-US,
            ' item 3 reads March and has the value 3.
            FillCombo(cboMonth, 1, 12, Today.Month, New CultureInfo(strCultureString))
        End Sub

        ''' <summary>
        ''' The last ten years and this year.
        ''' </summary>
        Public Shared Sub SetDisplayYearCombo(ByVal cboYear As DropDownList, ByVal dtLangDefault As DataTable, ByVal intLangID As Integer, ByVal strCultureString As String)
            ' In 2025 this lists 2015 to 2025 and selects 2025.
            FillCombo(cboYear, Today.Year - 10, Today.Year, Today.Year, Nothing)
        End Sub

        ''' <summary>
        ''' intSelected must lie between intFrom and intTo, because SelectedValue only takes the
        ''' value of an existing item; with no culture the number is both text and value, and with a
        ''' culture the text is the month name.
        ''' </summary>
        Private Shared Sub FillCombo(ByVal cboDate As DropDownList, ByVal intFrom As Integer, ByVal intTo As Integer, ByVal intSelected As Integer, ByVal objMonthCulture As CultureInfo)
            cboDate.Items.Clear()
            For i As Integer = intFrom To intTo
                If objMonthCulture Is Nothing Then
                    cboDate.Items.Add(CStr(i))
                Else
                    cboDate.Items.Add(New ListItem(objMonthCulture.DateTimeFormat.GetMonthName(i), CStr(i)))
                End If
            Next
            cboDate.SelectedValue = CStr(intSelected)
        End Sub
    End Class
End Namespace
