<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" CodeBehind="Assessment.aspx.vb" Inherits="RenteVia.Assessment" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>RenteVia</title>
<script type="text/javascript">
    function restoreScrollPosition() { }
</script>
</head>
<body>
<form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel7" runat="server"><ContentTemplate>
        <asp:Label ID="Label6" runat="server" />
        <asp:Button ID="BtnSendApprove" runat="server" Text="BtnSendApprove" />
        <asp:Button ID="BtnSave" runat="server" Text="Save" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel5" runat="server"><ContentTemplate>
        <asp:Label ID="LbLastUpdate" runat="server" />
        <span id="lbempid" runat="server"></span>
        <span id="lbname" runat="server"></span>
        <span id="lbPosition" runat="server"></span>
        <span id="lbQualify" runat="server"></span>
        <span id="lbDiv" runat="server"></span>
        <span id="lbDept" runat="server"></span>
        <span id="lbSection" runat="server"></span>
        <span id="lbJob" runat="server"></span>
        <asp:DropDownList ID="DDLJob" runat="server" AutoPostBack="true" />
        <span id="lbStep" runat="server"></span>
        <asp:DropDownList ID="DDLStep" runat="server" AutoPostBack="true" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel4" runat="server" UpdateMode="Conditional"><ContentTemplate>
        <asp:Label ID="LbYearT" runat="server" />
        <asp:Label ID="LbYear" runat="server" />
        <asp:Label ID="Label1" runat="server" />
        <asp:Label ID="lbTestOK" runat="server" />
        <asp:Label ID="Label3" runat="server" />
        <asp:Label ID="lbTTL" runat="server" />
        <asp:Label ID="Label2" runat="server" />
        <asp:Label ID="tsMainOK" runat="server" />
        <asp:Label ID="Label5" runat="server" />
        <asp:Label ID="tsMainAll" runat="server" />
        <asp:Label ID="Label4" runat="server" />
        <asp:Label ID="tsGrade" runat="server" />
        <asp:Label ID="TsCriGade" runat="server" />
        <asp:Label ID="Label7" runat="server" />
        <asp:Label ID="lbFilter" runat="server" />
        <asp:Label ID="Label8" runat="server" />
        <asp:Label ID="lbTestOKFilter" runat="server" />
        <asp:TextBox ID="TxtSearch" runat="server" />
        <asp:LinkButton ID="BtnSearch" runat="server" Text="Search" />
        <asp:GridView ID="GvEva" runat="server" AutoGenerateColumns="False" DataKeyNames="question_id" OnRowDataBound="GvEva_RowDataBound" OnRowCommand="GvEva_RowCommand">
            <Columns>
                <asp:BoundField DataField="subject_id" HeaderText="Subject" />
                <asp:BoundField DataField="question" HeaderText="Question" />
                <asp:BoundField DataField="pdca" HeaderText="PDCA" />
                <asp:TemplateField HeaderText="Method"><ItemTemplate>
                    <asp:DropDownList ID="DDLReason" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDLReason_SelectedIndexChanged" />
                </ItemTemplate></asp:TemplateField>
                <asp:TemplateField><ItemTemplate>
                    <asp:LinkButton ID="LnkReset" runat="server" Text="Reset" CommandName="ResetReason" CommandArgument="<%# CType(Container, GridViewRow).RowIndex %>" />
                </ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel6" runat="server" UpdateMode="Conditional"><ContentTemplate>
        <span id="Span2" runat="server"></span>
        <asp:Label ID="lbGrade" runat="server" />
        <span id="Span1" runat="server"></span>
        <asp:DropDownList ID="DDLGradeNext" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
        <asp:GridView ID="GvUpgrade" runat="server" AutoGenerateColumns="False" DataKeyNames="f_method_id" OnRowDataBound="GvUpgrade_RowDataBound">
            <Columns>
                <asp:BoundField DataField="f_method_name" HeaderText="Method" />
                <asp:TemplateField HeaderText="Weight"><ItemTemplate>
                    <asp:DropDownList ID="DDLRatio" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDLRatio_SelectedIndexChanged" />
                </ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
        <asp:GridView ID="GvSpecial" runat="server" AutoGenerateColumns="False" OnRowDeleting="GvSpecial_RowDeleting">
            <Columns>
                <asp:BoundField DataField="special_name" HeaderText="Special ability" />
                <asp:CommandField ShowDeleteButton="true" />
            </Columns>
        </asp:GridView>
        <asp:DropDownList ID="DDLSpecial" runat="server" />
        <asp:LinkButton ID="BtnAddRowSpecial" runat="server" Text="Add" />
        <asp:TextBox ID="Txt_GeneralRec" runat="server" />
        <asp:TextBox ID="Txt_RecordManeger" runat="server" />
        <asp:TextBox ID="Txt_RecordCommittee" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:TextBox ID="Txt_Year1" runat="server" />
        <asp:DropDownList ID="DDLStep1" runat="server" />
        <asp:DropDownList ID="DDLGrade1" runat="server" />
        <asp:DropDownList ID="DDLQua1" runat="server" />
        <asp:DropDownList ID="DDLPos1" runat="server" />
        <asp:TextBox ID="Txt_Year2" runat="server" />
        <asp:DropDownList ID="DDLStep2" runat="server" />
        <asp:DropDownList ID="DDLGrade2" runat="server" />
        <asp:DropDownList ID="DDLQua2" runat="server" />
        <asp:DropDownList ID="DDLPos2" runat="server" />
        <asp:TextBox ID="Txt_Year3" runat="server" />
        <asp:DropDownList ID="DDLStep3" runat="server" />
        <asp:DropDownList ID="DDLGrade3" runat="server" />
        <asp:DropDownList ID="DDLQua3" runat="server" />
        <asp:DropDownList ID="DDLPos3" runat="server" />
        <asp:TextBox ID="Txt_Year4" runat="server" />
        <asp:DropDownList ID="DDLStep4" runat="server" />
        <asp:DropDownList ID="DDLGrade4" runat="server" />
        <asp:DropDownList ID="DDLQua4" runat="server" />
        <asp:DropDownList ID="DDLPos4" runat="server" />
        <asp:TextBox ID="Txt_Year5" runat="server" />
        <asp:DropDownList ID="DDLStep5" runat="server" />
        <asp:DropDownList ID="DDLGrade5" runat="server" />
        <asp:DropDownList ID="DDLQua5" runat="server" />
        <asp:DropDownList ID="DDLPos5" runat="server" />
        <asp:TextBox ID="Txt_Certifier" runat="server" />
        <asp:TextBox ID="Txt_Approver" runat="server" />
        <asp:TextBox ID="Txt_Committee" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
