<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BSP.aspx.vb" Inherits="SOLRENOR.test" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - BSP</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Button ID="Button1" runat="server" Text="Generar libro" />
        <asp:Label ID="Label1" runat="server"></asp:Label>
    </form>
</body>
</html>
