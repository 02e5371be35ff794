<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Policy.aspx.vb" Inherits="RenteVia.Policy" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="LinkLongTerm" runat="server" Text="LinkLongTerm" />
        <asp:LinkButton ID="LinkAnnual" runat="server" Text="LinkAnnual" />
        <asp:LinkButton ID="LinkTarget" runat="server" Text="LinkTarget" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <span id="divDiv" runat="server"></span>
        <asp:Label ID="Label1" runat="server" />
        <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" />
        <span id="divDept" runat="server"></span>
        <asp:Label ID="Label2" runat="server" />
        <asp:DropDownList ID="DDLdept" runat="server" />
        <asp:LinkButton ID="lnkGo" runat="server" Text="lnkGo" />
        <rsweb:ReportViewer ID="ReportViewer1" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
