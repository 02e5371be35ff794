<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" CodeBehind="Interview.aspx.vb" Inherits="RenteVia.Interview" EnableEventValidation="false" %>
<%-- Mono's event validation refuses a postback in which a radio group has no choice. --%>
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
        <asp:Label ID="LbLastUpdate" runat="server" />
        <asp:Button ID="BtnSave" runat="server" Text="Save" />
        <span id="lbempid" runat="server"></span>
        <span id="lbname" runat="server"></span>
        <span id="lbPosition" runat="server"></span>
        <span id="lbQualify" runat="server"></span>
        <span id="lbDiv" runat="server"></span>
        <span id="lbDept" runat="server"></span>
        <span id="lbSection" runat="server"></span>
        <span id="lbJob" runat="server"></span>
        <span id="lbStep" runat="server"></span>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel4" runat="server"><ContentTemplate>
        <asp:Label ID="LbYear" runat="server" />
        <asp:TextBox ID="Num_NumOfExam" runat="server" />
        <asp:TextBox ID="Num_Score" runat="server" />
        <asp:TextBox ID="Num_ObjPercent" runat="server" />
        <asp:RadioButton ID="RadObjPass" runat="server" GroupName="ObjectiveTest" Text="Pass" />
        <asp:RadioButton ID="RadObjNoPass" runat="server" GroupName="ObjectiveTest" Text="No pass" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:Panel ID="Pn_Interview" runat="server">
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
        <asp:GridView ID="GvInterview" runat="server" AutoGenerateColumns="False" DataKeyNames="Interview_ID">
            <Columns>
                <asp:BoundField DataField="Group_topic" HeaderText="Group" />
                <asp:BoundField DataField="Assessment_topic" HeaderText="Topic" />
                <asp:TemplateField HeaderText="Score"><ItemTemplate>
                    <asp:TextBox ID="txtScore" runat="server" Text='<%# Eval("score") %>' />
                </ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:TextBox ID="Num_InterTTL" runat="server" />
        <asp:TextBox ID="Num_InterPercent" runat="server" />
        <asp:RadioButton ID="RadInterPass" runat="server" GroupName="Interview" Text="Pass" />
        <asp:RadioButton ID="RadInterNoPass" runat="server" GroupName="Interview" Text="No pass" />
        <asp:LinkButton ID="BtnAttachInterview" runat="server" Text="Attachment" />
        <asp:GridView ID="GvCriteria" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    </asp:Panel>
</form>
</body>
</html>
