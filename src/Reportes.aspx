<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Reportes.aspx.vb" Inherits="SOLRENOR.Reportes" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Reportes</title></head>
<body>
    <form id="frm_Rpts" runat="server">
        <div id="dialogOverlay" runat="server" visible="false">
            <div id="boxdialog" runat="server">
                <asp:Label ID="lbl_headmdal" runat="server"></asp:Label>
                <asp:Button ID="Btnclosebox" runat="server" Text="X" />
                <h4 id="H1" runat="server"><asp:Label ID="lbl_Enum" runat="server"></asp:Label></h4>
                <div id="pnlBox_lnksopc" runat="server">
                    <asp:LinkButton ID="lnkAcepmodal" runat="server">Aceptar</asp:LinkButton>
                    <asp:LinkButton ID="lnkokmodal" runat="server" Visible="false">OK</asp:LinkButton>
                    <asp:LinkButton ID="lnkCanclModal" runat="server">Cancelar</asp:LinkButton>
                </div>
            </div>
        </div>
        <uc:ctrMnuComun ID="ctrMnucmnId" runat="server" />
        <asp:LinkButton ID="lnk_PnlRpts" runat="server">Reportes</asp:LinkButton>
        <div id="pnl_opc" runat="server">
            <asp:LinkButton ID="lnkBsp" runat="server">BSP</asp:LinkButton>
            <asp:LinkButton ID="lnkGds" runat="server" Visible="false">GDS</asp:LinkButton>
            <asp:LinkButton ID="lnkAmex" runat="server" Visible="false">AMEX</asp:LinkButton>
            <asp:LinkButton ID="lnkSla" runat="server">SLA</asp:LinkButton>
            <asp:LinkButton ID="lnkStds" runat="server">Estadísticas</asp:LinkButton>
        </div>
        <div id="pnl_opc_Gds" runat="server" visible="false">
            <asp:LinkButton ID="lnkKiu" runat="server">Kiu</asp:LinkButton>
        </div>
        <div id="pnl_acc" runat="server" visible="false">
            <asp:LinkButton ID="lnkBtn_Exc" runat="server">Generar</asp:LinkButton>
            <asp:LinkButton ID="lnkBtn_Cancl" runat="server">Cancelar</asp:LinkButton>
            <asp:LinkButton ID="lnk_Excel" runat="server">Excel</asp:LinkButton>
            <asp:LinkButton ID="lnk_Pdf" runat="server">PDF</asp:LinkButton>
            <asp:LinkButton ID="lnk_View" runat="server">Ver</asp:LinkButton>
        </div>
        <div id="pnl_datos_AeoNoBsp" runat="server" visible="false">
            <div id="lbl_AeoNoBsp" runat="server">
                <asp:Label ID="lbl_aeo" runat="server">Aerolínea:</asp:Label>
                <asp:Label ID="lbl_rngfec" runat="server">Rango de Fechas (aaaa-mm-dd):</asp:Label>
            </div>
            <div id="txt_AeoNoBsp" runat="server">
                <asp:DropDownList ID="lst_aeo" runat="server"></asp:DropDownList>
                <asp:TextBox ID="txt_rngfec_dsd" runat="server"></asp:TextBox>
                <asp:TextBox ID="txt_rngfec_hst" runat="server"></asp:TextBox>
            </div>
        </div>
        <div id="pnl_datos_GenerarRpt" runat="server" visible="false">
            <div id="lbl_Dscnto" runat="server">
                <asp:Label ID="lbl_MntoDscnto" runat="server">Monto del Descuento:</asp:Label>
                <asp:Label ID="lbl_ObvnsDscnto" runat="server">Observaciones:</asp:Label>
            </div>
            <div id="txt_Dscnto" runat="server">
                <asp:TextBox ID="txt_MntoDscnto" runat="server"></asp:TextBox>
                <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txt_MntoDscnto"
                    ValidationExpression="^\d+(\.\d{1,2})?$" ErrorMessage="Sólo números"></asp:RegularExpressionValidator>
                <textarea id="txt_obvns" runat="server"></textarea>
                <asp:Button ID="btn_SaveRpt" runat="server" Text="Guardar" />
            </div>
        </div>
        <div id="pnl_infoError" runat="server" visible="false">
            <asp:Image ID="img_infErrorId" runat="server" AlternateText="!" />
            <asp:Label ID="lbl_errorId" runat="server"></asp:Label>
        </div>
        <div id="pnl_Grid_AeoNoBsp" runat="server">
            <asp:GridView ID="GrdVw_AeoNoBsp" runat="server" AllowPaging="true" PageSize="10" OnPageIndexChanging="GrdVw_AeoNoBsp_PageIndexChanging">
                <PagerTemplate>
                    Página
                    <asp:DropDownList ID="paginasDropDownList" runat="server" AutoPostBack="true" OnSelectedIndexChanged="GoPage"></asp:DropDownList>
                    de <asp:Label ID="lblTotalNumberOfPages" runat="server"></asp:Label>
                </PagerTemplate>
            </asp:GridView>
            <asp:GridView ID="GrdVw_Totales" runat="server"></asp:GridView>
        </div>
    </form>
</body>
</html>
