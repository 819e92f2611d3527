<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctrMnuComun.ascx.vb" Inherits="SOLRENOR.ctrMnuComun" %>
<div>
    <ul>
        <li id="Mnu_ConclcnId" runat="server" visible="false"><a href="Conciliaci_n.aspx">Conciliación</a></li>
        <li id="Mnu_RptId" runat="server" visible="false"><a href="Reportes.aspx">Reportes</a></li>
        <li id="Mnu_AmexId" runat="server" visible="false"><a href="rpt_invoice.aspx">AMEX</a></li>
        <li id="Mnu_EstdtcaId" runat="server" visible="false">Estadística</li>
        <li id="Mnu_MetasId" runat="server" visible="false">Metas</li>
        <li id="Mnu_ConfgId" runat="server" visible="false"><a href="Configuraci_n.aspx">Configuración</a></li>
        <li id="Mnu_AyudaId" runat="server" visible="false">Ayuda</li>
    </ul>
    <span id="span_user" runat="server"></span>
    <asp:LinkButton ID="lnk_Mnu_Cerrar" runat="server">Cerrar Sesión</asp:LinkButton>
</div>
