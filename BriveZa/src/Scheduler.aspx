<%@ Page Language="C#" AutoEventWireup="false" Inherits="BriveZa.Scheduler" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>BriveZa - Scheduler</title>
</head>
<body>
    <form id="form1" runat="server">
        <p>Valve statuses refreshed.</p>
        <asp:Label ID="lblMessage" runat="server" />
    </form>
</body>
</html>
