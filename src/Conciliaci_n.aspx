<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Conciliaci_n.aspx.vb" Inherits="SOLRENOR.Conciliación" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<%@ Register Src="~/ctrSubMnu_Concil.ascx" TagPrefix="uc" TagName="ctrSubMnu_Concil" %>
<%@ Register Src="~/ctrFooter.ascx" TagPrefix="uc" TagName="ctrFooter" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Conciliación</title></head>
<body>
    <form runat="server">
        <uc:ctrMnuComun ID="ctrMnuCmnId" runat="server" />
        <uc:ctrSubMnu_Concil ID="ctrSubMnuConcId" runat="server" />
        <asp:Panel ID="pnl_conc" runat="server">
            <asp:RadioButtonList ID="rdbtn_conc" runat="server"></asp:RadioButtonList>
            <asp:Panel ID="pnl_concFec" runat="server">
                <asp:RadioButtonList ID="rdbtn_conc_fecha" runat="server" AutoPostBack="true" EnableViewState="false">
                    <asp:ListItem ID="rbtn_week" Value="week">Por Semana</asp:ListItem>
                    <asp:ListItem ID="rbtn_rngfec" Value="rango">Por Rango de Fechas</asp:ListItem>
                </asp:RadioButtonList>
            </asp:Panel>
            <asp:Panel ID="pnl_divfecha" runat="server">
                <div id="FecWeek" runat="server" style="display:block" viewstatemode="Disabled">
                    Semana: <asp:DropDownList ID="lst_week" runat="server" ViewStateMode="Enabled"></asp:DropDownList>
                </div>
                <div id="FecRango" runat="server" style="display:none" enableviewstate="false">
                    <asp:Label ID="Lbl_dsdFec" runat="server">Desde:</asp:Label>
                    <asp:TextBox ID="Txt_FecDsd" runat="server"></asp:TextBox>
                    <asp:Button ID="btn_calndDsd" runat="server" Text="..." />
                    <asp:Label ID="lbl_hstFec" runat="server">Hasta:</asp:Label>
                    <asp:TextBox ID="Txt_FecHst" runat="server"></asp:TextBox>
                    <asp:Button ID="btn_calndHst" runat="server" Text="..." />
                    <asp:Calendar ID="calndr_conc" runat="server"></asp:Calendar>
                </div>
            </asp:Panel>
            <asp:Panel ID="pnl_divIata" runat="server">
                <asp:Label ID="lbl_iata" runat="server">IATA:</asp:Label>
                <asp:DropDownList ID="lst_iata" runat="server"></asp:DropDownList>
            </asp:Panel>
            <asp:Button ID="btn_conc" runat="server" Text="Conciliar" />
        </asp:Panel>
        <uc:ctrFooter ID="ctrFooterId" runat="server" />
    </form>
</body>
</html>
