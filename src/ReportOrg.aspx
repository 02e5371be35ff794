<%@ Page Title="RenteVia" Language="vb" AutoEventWireup="false" MasterPageFile="~/Site.Master" CodeBehind="ReportOrg.aspx.vb" Inherits="RenteVia.ReportOrg" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <asp:LinkButton ID="lnkTarget" runat="server" Text="Target" />
        <asp:LinkButton ID="lnkUpgrade" runat="server" Text="Upgrade methods" />
        <asp:LinkButton ID="lnkSubject" runat="server" Text="Subject" />
        <asp:LinkButton ID="lnkSubtask" runat="server" Text="Subtask" />
        <asp:LinkButton ID="lnkGrade" runat="server" Text="Grade" />
        <asp:LinkButton ID="lnkTop" runat="server" Text="Top ranking" />
        <asp:LinkButton ID="lnkSpecial" runat="server" Text="Special ability" />
        <asp:LinkButton ID="lnk270360" runat="server" Text="270/360" />
        <asp:HiddenField ID="HiddenField1" runat="server" />
        <asp:Panel ID="Panel1" runat="server">
            <asp:Label ID="Label1" runat="server" Text="Division" /> <asp:DropDownList ID="DDLdiv" runat="server" AutoPostBack="true" />
            <asp:Label ID="Label2" runat="server" Text="Department" /> <asp:DropDownList ID="DDLdept" runat="server" AutoPostBack="true" />
            <div id="DivSection" runat="server"><asp:Label ID="Label3" runat="server" Text="Section" /> <asp:DropDownList ID="DDLSection" runat="server" /></div>
            <div id="DivDeptSection" runat="server"><input type="radio" id="RadDeptSection" name="Layout" runat="server" /> Department / section</div>
            <div id="DivJob" runat="server"><input type="radio" id="radJob" name="Layout" runat="server" /> Job</div>
            <div id="DivStep" runat="server"><input type="radio" id="radStep" name="Layout" runat="server" /> Step</div>
            <div id="DivJobList" runat="server"><asp:Label ID="Label4" runat="server" Text="Job" /> <asp:DropDownList ID="DDLJob" runat="server" /></div>
            <div id="DivStepList" runat="server"><asp:Label ID="Label5" runat="server" Text="Step" /> <asp:DropDownList ID="DDLStep" runat="server" /></div>
            <div id="DivSubject" runat="server"><input type="radio" id="RadTable" name="View" runat="server" /> Table</div>
            <div id="DivRadChart" runat="server"><input type="radio" id="RadChart" name="View" runat="server" /> Chart</div>
            <div id="DivGrade" runat="server"><asp:Label ID="Label6" runat="server" Text="Grade" />
                <asp:DropDownList ID="DDLGrade" runat="server">
                    <asp:ListItem>--All--</asp:ListItem><asp:ListItem>A</asp:ListItem><asp:ListItem>B</asp:ListItem><asp:ListItem>C</asp:ListItem><asp:ListItem>D</asp:ListItem>
                </asp:DropDownList></div>
            <div id="DivStep2" runat="server"><asp:Label ID="Label7" runat="server" Text="Step" /> <asp:DropDownList ID="DDLStep2" runat="server" /></div>
            <div id="DivTop" runat="server"><asp:Label ID="Label8" runat="server" Text="Top" />
                <asp:DropDownList ID="DDLTop" runat="server">
                    <asp:ListItem>3</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>10</asp:ListItem>
                </asp:DropDownList></div>
            <div id="DivYear" runat="server"><asp:Label ID="Label9" runat="server" Text="Year" /> <asp:DropDownList ID="DDLYear" runat="server" /></div>
            <asp:LinkButton ID="lnkGo" runat="server" Text="Go" />
        </asp:Panel>
        <div id="DivReport" runat="server"><rsweb:ReportViewer ID="ReportViewer1" runat="server" /></div>
    </ContentTemplate></asp:UpdatePanel>
</asp:Content>
