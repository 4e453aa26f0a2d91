Imports POSMySQL.POSControl

Namespace BackOfficeClass.Configuration
    ''' <summary>
    ''' Sale modes, and the shops and master shops (both product levels) that a staff role may access.
    ''' </summary>
    Public Class CCategory
        Public Function GetSaleMode(ByVal objCnn As MySqlConnection) As DataTable
            Return CDBUtil.GetDataTable(New MySqlCommand("SELECT SaleModeID, SaleModeName FROM SaleMode ORDER BY SaleModeID", objCnn))
        End Function

        ''' <summary>
        ''' The master shops over at least one shop that the staff role may access.
        ''' </summary>
        Public Function ListMasterShop(ByVal intStaffRoleID As Integer, ByVal objCnn As MySqlConnection) As DataTable
            Dim objCmd As New MySqlCommand("SELECT ProductLevelID, ProductLevelName FROM ProductLevel WHERE ProductLevelID IN " & _
                "(SELECT s.MasterShopID FROM ProductLevel s INNER JOIN StaffRoleAccess a ON a.ProductLevelID = s.ProductLevelID " & _
                "WHERE a.StaffRoleID = @StaffRoleID) ORDER BY ProductLevelID", objCnn)
            objCmd.Parameters.AddWithValue("@StaffRoleID", intStaffRoleID)
            Return CDBUtil.GetDataTable(objCmd)
        End Function

        Public Function GetProductLevelAccess(ByVal intProductLevelID As Integer, ByVal intStaffRoleID As Integer, ByVal objCnn As MySqlConnection) As DataTable
            Return GetProductLevelAccess(intProductLevelID, intStaffRoleID, "", objCnn)
        End Function

        ''' <summary>
        ''' The shops that the staff role may access; with a list of master shop IDs such as "2, 5", only those under them.
        ''' </summary>
        Public Function GetProductLevelAccess(ByVal intProductLevelID As Integer, ByVal intStaffRoleID As Integer, ByVal strMasterShopIDList As String, ByVal objCnn As MySqlConnection) As DataTable
            Dim objCmd As New MySqlCommand("", objCnn)
            objCmd.CommandText = "SELECT p.ProductLevelID, p.ProductLevelName FROM ProductLevel p INNER JOIN StaffRoleAccess a ON a.ProductLevelID = p.ProductLevelID " & _
                "WHERE a.StaffRoleID = @StaffRoleID"
            If strMasterShopIDList <> "" Then
                objCmd.CommandText &= " AND p.MasterShopID IN (" & CDBUtil.AddIDListParameters(objCmd, "MasterShopID", strMasterShopIDList) & ")"
            End If
            objCmd.CommandText &= " ORDER BY p.ProductLevelID"
            objCmd.Parameters.AddWithValue("@StaffRoleID", intStaffRoleID)
            Return CDBUtil.GetDataTable(objCmd)
        End Function
    End Class
End Namespace
