<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Config.aspx.vb" Inherits="SOLRENOR.Config" %>
<%@ Register Src="~/ctrMnuComun.ascx" TagPrefix="uc" TagName="ctrMnuComun" %>
<%@ Register Src="~/ctrFormConfig.ascx" TagPrefix="uc" TagName="ctrFormConfig" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Configuración</title></head>
<body>
    <form id="msform" runat="server">
        <uc:ctrMnuComun ID="ctrMnuCmnId" runat="server" />
        <uc:ctrFormConfig ID="ctrformcfig" runat="server" />
    </form>
</body>
</html>
