Option Strict On
Option Explicit On


Partial Public Class Conciliación

    '''<summary>
    '''Control ctrMnuCmnId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctrMnuCmnId As Global.SOLRENOR.ctrMnuComun

    '''<summary>
    '''Control ctrSubMnuConcId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctrSubMnuConcId As Global.SOLRENOR.ctrSubMnu_Concil

    '''<summary>
    '''Control pnl_conc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_conc As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control rdbtn_conc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdbtn_conc As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control pnl_concFec.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_concFec As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control rdbtn_conc_fecha.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdbtn_conc_fecha As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rbtn_week.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbtn_week As Global.System.Web.UI.WebControls.ListItem

    '''<summary>
    '''Control rbtn_rngfec.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbtn_rngfec As Global.System.Web.UI.WebControls.ListItem

    '''<summary>
    '''Control pnl_divfecha.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_divfecha As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control FecWeek.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents FecWeek As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control lst_week.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lst_week As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control FecRango.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents FecRango As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Lbl_dsdFec.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Lbl_dsdFec As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Txt_FecDsd.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Txt_FecDsd As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_hstFec.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_hstFec As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Txt_FecHst.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Txt_FecHst As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control btn_calndDsd.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_calndDsd As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control btn_calndHst.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_calndHst As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control calndr_conc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents calndr_conc As Global.System.Web.UI.WebControls.Calendar

    '''<summary>
    '''Control pnl_divIata.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_divIata As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control lbl_iata.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_iata As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lst_iata.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lst_iata As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control btn_conc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_conc As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control ctrFooterId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctrFooterId As Global.SOLRENOR.ctrFooter
End Class
