Option Strict On
Option Explicit On

Partial Public Class LC_LCAmendment

    '''<summary>
    '''uxLC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLC As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''uxSG control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxSG As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''uxBG control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxBG As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''uxValidationSummary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxValidationSummary As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''TradeFinanceGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TradeFinanceGrid As Global.ASP.usercontrols_tradefinancegrid_ascx

    '''<summary>
    '''uxlLCApplicationId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxlLCApplicationId As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''uxLCApplicationNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLCApplicationNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''uxSystemID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxSystemID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxvSystemID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxvSystemID As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''uxReferenceNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxReferenceNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxLCExpiryDateNew control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLCExpiryDateNew As Global.ASP.usercontrols_tssipldatepicker_ascx

    '''<summary>
    '''uxCurrencyCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxCurrencyCode As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxIssueDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxIssueDate As Global.ASP.usercontrols_tssipldatepicker_ascx

    '''<summary>
    '''uxNewExpiryDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewExpiryDate As Global.ASP.usercontrols_tssipldatepicker_ascx

    '''<summary>
    '''uxAmendmentDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxAmendmentDate As Global.ASP.usercontrols_tssipldatepicker_ascx

    '''<summary>
    '''uxOriginalLCAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxOriginalLCAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxIncrementLCAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxIncrementLCAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxDecreaseLCAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxDecreaseLCAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxNewLCAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewLCAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxNewAdditionalAmount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewAdditionalAmount As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxShipmentFrom control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxShipmentFrom As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxShipmentTo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxShipmentTo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxNewShipmentPeriod control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewShipmentPeriod As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxLastShipmentDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLastShipmentDate As Global.ASP.usercontrols_tssipldatepicker_ascx

    '''<summary>
    '''uxNewPlaceofLoading control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewPlaceofLoading As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxNewPlaceofDischarge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxNewPlaceofDischarge As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxPartShipment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxPartShipment As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''uxTransShipment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxTransShipment As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''uxGoodsDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxGoodsDescription As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxDescription As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxPrincipleAccountNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxPrincipleAccountNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxFeeAccountNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxFeeAccountNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''uxPass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxPass As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxUpdate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxUpdate As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxDelete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxDelete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxCancel As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxMainView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxMainView As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''uxLCApplicationGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLCApplicationGrid As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''uxBack control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxBack As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uxSearchView control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxSearchView As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''uxLCApplicationMV control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uxLCApplicationMV As Global.System.Web.UI.WebControls.MultiView
End Class
