<%@ Page Language="C#" AutoEventWireup="false" Inherits="BriveZa._Default" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>BriveZa - Sign in</title>
</head>
<body>
    <form id="Form1" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <img src="Images/GARRITIXLogo.jpg" alt="Logo" />
    <asp:Menu ID="NavigationMenu" runat="server" Orientation="Horizontal" />
    <h2>Sign in</h2>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <table>
        <tr><td>Username:</td><td><asp:TextBox ID="txtUsername" runat="server" /></td></tr>
        <tr><td>Password:</td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
        <tr><td>Security code:</td><td><cc1:CaptchaControl ID="ccJoin" runat="server" /></td></tr>
        <tr><td>Type the code:</td><td><asp:TextBox ID="txtCaptcha" runat="server" /></td></tr>
        <tr><td></td><td>
            <asp:ImageButton ID="bttnLogin" runat="server" AlternateText="Sign in" />
            <asp:ImageButton ID="bttnForgotPassword" runat="server" AlternateText="Forgot password" />
        </td></tr>
    </table>
    </form>
</body>
</html>
