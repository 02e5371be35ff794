<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Report_Activity.aspx.vb" Inherits="RenteVia.ReportActivity" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkCourse" runat="server" Text="lnkCourse" />
        <asp:LinkButton ID="lnkActivity" runat="server" Text="lnkActivity" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:Panel ID="Panel1" runat="server">&nbsp;</asp:Panel>
        <asp:Label ID="Label1" runat="server" />
        <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" />
        <span id="DivYear" runat="server"></span>
        <asp:Label ID="Label9" runat="server" />
        <asp:DropDownList ID="DDLYear" runat="server" />
        <asp:LinkButton ID="lnkGo" runat="server" Text="lnkGo" />
        <span id="DivCourse" runat="server"></span>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
        <asp:GridView ID="gvCourse" runat="server" />
        <span id="DivActivity" runat="server"></span>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
        <asp:GridView ID="gvActivity" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
