<%@ Application Codebehind="Global.asax.vb" Inherits="RenteVia.Global_asax" Language="vb" %>
