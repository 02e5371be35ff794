<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Approve.aspx.vb" Inherits="RenteVia.Approve" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
        <asp:LinkButton ID="btnBack" runat="server" Text="Back" />
        <span id="NoRecord" runat="server"></span>
        <div>empid: <span id="lbempid" runat="server"></span></div>
        <div>name: <span id="lbname" runat="server"></span></div>
        <div>Position: <span id="lbPosition" runat="server"></span></div>
        <div>Qualify: <span id="lbQualify" runat="server"></span></div>
        <div>Div: <span id="lbDiv" runat="server"></span></div>
        <div>Dept: <span id="lbDept" runat="server"></span></div>
        <div>Section: <span id="lbSection" runat="server"></span></div>
        <div>Job: <span id="lbJob" runat="server"></span></div>
        <div>Step: <span id="lbStep" runat="server"></span></div>
        <div>Score: <span id="lbScore" runat="server"></span></div>
        <div>Grade: <span id="lbGrade" runat="server"></span></div>
        <div>GradeNext: <span id="lbGradeNext" runat="server"></span></div>
        <div>ScoreMain: <span id="lbScoreMain" runat="server"></span></div>
        <div>ObjTestPer: <span id="lbObjTestPer" runat="server"></span></div>
        <div>ObjTest: <span id="lbObjTest" runat="server"></span></div>
        <div>InterviewPer: <span id="lbInterviewPer" runat="server"></span></div>
        <div>Interview: <span id="lbInterview" runat="server"></span></div>
    <table>
        <tr><td><span id="lbYear1" runat="server"></span></td><td><span id="lbStep1" runat="server"></span></td><td><span id="lbGrade1" runat="server"></span></td><td><span id="lbLevel1" runat="server"></span></td><td><span id="lbPosition1" runat="server"></span></td></tr>
        <tr><td><span id="lbYear2" runat="server"></span></td><td><span id="lbStep2" runat="server"></span></td><td><span id="lbGrade2" runat="server"></span></td><td><span id="lbLevel2" runat="server"></span></td><td><span id="lbPosition2" runat="server"></span></td></tr>
        <tr><td><span id="lbYear3" runat="server"></span></td><td><span id="lbStep3" runat="server"></span></td><td><span id="lbGrade3" runat="server"></span></td><td><span id="lbLevel3" runat="server"></span></td><td><span id="lbPosition3" runat="server"></span></td></tr>
        <tr><td><span id="lbYear4" runat="server"></span></td><td><span id="lbStep4" runat="server"></span></td><td><span id="lbGrade4" runat="server"></span></td><td><span id="lbLevel4" runat="server"></span></td><td><span id="lbPosition4" runat="server"></span></td></tr>
        <tr><td><span id="lbYear5" runat="server"></span></td><td><span id="lbStep5" runat="server"></span></td><td><span id="lbGrade5" runat="server"></span></td><td><span id="lbLevel5" runat="server"></span></td><td><span id="lbPosition5" runat="server"></span></td></tr>
    </table>
    <asp:UpdatePanel ID="UpdatePanel5" runat="server"><ContentTemplate>
        <asp:GridView ID="GvSpecial" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:GridView ID="GvMethod" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
        <asp:GridView ID="GvInterview" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="Group_topic" HeaderText="Group" />
                <asp:BoundField DataField="Assessment_topic" HeaderText="Topic" />
                <asp:BoundField DataField="score" HeaderText="Score" />
            </Columns>
        </asp:GridView>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel0" runat="server"><ContentTemplate>
        <div id="divGroupSubmit" runat="server">
        <asp:RadioButton ID="RdApprove" runat="server" GroupName="Decision" AutoPostBack="true" Text="Approve" />
        <asp:RadioButton ID="RdReject" runat="server" GroupName="Decision" AutoPostBack="true" Text="Reject" />
        <div id="dvEmpNext" runat="server">
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" OnRowDeleting="GridView1_RowDeleting">
            <Columns>
                <asp:BoundField DataField="name_en" HeaderText="Next approver" />
                <asp:BoundField DataField="section" HeaderText="Section" />
                <asp:BoundField DataField="Position" HeaderText="Position" />
                <asp:BoundField DataField="email_new" HeaderText="Email" />
                <asp:CommandField ShowDeleteButton="true" />
            </Columns>
        </asp:GridView>
        </div>
        <input type="text" id="txtComment" runat="server" />
        <asp:Button ID="BtnSubmit" runat="server" Text="Submit" />
        <div id="dvEmpSearch" runat="server">
        <asp:Label ID="Lb1" runat="server" Text="Search" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:LinkButton ID="LnkFill" runat="server" Text="Find" />
        <asp:LinkButton ID="lnkRefresh" runat="server" Text="Refresh" />
        <asp:GridView ID="GVEmp" runat="server" AutoGenerateColumns="False" DataKeyNames="emp_ID" OnRowCommand="GVEmp_RowCommand">
            <Columns>
                <asp:ButtonField CommandName="Add" Text="Add" />
                <asp:BoundField DataField="name_en" HeaderText="Name" />
                <asp:BoundField DataField="section" HeaderText="Section" />
                <asp:BoundField DataField="position" HeaderText="Position" />
                <asp:BoundField DataField="email_new" HeaderText="Email" />
            </Columns>
        </asp:GridView>
        </div>
        <asp:Button ID="BtnSend" runat="server" Text="Send" style="display:none" />
        </div>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel4" runat="server"><ContentTemplate>
        <asp:GridView ID="GridViewStatus" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="Process" HeaderText="Process" />
                <asp:BoundField DataField="Name" HeaderText="Name" />
                <asp:BoundField DataField="position" HeaderText="Position" />
                <asp:BoundField DataField="Action" HeaderText="Status" />
                <asp:BoundField DataField="time" HeaderText="Time" />
            </Columns>
        </asp:GridView>
        <asp:Label ID="LbErr" runat="server" />
        <asp:Label ID="LbMyEmp" runat="server" />
        <asp:Label ID="LbMyDiv" runat="server" />
        <asp:Label ID="LbiStep" runat="server" />
        <asp:Label ID="LbAppYear" runat="server" />
        <asp:CheckBox ID="ChckNew" runat="server" style="display:none" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
        <asp:Button ID="BtnReCall" runat="server" Text="Recall" />
        <asp:Button ID="BtnDelete" runat="server" Text="Delete" style="display:none" />
    </ContentTemplate></asp:UpdatePanel>
    <script type="text/javascript">
        function confirmAction() {
            if (confirm('Send this form?')) { document.getElementById('<%= BtnSend.ClientID %>').click(); }
        }
        function confirmActionDel() {
            if (confirm('Recall this request?')) { document.getElementById('<%= BtnDelete.ClientID %>').click(); }
        }
    </script>
</asp:Content>
