<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="inicio.aspx.vb" Inherits="SOLRENOR.inicio" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<%@ Register Src="~/ctrFooter.ascx" TagPrefix="uc" TagName="ctrFooter" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Inicio</title></head>
<body>
    <form id="msform" runat="server">
        <uc:ctrMnuComun ID="ctrMnuCmnId" runat="server" />
        <h1>Bienvenido a SOLRENOR</h1>
        <uc:ctrFooter ID="ctrFooterId" runat="server" />
    </form>
</body>
</html>
