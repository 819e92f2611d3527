<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="login.aspx.vb" Inherits="SOLRENOR.login" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Ingreso</title></head>
<body>
    <form id="frm_login" runat="server">
        <h3>Ingreso al Sistema</h3>
        <asp:Label ID="lbl_cedula" runat="server" AssociatedControlID="txt_cedula">Cédula:</asp:Label>
        <asp:TextBox ID="txt_cedula" runat="server"></asp:TextBox><br />
        <asp:Label ID="lbl_clave" runat="server" AssociatedControlID="txt_clave">Clave:</asp:Label>
        <asp:TextBox ID="txt_clave" runat="server" TextMode="Password"></asp:TextBox><br />
        <asp:Button ID="btn_ingresar" runat="server" Text="Ingresar" />
        <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </form>
</body>
</html>
