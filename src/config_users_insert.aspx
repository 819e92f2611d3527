<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="config_users_insert.aspx.vb" Inherits="SOLRENOR.config_users_insert" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<%@ Register Src="~/ctrFooter.ascx" TagPrefix="uc" TagName="ctrFooter" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Nuevo Usuario</title></head>
<body>
    <form id="form1" runat="server">
        <uc:ctrMnuComun ID="ctrMnuCmnId" runat="server" />
        <asp:Panel ID="pnlReg_user" runat="server">
            <h3>Nuevo Usuario</h3>
            <asp:Panel ID="pnl_adduser" runat="server">
                <asp:Label ID="lbluser" runat="server" AssociatedControlID="txtuser">Usuario:</asp:Label>
                <asp:TextBox ID="txtuser" runat="server"></asp:TextBox><br />
                <asp:Label ID="lblpass" runat="server" AssociatedControlID="txtpass">Clave:</asp:Label>
                <asp:TextBox ID="txtpass" runat="server" TextMode="Password"></asp:TextBox><br />
                <asp:Label ID="lblrol" runat="server" AssociatedControlID="lst_Rol">Rol:</asp:Label>
                <asp:DropDownList ID="lst_Rol" runat="server"></asp:DropDownList><br />
            </asp:Panel>
            <asp:Button ID="btnSave" runat="server" Text="Guardar" />
            <asp:Button ID="btnrefresh" runat="server" Text="Limpiar" />
        </asp:Panel>
        <uc:ctrFooter ID="ctrFooterId" runat="server" />
    </form>
</body>
</html>
