<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ReportEmp.aspx.vb" Inherits="RenteVia.ReportEmp" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkPerAssessment" runat="server" Text="lnkPerAssessment" />
        <asp:LinkButton ID="lnkPerAssessmentF" runat="server" Text="lnkPerAssessmentF" />
        <asp:LinkButton ID="lnk270360" runat="server" Text="lnk270360" />
        <asp:LinkButton ID="lnkULHRD" runat="server" Text="lnkULHRD" />
        <asp:LinkButton ID="lnkMyReport1" runat="server" Text="lnkMyReport1" />
        <asp:LinkButton ID="lnkMyReport2" runat="server" Text="lnkMyReport2" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:HiddenField ID="HdfStep" runat="server" />
        <asp:HiddenField ID="HdfJob" runat="server" />
        <asp:Panel ID="Panel1" runat="server">&nbsp;</asp:Panel>
        <asp:LinkButton ID="LnkSearch" runat="server" Text="LnkSearch" />
        <span id="DivDiv" runat="server"></span>
        <asp:Label ID="Label1" runat="server" />
        <asp:Label ID="LbDiv" runat="server" />
        <span id="DivDept" runat="server"></span>
        <asp:Label ID="Label2" runat="server" />
        <asp:Label ID="LbDept" runat="server" />
        <span id="DivSection" runat="server"></span>
        <asp:Label ID="Label3" runat="server" />
        <asp:Label ID="LbSec" runat="server" />
        <span id="DivName" runat="server"></span>
        <asp:Label ID="LbEmpID" runat="server" />
        <asp:Label ID="LbEmpName" runat="server" />
        <span id="DivPass" runat="server"></span>
        <input type="radio" id="radPass" runat="server" />
        <span id="DivNoPass" runat="server"></span>
        <input type="radio" id="radNo" runat="server" />
        <span id="DivPassNoPassDetail" runat="server"></span>
        <input type="checkbox" id="ChkDetail" runat="server" />
        <span id="DivYear" runat="server"></span>
        <asp:Label ID="Label9" runat="server" />
        <asp:DropDownList ID="DDLYear" runat="server" />
        <span id="DivView" runat="server"></span>
        <asp:LinkButton ID="lnkGo" runat="server" Text="lnkGo" />
        <span id="divGV" runat="server"></span>
        <asp:Label ID="Label4" runat="server" />
        <asp:DropDownList ID="DDLdiv" runat="server" />
        <asp:Label ID="Lb1" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" AutoPostBack="true" />
        <asp:LinkButton ID="LnkFill" runat="server" Text="LnkFill" />
        <asp:GridView ID="GVEmp" runat="server" />
        <span id="DivValidate" runat="server"></span>
        <span id="DivReport" runat="server"></span>
        <rsweb:ReportViewer ID="ReportViewer1" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
