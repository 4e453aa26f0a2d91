Namespace POSMySQL.POSControl
    Public Class CDBUtil
        ''' <summary>
        ''' Opens a connection to the POS database that the POSDB connection string in Web.config names.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POSDB").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        Friend Shared Function GetDataTable(ByVal objCmd As MySqlCommand) As DataTable
            Dim dtResult As New DataTable
            Dim objAdapter As New MySqlDataAdapter(objCmd)
            objAdapter.Fill(dtResult)
            Return dtResult
        End Function

        ''' <summary>
        ''' Adds one parameter for each ID of a list such as "2, 5" and returns their names, such as
        ''' "@ShopID0, @ShopID1", for an IN clause.
        ''' </summary>
        Friend Shared Function AddIDListParameters(ByVal objCmd As MySqlCommand, ByVal strName As String, ByVal strIDList As String) As String
            Dim strIDs() As String = strIDList.Split(","c)
            Dim strParameters(strIDs.Length - 1) As String
            For i As Integer = 0 To strIDs.Length - 1
                strParameters(i) = "@" & strName & i
                objCmd.Parameters.AddWithValue(strParameters(i), CInt(strIDs(i)))
            Next
            Return String.Join(", ", strParameters)
        End Function
    End Class

    Public Class UtilityFunction
        ''' <summary>
        ''' The folder of the site's language data.
        ''' </summary>
        Public Function GetLangPath(ByVal strAppPath As String) As String
            Return System.IO.Path.Combine(strAppPath, "Language")
        End Function

        ''' <summary>
        ''' Replaces the page's response with an attachment that Excel opens: an HTML document whose head holds
        ''' the style sheet's text and whose body holds strHtml, in the character set strCharSet.
        ''' </summary>
        Public Sub ExportData(ByVal strHtml As String, ByVal strFileName As String, ByVal strStyleSheet As String, ByVal strCharSet As String, ByVal intOption As Integer)
            Dim objResponse As HttpResponse = HttpContext.Current.Response
            objResponse.Clear()
            objResponse.ContentType = "application/vnd.ms-excel"
            objResponse.Charset = strCharSet
            objResponse.ContentEncoding = System.Text.Encoding.GetEncoding(strCharSet)
            objResponse.AddHeader("Content-Disposition", "attachment; filename=" & strFileName)
            objResponse.Write("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=" & strCharSet & """><style type=""text/css"">" & _
                System.IO.File.ReadAllText(strStyleSheet) & "</style></head><body>" & strHtml & "</body></html>")
            objResponse.End()
        End Sub
    End Class

    Public Class FormatClass
        Public ReadOnly FullDateTimeFormat As String = "dd MMMM yyyy HH:mm:ss"
    End Class
End Namespace
