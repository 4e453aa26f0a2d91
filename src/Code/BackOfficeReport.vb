Namespace POSBackOfficeReport
    Public Class BackOfficeReport
        ''' <summary>
        ''' Reads the texts of one page from a language file, whose Text elements carry Page, ID, Lang1 and Lang2.
        ''' Row n of the table holds text n; rows of texts that the file lacks are empty.
        ''' </summary>
        Public Shared Function GetLanguageDataTable(ByVal strPath As String, ByVal strFileName As String, ByVal strPageID As String, ByVal intOption As Integer) As DataTable
            Dim dsLanguage As New DataSet
            dsLanguage.ReadXml(System.IO.Path.Combine(strPath, strFileName))
            Dim dtLangData As DataTable = dsLanguage.Tables(0).Clone
            For Each drText As DataRow In dsLanguage.Tables(0).Rows
                If drText("Page") = strPageID Then
                    While dtLangData.Rows.Count <= CInt(drText("ID"))
                        dtLangData.Rows.Add(dtLangData.NewRow)
                    End While
                    dtLangData.Rows(CInt(drText("ID"))).ItemArray = drText.ItemArray
                End If
            Next
            Return dtLangData
        End Function

        ''' <summary>
        ''' Text number intTextID in column strColumn, or strDefault when the table has no such text or it is empty.
        ''' </summary>
        Public Shared Function GetLanguageText(ByVal dtLangData As DataTable, ByVal intTextID As Integer, ByVal strColumn As String, ByVal strDefault As String) As String
            If intTextID < dtLangData.Rows.Count AndAlso dtLangData.Columns.Contains(strColumn) AndAlso
                    Not IsDBNull(dtLangData.Rows(intTextID)(strColumn)) AndAlso dtLangData.Rows(intTextID)(strColumn) <> "" Then
                Return dtLangData.Rows(intTextID)(strColumn)
            End If
            Return strDefault
        End Function
    End Class
End Namespace
