Namespace pRoMiSeUtil
    Public Class pRoMiSeUtil
        ''' <summary>
        ''' The date and time as MySQL writes a DATETIME, such as 2025-03-05 00:00:00.
        ''' </summary>
        Public Shared Function FormatDateForMySQL(ByVal dtDate As DateTime) As String
            Return dtDate.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
