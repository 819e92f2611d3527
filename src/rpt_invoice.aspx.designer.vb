Option Strict On
Option Explicit On


Partial Public Class rpt_invoice

    '''<summary>
    '''frm_rpt_invoice control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frm_rpt_invoice As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''ctrMnucmnId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctrMnucmnId As Global.SOLRENOR.ctrMnuComun

    '''<summary>
    '''pnl_rptinvoiceID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_rptinvoiceID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_headerrpt_invoiceID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_headerrpt_invoiceID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_rptcontentID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_rptcontentID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_tipoRptid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_tipoRptid As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_tituloTipoRptId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_tituloTipoRptId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_cargarTipoRptId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_cargarTipoRptId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lst_tipoRptId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lst_tipoRptId As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''pnl_cargarRptid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_cargarRptid As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_titulo_seleccrptID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_titulo_seleccrptID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_select_rptID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_select_rptID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''FileUp_RptInvcId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FileUp_RptInvcId As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''pnl_btn_selectID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_btn_selectID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btn_rptguardarID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_rptguardarID As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btn_rptcancelarID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_rptcancelarID As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pnl_dialogoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_dialogoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_dialogo_sub control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_dialogo_sub As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''dialogo_contentID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dialogo_contentID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''pnl_dialogoTitleID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_dialogoTitleID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''imgbtn_dialogocerrarID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgbtn_dialogocerrarID As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lbl_titledialogoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_titledialogoID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''contentmodalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents contentmodalID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_contentmodalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_contentmodalID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dialogofooterID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dialogofooterID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btndialogo_okID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btndialogo_okID As Global.System.Web.UI.WebControls.Button
End Class
