<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctrFooter.ascx.vb" Inherits="SOLRENOR.ctrFooter" %>
<div>SOLRENOR - Conciliación y Reportes</div>
