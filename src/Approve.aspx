<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Approve.aspx.vb" Inherits="RenteVia.Approve" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
        <asp:LinkButton ID="btnBack" runat="server" Text="btnBack" />
        <span id="NoRecord" runat="server"></span>
        <span id="lbempid" runat="server"></span>
        <span id="lbname" runat="server"></span>
        <span id="lbPosition" runat="server"></span>
        <span id="lbQualify" runat="server"></span>
        <span id="lbDiv" runat="server"></span>
        <span id="lbDept" runat="server"></span>
        <span id="lbSection" runat="server"></span>
        <span id="lbJob" runat="server"></span>
        <span id="lbStep" runat="server"></span>
        <span id="lbScore" runat="server"></span>
        <span id="lbGrade" runat="server"></span>
        <span id="lbGradeNext" runat="server"></span>
        <span id="lbScoreMain" runat="server"></span>
    <asp:UpdatePanel ID="UpdatePanel5" runat="server"><ContentTemplate>
        <asp:GridView ID="GvSpecial" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:GridView ID="GvMethod" runat="server" />
        <span id="lbObjTestPer" runat="server"></span>
        <span id="lbObjTest" runat="server"></span>
        <span id="lbInterviewPer" runat="server"></span>
        <span id="lbInterview" runat="server"></span>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
        <asp:GridView ID="GvInterview" runat="server" />
        <span id="lbYear1" runat="server"></span>
        <span id="lbStep1" runat="server"></span>
        <span id="lbGrade1" runat="server"></span>
        <span id="lbLevel1" runat="server"></span>
        <span id="lbPosition1" runat="server"></span>
        <span id="lbYear2" runat="server"></span>
        <span id="lbStep2" runat="server"></span>
        <span id="lbGrade2" runat="server"></span>
        <span id="lbLevel2" runat="server"></span>
        <span id="lbPosition2" runat="server"></span>
        <span id="lbYear3" runat="server"></span>
        <span id="lbStep3" runat="server"></span>
        <span id="lbGrade3" runat="server"></span>
        <span id="lbLevel3" runat="server"></span>
        <span id="lbPosition3" runat="server"></span>
        <span id="lbYear4" runat="server"></span>
        <span id="lbStep4" runat="server"></span>
        <span id="lbGrade4" runat="server"></span>
        <span id="lbLevel4" runat="server"></span>
        <span id="lbPosition4" runat="server"></span>
        <span id="lbYear5" runat="server"></span>
        <span id="lbStep5" runat="server"></span>
        <span id="lbGrade5" runat="server"></span>
        <span id="lbLevel5" runat="server"></span>
        <span id="lbPosition5" runat="server"></span>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel0" runat="server"><ContentTemplate>
        <span id="divGroupSubmit" runat="server"></span>
        <asp:RadioButton ID="RdApprove" runat="server" GroupName="G" AutoPostBack="true" Text="RdApprove" />
        <asp:RadioButton ID="RdReject" runat="server" GroupName="G" AutoPostBack="true" Text="RdReject" />
        <span id="dvEmpNext" runat="server"></span>
        <asp:GridView ID="GridView1" runat="server" />
        <input type="text" id="txtComment" runat="server" />
        <asp:Button ID="BtnSubmit" runat="server" Text="BtnSubmit" />
        <span id="dvEmpSearch" runat="server"></span>
        <asp:Label ID="Lb1" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:LinkButton ID="LnkFill" runat="server" Text="LnkFill" />
        <asp:LinkButton ID="lnkRefresh" runat="server" Text="lnkRefresh" />
        <asp:GridView ID="GVEmp" runat="server" />
        <asp:Button ID="BtnSend" runat="server" Text="BtnSend" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel4" runat="server"><ContentTemplate>
        <asp:GridView ID="GridViewStatus" runat="server" />
        <asp:Label ID="LbErr" runat="server" />
        <asp:Label ID="LbMyEmp" runat="server" />
        <asp:Label ID="LbMyDiv" runat="server" />
        <asp:Label ID="LbiStep" runat="server" />
        <asp:Label ID="LbAppYear" runat="server" />
        <asp:CheckBox ID="ChckNew" runat="server" Text="ChckNew" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
        <asp:Button ID="BtnReCall" runat="server" Text="BtnReCall" />
        <asp:Button ID="BtnDelete" runat="server" Text="BtnDelete" />
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
