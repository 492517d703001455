Partial Public Class PharmacyStore_StoreReorderUpdationSales

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''hidFocus control.
    '''</summary>
    Protected WithEvents hidFocus As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''rptCategory control.
    '''</summary>
    Protected WithEvents rptCategory As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''txtFromDate control.
    '''</summary>
    Protected WithEvents txtFromDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtToDate control.
    '''</summary>
    Protected WithEvents txtToDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''lblDate control.
    '''</summary>
    Protected WithEvents lblDate As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtMinDays control.
    '''</summary>
    Protected WithEvents txtMinDays As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtMaxDays control.
    '''</summary>
    Protected WithEvents txtMaxDays As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblDays control.
    '''</summary>
    Protected WithEvents lblDays As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtReOrderMin control.
    '''</summary>
    Protected WithEvents txtReOrderMin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReOrderMedium control.
    '''</summary>
    Protected WithEvents txtReOrderMedium As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtReOrderMax control.
    '''</summary>
    Protected WithEvents txtReOrderMax As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblReOrderDays control.
    '''</summary>
    Protected WithEvents lblReOrderDays As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnShow control.
    '''</summary>
    Protected WithEvents btnShow As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnCancel control.
    '''</summary>
    Protected WithEvents btnCancel As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''divReorderUpdation control.
    '''</summary>
    Protected WithEvents divReorderUpdation As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblIssueFrom control.
    '''</summary>
    Protected WithEvents lblIssueFrom As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMinQty control.
    '''</summary>
    Protected WithEvents lblMinQty As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblMaxQty control.
    '''</summary>
    Protected WithEvents lblMaxQty As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblIssueTo control.
    '''</summary>
    Protected WithEvents lblIssueTo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblReorderMin control.
    '''</summary>
    Protected WithEvents lblReorderMin As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblReorderMed control.
    '''</summary>
    Protected WithEvents lblReorderMed As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblReorderMax control.
    '''</summary>
    Protected WithEvents lblReorderMax As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rptReorderUpdation control.
    '''</summary>
    Protected WithEvents rptReorderUpdation As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''btSave control.
    '''</summary>
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnClose control.
    '''</summary>
    Protected WithEvents btnClose As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnWindowClose control.
    '''</summary>
    Protected WithEvents btnWindowClose As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''divReorderUpdationEntry control.
    '''</summary>
    Protected WithEvents divReorderUpdationEntry As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hdnCategoryCode control.
    '''</summary>
    Protected WithEvents hdnCategoryCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
