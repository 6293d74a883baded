<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Sites" Title="BriveZa - Sites" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Sites</h2>
    <p>
        Client: <asp:DropDownList ID="ddClient" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnSitesSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnSitesAdd" runat="server" AlternateText="Add site" />
        <asp:ImageButton ID="bttnSitesExport" runat="server" AlternateText="Export to Excel" />
    </p>
    <asp:GridView ID="GridViewSites" runat="server" AutoGenerateColumns="true">
        <Columns>
            <asp:TemplateField HeaderText="Details">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnSiteDetails" runat="server" Text="Details" OnClick="ViewCompanySiteDetails" CommandArgument='<%# Eval("Site_ID") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanySite" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanySiteHeader" runat="server"><b><asp:Label ID="lblHeader" runat="server" /> site</b></asp:Panel>
        <p><asp:Label ID="lblMessage" runat="server" /></p>
        <table>
            <tr><td><asp:Label ID="Label4" runat="server" Text="Reference:" /></td><td><asp:TextBox ID="txtSite_Reference" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label5" runat="server" Text="Name:" /></td><td><asp:TextBox ID="txtSite_Name" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label7" runat="server" Text="Client:" /></td><td><asp:DropDownList ID="ddClients" runat="server" AutoPostBack="true" /></td></tr>
            <tr><td><asp:Label ID="Label6" runat="server" Text="Site Manager:" /></td><td><asp:DropDownList ID="ddSiteManager" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label10" runat="server" Text="Created Date:" /></td><td><asp:Label ID="lblSite_CreatedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label12" runat="server" Text="Created By:" /></td><td><asp:Label ID="lblSite_CreatedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label1" runat="server" Text="Modified Date:" /></td><td><asp:Label ID="lblSite_ModifiedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label3" runat="server" Text="Modified By:" /></td><td><asp:Label ID="lblSite_ModifiedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label9" runat="server" Text="Notes:" /></td><td><asp:TextBox ID="txtSite_Notes" runat="server" TextMode="MultiLine" /></td></tr>
        </table>
        <asp:Button ID="bttnCompanySiteAction" runat="server" Text="Create" />
        <asp:Button ID="bttnCompanySiteDelete" runat="server" Text="Delete" />
        <asp:Button ID="bttnCompanySiteCancel" runat="server" Text="Cancel" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeSite" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanySite"
        CancelControlID="bttnCompanySiteCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
