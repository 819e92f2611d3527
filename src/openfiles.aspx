<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="openfiles.aspx.vb" Inherits="SOLRENOR.openfiles" %>
<!DOCTYPE html>
<html>
<head><title>SOLRENOR - Archivos</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Archivos</h1>
    </form>
</body>
</html>
