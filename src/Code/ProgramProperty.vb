Imports POSBackOfficeReport
Imports POSMySQL.POSControl

Namespace pRoMiSeProgramProperty
    Public Class CPreferences
        ''' <summary>
        ''' The language texts of one page (6: sale by product, 999: common texts) from Language.xml in the
        ''' site's language folder. Row n holds text n.
        ''' </summary>
        Public Function GetLangData(ByVal intPageID As Integer, ByVal intLangCount As Integer, ByVal intOption As Integer, ByVal objRequest As HttpRequest) As DataTable
            Return BackOfficeReport.GetLanguageDataTable(New UtilityFunction().GetLangPath(objRequest.PhysicalApplicationPath), "Language.xml", CStr(intPageID), 1)
        End Function
    End Class

    Public Class ProgramPropertyFunction
        ''' <summary>
        ''' The value of a program property in the ProgramProperty table, 0 when it is not set.
        ''' </summary>
        Public Shared Function GetProgramPropertyValueInDB(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal intPropertyGroupID As Integer, ByVal intPropertyID As Integer, ByVal intKeyID As Integer, ByVal intShopID As Integer) As Integer
            Dim objCmd As New MySqlCommand("SELECT PropertyValue FROM ProgramProperty WHERE PropertyGroupID = @PropertyGroupID AND PropertyID = @PropertyID AND KeyID = @KeyID AND ShopID = @ShopID", objCnn)
            objCmd.Parameters.AddWithValue("@PropertyGroupID", intPropertyGroupID)
            objCmd.Parameters.AddWithValue("@PropertyID", intPropertyID)
            objCmd.Parameters.AddWithValue("@KeyID", intKeyID)
            objCmd.Parameters.AddWithValue("@ShopID", intShopID)
            Return CInt(objCmd.ExecuteScalar())
        End Function
    End Class
End Namespace
