<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="config_users.aspx.vb" Inherits="SOLRENOR.config_users" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<%@ Register Src="~/ctrFormConfig.ascx" TagPrefix="uc" TagName="ctrFormConfig" %>
<%@ Register Src="~/ctrFooter.ascx" TagPrefix="uc" TagName="ctrFooter" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Usuarios</title></head>
<body>
    <form id="msform" runat="server">
        <uc:ctrMnuComun ID="ctrMnuCmnId" runat="server" />
        <uc:ctrFormConfig ID="ctrformcfig" runat="server" />
        <h3>Listado de Usuarios</h3>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="false">
            <Columns>
                <asp:BoundField DataField="int_cedula" HeaderText="Cédula" />
                <asp:BoundField DataField="str_user" HeaderText="Usuario" />
                <asp:BoundField DataField="Nombre" HeaderText="Nombre" />
                <asp:BoundField DataField="str_correo" HeaderText="Correo" />
                <asp:BoundField DataField="str_rol" HeaderText="Rol" />
                <asp:BoundField DataField="dt_fecha" HeaderText="Fecha" />
            </Columns>
        </asp:GridView>
        <uc:ctrFooter ID="ctrFooterId" runat="server" />
    </form>
</body>
</html>
