<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Policy.aspx.vb" Inherits="RenteVia.Policy" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="LinkLongTerm" runat="server" Text="Long-term target" />
        <asp:LinkButton ID="LinkAnnual" runat="server" Text="Annual policy" />
        <asp:LinkButton ID="LinkTarget" runat="server" Text="Target by job and step" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <div id="divDiv" runat="server"><asp:Label ID="Label1" runat="server" Text="Division" /> <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" /></div>
        <div id="divDept" runat="server"><asp:Label ID="Label2" runat="server" Text="Department" /> <asp:DropDownList ID="DDLdept" runat="server" /></div>
        <asp:LinkButton ID="lnkGo" runat="server" Text="Go" />
        <rsweb:ReportViewer ID="ReportViewer1" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
