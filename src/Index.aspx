<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Index.aspx.vb" Inherits="RenteVia.Index" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <p>Choose a page from the menu.</p>
</asp:Content>
