Partial Public Class Reports_GreyHound_SaleByProductForMarketingReport

    '''<summary>
    '''Head1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''lblHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHeader As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chklMasterShop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chklMasterShop As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''pnlMasterShop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlMasterShop As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ShowMasterShop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ShowMasterShop As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkSelectAllShop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkSelectAllShop As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chklShopInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chklShopInfo As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''pnlShop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlShop As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ShowShopInfoList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ShowShopInfoList As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''ReportProductOrdering control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ReportProductOrdering As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''chkGroupBySaleMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkGroupBySaleMode As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkSelectAllSaleMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkSelectAllSaleMode As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chklSaleMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chklSaleMode As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''pnlSaleMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlSaleMode As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''optDaily control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents optDaily As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''cboDailDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboDailDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboDailyMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboDailyMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboDailyYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboDailyYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''optMonthly control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents optMonthly As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''cboMonthlyMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboMonthlyMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboMonthlyYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboMonthlyYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''optYearLy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents optYearLy As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''cboYearlyYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboYearlyYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''optDateRange control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents optDateRange As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''cboRangeStartDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeStartDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboRangeStartMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeStartMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboRangeStartYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeStartYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboRangeEndDay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeEndDay As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboRangeEndMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeEndMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cboRangeEndYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboRangeEndYear As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cmdDisplayReport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDisplayReport As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''tbCondition control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbCondition As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''HeaderResult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HeaderResult As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''CreateReportDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CreateReportDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''cmdExportData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdExportData As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''ResultHeaderData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ResultHeaderData As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ResultData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ResultData As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''showPage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents showPage As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''errorMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents errorMsg As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As ASP.GlobalParam
        Get
            Return CType(Context.ApplicationInstance, ASP.GlobalParam)
        End Get
    End Property
End Class
