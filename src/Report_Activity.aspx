<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="Report_Activity.aspx.vb" Inherits="RenteVia.ReportActivity" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkCourse" runat="server" Text="Courses" />
        <asp:LinkButton ID="lnkActivity" runat="server" Text="Activities" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:Panel ID="Panel1" runat="server">
            <asp:Label ID="Label1" runat="server" Text="Division" /> <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" />
            <div id="DivYear" runat="server"><asp:Label ID="Label9" runat="server" Text="Year" /> <asp:DropDownList ID="DDLYear" runat="server" /></div>
            <asp:LinkButton ID="lnkGo" runat="server" Text="Go" />
        </asp:Panel>
        <div id="DivCourse" runat="server">
            <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
                <asp:GridView ID="gvCourse" runat="server" AutoGenerateColumns="False" OnRowCommand="Gridview_RowCommand">
                    <Columns>
                        <asp:BoundField DataField="course_id" HeaderText="Course" />
                        <asp:BoundField DataField="course_name" HeaderText="Name" />
                        <asp:BoundField DataField="trainer" HeaderText="Trainer" />
                        <asp:BoundField DataField="hours" HeaderText="Hours" />
                        <asp:TemplateField><ItemTemplate>
                            <asp:LinkButton ID="LnkAttach" runat="server" Text="Attachment" CommandName="Attach" CommandArgument='<%# Eval("Attach") %>' />
                        </ItemTemplate></asp:TemplateField>
                    </Columns>
                </asp:GridView>
            </ContentTemplate></asp:UpdatePanel>
        </div>
        <div id="DivActivity" runat="server">
            <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
                <asp:GridView ID="gvActivity" runat="server" AutoGenerateColumns="False" OnRowCommand="Gridview_RowCommand2">
                    <Columns>
                        <asp:BoundField DataField="activity_id" HeaderText="No" />
                        <asp:BoundField DataField="activity_name" HeaderText="Activity" />
                        <asp:BoundField DataField="participants" HeaderText="Participants" />
                        <asp:TemplateField><ItemTemplate>
                            <asp:LinkButton ID="LnkAttach" runat="server" Text="Plan" CommandName="Attach" CommandArgument='<%# Eval("activity_id") %>' />
                            <asp:LinkButton ID="LnkResult" runat="server" Text="Result" CommandName="Attach_Result" CommandArgument='<%# Eval("activity_id") %>' />
                        </ItemTemplate></asp:TemplateField>
                    </Columns>
                </asp:GridView>
            </ContentTemplate></asp:UpdatePanel>
        </div>
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
