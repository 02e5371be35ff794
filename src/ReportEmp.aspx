<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ReportEmp.aspx.vb" Inherits="RenteVia.ReportEmp" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkPerAssessment" runat="server" Text="Personal assessment" />
        <asp:LinkButton ID="lnkPerAssessmentF" runat="server" Text="Assessment form" />
        <asp:LinkButton ID="lnk270360" runat="server" Text="270/360" />
        <asp:LinkButton ID="lnkULHRD" runat="server" Text="UL-HRD" />
        <asp:LinkButton ID="lnkMyReport1" runat="server" Text="History of answers" />
        <asp:LinkButton ID="lnkMyReport2" runat="server" Text="History of grades" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:HiddenField ID="HdfStep" runat="server" />
        <asp:HiddenField ID="HdfJob" runat="server" />
        <asp:Panel ID="Panel1" runat="server">
            <asp:LinkButton ID="LnkSearch" runat="server" Text="Search employee" />
            <div id="DivDiv" runat="server"><asp:Label ID="Label1" runat="server" Text="Division" /> <asp:Label ID="LbDiv" runat="server" /></div>
            <div id="DivDept" runat="server"><asp:Label ID="Label2" runat="server" Text="Department" /> <asp:Label ID="LbDept" runat="server" /></div>
            <div id="DivSection" runat="server"><asp:Label ID="Label3" runat="server" Text="Section" /> <asp:Label ID="LbSec" runat="server" /></div>
            <div id="DivName" runat="server"><asp:Label ID="LbEmpID" runat="server" /> <asp:Label ID="LbEmpName" runat="server" /></div>
            <div id="DivPass" runat="server"><input type="radio" id="radPass" name="Result" runat="server" /> Pass</div>
            <div id="DivNoPass" runat="server"><input type="radio" id="radNo" name="Result" runat="server" /> No pass</div>
            <div id="DivPassNoPassDetail" runat="server"><input type="checkbox" id="ChkDetail" runat="server" /> Detail</div>
            <div id="DivYear" runat="server"><asp:Label ID="Label9" runat="server" Text="Year" /> <asp:DropDownList ID="DDLYear" runat="server" /></div>
            <div id="DivView" runat="server"><asp:LinkButton ID="lnkGo" runat="server" Text="Go" /></div>
        </asp:Panel>
        <div id="divGV" runat="server">
            <asp:Label ID="Label4" runat="server" Text="Division" /> <asp:DropDownList ID="DDLdiv" runat="server" />
            <asp:Label ID="Lb1" runat="server" Text="Search" /> <asp:TextBox ID="txtSearch" runat="server" AutoPostBack="true" />
            <asp:LinkButton ID="LnkFill" runat="server" Text="Find" />
            <asp:GridView ID="GVEmp" runat="server" AutoGenerateColumns="False">
                <Columns>
                    <asp:TemplateField><ItemTemplate>
                        <asp:LinkButton ID="LinkSelect" runat="server" Text="Select" OnClick="LinkSelect_Click" />
                    </ItemTemplate></asp:TemplateField>
                    <asp:BoundField DataField="emp_ID" HeaderText="ID" />
                    <asp:BoundField DataField="name_en" HeaderText="Name" />
                    <asp:BoundField DataField="position" HeaderText="Position" />
                    <asp:BoundField DataField="division" HeaderText="Division" />
                    <asp:BoundField DataField="department" HeaderText="Department" />
                    <asp:BoundField DataField="section" HeaderText="Section" />
                    <asp:BoundField DataField="step_id" HeaderText="Step" />
                    <asp:BoundField DataField="job_id" HeaderText="Job" />
                </Columns>
            </asp:GridView>
        </div>
        <div id="DivValidate" runat="server"></div>
        <div id="DivReport" runat="server"><rsweb:ReportViewer ID="ReportViewer1" runat="server" /></div>
    </ContentTemplate></asp:UpdatePanel>
    <script type="text/javascript">
        function clickFill() { __doPostBack('<%= LnkFill.UniqueID %>', ''); }
    </script>
</asp:Content>
