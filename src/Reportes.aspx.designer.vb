Option Strict On
Option Explicit On


Partial Public Class Reportes

    '''<summary>
    '''frm_Rpts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frm_Rpts As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''dialogOverlay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dialogOverlay As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''boxdialog control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents boxdialog As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_headmdal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_headmdal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Btnclosebox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Btnclosebox As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''H1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents H1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_Enum control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_Enum As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnlBox_lnksopc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlBox_lnksopc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lnkAcepmodal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkAcepmodal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkokmodal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkokmodal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkCanclModal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkCanclModal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''ctrMnucmnId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctrMnucmnId As Global.SOLRENOR.ctrMnuComun

    '''<summary>
    '''lnk_PnlRpts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_PnlRpts As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''pnl_opc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_opc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lnkBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkBsp As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkGds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkGds As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkAmex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkAmex As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkSla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkSla As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkStds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkStds As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''pnl_opc_Gds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_opc_Gds As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lnkKiu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkKiu As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''pnl_acc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_acc As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lnkBtn_Exc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkBtn_Exc As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnkBtn_Cancl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkBtn_Cancl As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnk_Excel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_Excel As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnk_Pdf control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_Pdf As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnk_View control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_View As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''pnl_datos_AeoNoBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_datos_AeoNoBsp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_AeoNoBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_AeoNoBsp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_aeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_aeo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_rngfec control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_rngfec As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_AeoNoBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_AeoNoBsp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lst_aeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lst_aeo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txt_rngfec_dsd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_rngfec_dsd As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_rngfec_hst control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_rngfec_hst As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pnl_datos_GenerarRpt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_datos_GenerarRpt As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_Dscnto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_Dscnto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_MntoDscnto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_MntoDscnto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ObvnsDscnto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ObvnsDscnto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_Dscnto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_Dscnto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_MntoDscnto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_MntoDscnto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RegularExpressionValidator1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RegularExpressionValidator1 As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''txt_obvns control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_obvns As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''btn_SaveRpt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_SaveRpt As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pnl_infoError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_infoError As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''img_infErrorId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_infErrorId As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''lbl_errorId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_errorId As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnl_Grid_AeoNoBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_Grid_AeoNoBsp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''GrdVw_AeoNoBsp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GrdVw_AeoNoBsp As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''GrdVw_Totales control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents GrdVw_Totales As Global.System.Web.UI.WebControls.GridView
End Class
