<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ApproveList.aspx.vb" Inherits="RenteVia.ApproveList" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel5" runat="server"><ContentTemplate>
        <asp:RadioButton ID="rbMyProcessing" runat="server" GroupName="Scope" AutoPostBack="true" Text="My processing" />
        <asp:RadioButton ID="rbAll" runat="server" GroupName="Scope" AutoPostBack="true" Text="All" />
        <div id="divStatus" runat="server">Stage <asp:DropDownList ID="DDLStatus" runat="server" AutoPostBack="true" /></div>
        <asp:LinkButton ID="lnkRefresh" runat="server" Text="Refresh" />
        <asp:GridView ID="GridViewStatus" runat="server" AutoGenerateColumns="False" OnRowCommand="GvList_RowCommand">
            <Columns>
                <asp:BoundField DataField="emp_id" HeaderText="ID" />
                <asp:BoundField DataField="name_en" HeaderText="Name" />
                <asp:BoundField DataField="department" HeaderText="Department" />
                <asp:BoundField DataField="section" HeaderText="Section" />
                <asp:BoundField DataField="position" HeaderText="Position" />
                <asp:BoundField DataField="Qualification" HeaderText="Qualification" />
                <asp:BoundField DataField="job_id" HeaderText="Job" />
                <asp:BoundField DataField="step_id" HeaderText="Step" />
                <asp:BoundField DataField="year" HeaderText="Year" />
                <asp:BoundField DataField="Next_Process" HeaderText="Status" />
                <asp:TemplateField><ItemTemplate>
                    <asp:LinkButton ID="LnkView" runat="server" Text="View" CommandName="ViewApprove"
                        CommandArgument='<%# Eval("emp_id") & "," & Eval("div_id") & "," & Eval("Step") & "," & Eval("year") %>' />
                </ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
