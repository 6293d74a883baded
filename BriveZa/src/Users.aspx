<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Users" Title="BriveZa - Users" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Users</h2>
    <p>
        Client: <asp:DropDownList ID="ddClient" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnUsersSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnUsersAdd" runat="server" AlternateText="Add user" />
        <asp:ImageButton ID="bttnUsersExport" runat="server" AlternateText="Export to Excel" />
    </p>
    <asp:GridView ID="GridViewUsers" runat="server" AutoGenerateColumns="true">
        <Columns>
            <asp:TemplateField HeaderText="Details">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnUserDetails" runat="server" Text="Details" OnClick="ViewCompanyUserDetails" CommandArgument='<%# Eval("User_ID") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanyUser" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanyUserHeader" runat="server"><b><asp:Label ID="lblHeader" runat="server" /> user</b></asp:Panel>
        <p><asp:Label ID="lblMessage" runat="server" /></p>
        <table>
            <tr><td><asp:Label ID="Label4" runat="server" Text="Username:" /></td><td><asp:TextBox ID="txtUsername" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label5" runat="server" Text="Password:" /></td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
            <tr><td><asp:Label ID="Label6" runat="server" Text="Security level:" /></td><td><asp:DropDownList ID="ddSecurityLevels" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label7" runat="server" Text="Client:" /></td><td><asp:DropDownList ID="ddClients" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label1" runat="server" Text="Firstname:" /></td><td><asp:TextBox ID="txtUser_Firstname" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label2" runat="server" Text="Lastname:" /></td><td><asp:TextBox ID="txtUser_Lastname" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label3" runat="server" Text="Mobile:" /></td><td><asp:TextBox ID="txtUser_Mobile" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label11" runat="server" Text="Email:" /></td><td><asp:TextBox ID="txtUser_Email" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label10" runat="server" Text="Created Date:" /></td><td><asp:Label ID="lblUser_CreatedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label12" runat="server" Text="Created By:" /></td><td><asp:Label ID="lblUser_CreatedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label9" runat="server" Text="Notes:" /></td><td><asp:TextBox ID="txtUser_Notes" runat="server" TextMode="MultiLine" /></td></tr>
        </table>
        <asp:Button ID="bttnCompanyUserAction" runat="server" Text="Create" />
        <asp:Button ID="bttnCompanyUserDelete" runat="server" Text="Delete" />
        <asp:Button ID="bttnCompanyUserCancel" runat="server" Text="Cancel" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeUser" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanyUser"
        CancelControlID="bttnCompanyUserCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
