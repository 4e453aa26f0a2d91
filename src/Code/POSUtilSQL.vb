Imports POSMySQL.POSControl

Namespace POSDBSQLFront
    Public Class POSUtilSQL
        ''' <summary>
        ''' The culture name, such as en-US, of a language in the Languages table.
        ''' </summary>
        Public Shared Function GetCultureStringFromLanguage(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal intLangID As Integer) As String
            Dim objCmd As New MySqlCommand("SELECT CultureString FROM Languages WHERE LangID = @LangID", objCnn)
            objCmd.Parameters.AddWithValue("@LangID", intLangID)
            Return CStr(objCmd.ExecuteScalar())
        End Function

        ''' <summary>
        ''' The database server's clock.
        ''' </summary>
        Public Shared Function GetServerCurrentDateTime(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection) As DateTime
            Return CDate(New MySqlCommand("SELECT NOW()", objCnn).ExecuteScalar())
        End Function
    End Class
End Namespace
