<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="AssessmentList.aspx.vb" Inherits="RenteVia.AssessmentList" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkRefresh" runat="server" Text="Refresh" />
        <asp:LinkButton ID="btn1" runat="server" Text="Self-assessment" />
        <asp:Label ID="LbUpdate1" runat="server" Text="Not updated" />
        <asp:LinkButton ID="btn2" runat="server" Text="Objective test and interview" />
        <asp:Label ID="LbUpdate2" runat="server" Text="Not updated" />
        <asp:Panel ID="PnRequest" runat="server">Request</asp:Panel>
        <asp:Panel ID="PnVerify" runat="server">Verify</asp:Panel>
        <asp:Panel ID="PnApprove" runat="server">Approve</asp:Panel>
        <asp:Button ID="BtnRequest" runat="server" Text="Request" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
