Option Strict On
Option Explicit On


Partial Public Class ctrMnuComun

    '''<summary>
    '''Control Mnu_ConclcnId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_ConclcnId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_RptId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_RptId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_AmexId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_AmexId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_EstdtcaId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_EstdtcaId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_MetasId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_MetasId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_ConfgId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_ConfgId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control Mnu_AyudaId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Mnu_AyudaId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control lnk_Mnu_Cerrar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_Mnu_Cerrar As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control span_user.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents span_user As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
