<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ApproveList.aspx.vb" Inherits="RenteVia.ApproveList" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel5" runat="server"><ContentTemplate>
        <asp:RadioButton ID="rbMyProcessing" runat="server" GroupName="G" AutoPostBack="true" Text="rbMyProcessing" />
        <asp:RadioButton ID="rbAll" runat="server" GroupName="G" AutoPostBack="true" Text="rbAll" />
        <span id="divStatus" runat="server"></span>
        <asp:DropDownList ID="DDLStatus" runat="server" AutoPostBack="true" />
        <asp:LinkButton ID="lnkRefresh" runat="server" Text="lnkRefresh" />
        <asp:GridView ID="GridViewStatus" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
