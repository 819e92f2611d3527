<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctrFormConfig.ascx.vb" Inherits="SOLRENOR.ctrFormConfig" %>
<div><h2>Configuración</h2></div>
