<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Profile" Title="BriveZa - Profile" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Profile</h2>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <table>
        <tr><td>Username:</td><td><asp:TextBox ID="txtUsername" runat="server" ReadOnly="true" /></td></tr>
        <tr><td>New password:</td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
            <asp:Label ID="lblpasswordnote" runat="server" Text="Leave empty to keep your password." /></td></tr>
        <tr><td>First name:</td><td><asp:TextBox ID="txtUser_Firstname" runat="server" /></td></tr>
        <tr><td>Last name:</td><td><asp:TextBox ID="txtUser_Lastname" runat="server" /></td></tr>
        <tr><td>Mobile:</td><td><asp:TextBox ID="txtUser_Mobile" runat="server" /></td></tr>
        <tr><td>E-mail:</td><td><asp:TextBox ID="txtUser_Email" runat="server" /></td></tr>
        <tr><td></td><td><asp:Button ID="bttnUpdate" runat="server" Text="Update" /></td></tr>
    </table>
</asp:Content>
