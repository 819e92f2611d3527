<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctrSubMnu_Concil.ascx.vb" Inherits="SOLRENOR.ctrSubMnu_Concil" %>
<div><h2>Conciliación BSP</h2></div>
