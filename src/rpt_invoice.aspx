<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="rpt_invoice.aspx.vb" Inherits="SOLRENOR.rpt_invoice" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Reportes AMEX</title></head>
<body>
    <form id="frm_rpt_invoice" runat="server">
        <uc:ctrMnuComun ID="ctrMnucmnId" runat="server" />
        <div id="pnl_rptinvoiceID" runat="server">
            <div id="pnl_headerrpt_invoiceID" runat="server"><h3>Reportes AMEX</h3></div>
            <div id="pnl_rptcontentID" runat="server">
                <div id="pnl_tipoRptid" runat="server">
                    <div id="pnl_tituloTipoRptId" runat="server">Tipo de Reporte:</div>
                    <div id="pnl_cargarTipoRptId" runat="server">
                        <asp:DropDownList ID="lst_tipoRptId" runat="server"></asp:DropDownList>
                    </div>
                </div>
                <div id="pnl_cargarRptid" runat="server">
                    <div id="pnl_titulo_seleccrptID" runat="server">Seleccione el archivo:</div>
                    <div id="pnl_select_rptID" runat="server">
                        <asp:FileUpload ID="FileUp_RptInvcId" runat="server" />
                    </div>
                </div>
                <div id="pnl_btn_selectID" runat="server">
                    <asp:Button ID="btn_rptguardarID" runat="server" Text="Guardar" />
                    <asp:Button ID="btn_rptcancelarID" runat="server" Text="Cancelar" />
                </div>
            </div>
        </div>
        <div id="pnl_dialogoID" runat="server" visible="false">
            <div id="pnl_dialogo_sub" runat="server">
                <div id="dialogo_contentID" runat="server">
                    <div id="pnl_dialogoTitleID" runat="server">
                        <asp:ImageButton ID="imgbtn_dialogocerrarID" runat="server" AlternateText="X" />
                        <asp:Label ID="lbl_titledialogoID" runat="server">Mensaje</asp:Label>
                    </div>
                    <div id="contentmodalID" runat="server">
                        <asp:Label ID="lbl_contentmodalID" runat="server"></asp:Label>
                    </div>
                    <div id="dialogofooterID" runat="server">
                        <asp:Button ID="btndialogo_okID" runat="server" Text="Aceptar" />
                    </div>
                </div>
            </div>
        </div>
    </form>
</body>
</html>
