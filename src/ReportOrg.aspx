<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ReportOrg.aspx.vb" Inherits="RenteVia.ReportOrg" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkTarget" runat="server" Text="lnkTarget" />
        <asp:LinkButton ID="lnkUpgrade" runat="server" Text="lnkUpgrade" />
        <asp:LinkButton ID="lnkSubject" runat="server" Text="lnkSubject" />
        <asp:LinkButton ID="lnkSubtask" runat="server" Text="lnkSubtask" />
        <asp:LinkButton ID="lnkGrade" runat="server" Text="lnkGrade" />
        <asp:LinkButton ID="lnkTop" runat="server" Text="lnkTop" />
        <asp:LinkButton ID="lnkSpecial" runat="server" Text="lnkSpecial" />
        <asp:LinkButton ID="lnk270360" runat="server" Text="lnk270360" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:Panel ID="Panel1" runat="server">&nbsp;</asp:Panel>
        <asp:Label ID="Label1" runat="server" />
        <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" />
        <asp:Label ID="Label2" runat="server" />
        <asp:DropDownList ID="DDLdept" runat="server" AutoPostBack="true" />
        <span id="DivSection" runat="server"></span>
        <asp:Label ID="Label3" runat="server" />
        <asp:DropDownList ID="DDLSection" runat="server" />
        <span id="DivDeptSection" runat="server"></span>
        <input type="radio" id="RadDeptSection" runat="server" />
        <span id="DivJob" runat="server"></span>
        <input type="radio" id="radJob" runat="server" />
        <span id="DivStep" runat="server"></span>
        <input type="radio" id="radStep" runat="server" />
        <span id="DivJobList" runat="server"></span>
        <asp:Label ID="Label4" runat="server" />
        <asp:DropDownList ID="DDLJob" runat="server" />
        <span id="DivStepList" runat="server"></span>
        <asp:Label ID="Label5" runat="server" />
        <asp:DropDownList ID="DDLStep" runat="server" />
        <span id="DivSubject" runat="server"></span>
        <input type="radio" id="RadTable" runat="server" />
        <span id="DivRadChart" runat="server"></span>
        <input type="radio" id="RadChart" runat="server" />
        <span id="DivGrade" runat="server"></span>
        <asp:Label ID="Label6" runat="server" />
        <asp:DropDownList ID="DDLGrade" runat="server" />
        <span id="DivStep2" runat="server"></span>
        <asp:Label ID="Label7" runat="server" />
        <asp:DropDownList ID="DDLStep2" runat="server" />
        <span id="DivTop" runat="server"></span>
        <asp:Label ID="Label8" runat="server" />
        <asp:DropDownList ID="DDLTop" runat="server" />
        <span id="DivYear" runat="server"></span>
        <asp:Label ID="Label9" runat="server" />
        <asp:DropDownList ID="DDLYear" runat="server" />
        <asp:LinkButton ID="lnkGo" runat="server" Text="lnkGo" />
        <span id="DivReport" runat="server"></span>
        <rsweb:ReportViewer ID="ReportViewer1" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
