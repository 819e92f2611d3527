<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Configuraci_n.aspx.vb" Inherits="SOLRENOR.Configuración" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Configuración</title></head>
<body>
    <form id="frm_ConfigId" runat="server">
        <uc:ctrMnuComun ID="ctrMnucmnId" runat="server" />
        <asp:LinkButton ID="lnk_PnlConfig" runat="server">Configuración</asp:LinkButton>
        <div id="Div1" runat="server">
            <div id="pnl_opc_Gral" runat="server">
                <asp:LinkButton ID="lnkUser" runat="server">Usuarios</asp:LinkButton>
                <asp:LinkButton ID="lnkRol" runat="server">Roles</asp:LinkButton>
            </div>
            <div id="pnl_opc_User" runat="server">
                <asp:LinkButton ID="lnk_Nvo_User" runat="server" PostBackUrl="~/config_users_insert.aspx">Nuevo Usuario</asp:LinkButton>
                <asp:LinkButton ID="lnk_List_User" runat="server" PostBackUrl="~/config_users.aspx">Listado de Usuarios</asp:LinkButton>
            </div>
        </div>
    </form>
</body>
</html>
