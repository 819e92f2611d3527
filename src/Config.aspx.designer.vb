Option Strict On
Option Explicit On


Partial Public Class Config

    '''<summary>
    '''Control msform.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents msform As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Control ctrMnuCmnId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctrMnuCmnId As Global.SOLRENOR.ctrMnuComun

    '''<summary>
    '''Control ctrformcfig.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctrformcfig As Global.SOLRENOR.ctrFormConfig
End Class
