<%@ Page Language="C#" AutoEventWireup="false" Inherits="BriveZa.ForgotPassword" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>BriveZa - Forgot password</title>
</head>
<body>
    <form id="Form1" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <img src="Images/GARRITIXLogo.jpg" alt="Logo" />
    <asp:Menu ID="NavigationMenu" runat="server" Orientation="Horizontal" />
    <h2>Forgot password</h2>
    <p>Enter your username or your e-mail address, and your connection details are mailed to you.</p>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <table>
        <tr><td>Username:</td><td><asp:TextBox ID="txtUsername" runat="server" /></td></tr>
        <tr><td>E-mail:</td><td><asp:TextBox ID="txtEmail" runat="server" /></td></tr>
        <tr><td></td><td>
            <asp:ImageButton ID="bttnForgotPassword" runat="server" AlternateText="Send my details" />
            <asp:ImageButton ID="bttnCancel" runat="server" AlternateText="Cancel" />
        </td></tr>
    </table>
    </form>
</body>
</html>
