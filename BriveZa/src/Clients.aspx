<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Clients" Title="BriveZa - Clients" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Clients</h2>
    <p>
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnClientsSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnClientsAdd" runat="server" AlternateText="Add client" />
        <asp:ImageButton ID="bttnClientsExport" runat="server" AlternateText="Export to Excel" />
    </p>
    <asp:GridView ID="GridViewClients" runat="server" AutoGenerateColumns="true">
        <Columns>
            <asp:TemplateField HeaderText="Details">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnClientDetails" runat="server" Text="Details" OnClick="ViewCompanyClientDetails" CommandArgument='<%# Eval("Client_ID") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanyClient" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanyClientHeader" runat="server"><b><asp:Label ID="lblHeader" runat="server" /> client</b></asp:Panel>
        <p><asp:Label ID="lblMessage" runat="server" /></p>
        <table>
            <tr><td><asp:Label ID="Label4" runat="server" Text="Name:" /></td><td><asp:TextBox ID="txtClient_Name" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label5" runat="server" Text="Reference:" /></td><td><asp:TextBox ID="txtClient_Reference" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label1" runat="server" Text="Contact Person:" /></td><td><asp:TextBox ID="txtClient_ContactPerson" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label2" runat="server" Text="Contact Mobile:" /></td><td><asp:TextBox ID="txtClient_ContactMobile" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label3" runat="server" Text="Contact Email:" /></td><td><asp:TextBox ID="txtClient_ContactEmail" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label6" runat="server" Text="Logo:" /></td><td><asp:FileUpload ID="FileUpload1" runat="server" /> <asp:Image ID="imgCompanyLogo" runat="server" AlternateText="Logo" /></td></tr>
            <tr><td><asp:Label ID="Label7" runat="server" Text="Created Date:" /></td><td><asp:Label ID="lblClient_CreatedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label8" runat="server" Text="Created By:" /></td><td><asp:Label ID="lblClient_CreatedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label10" runat="server" Text="Modified Date:" /></td><td><asp:Label ID="lblClient_ModifiedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label12" runat="server" Text="Modified By:" /></td><td><asp:Label ID="lblClient_ModifiedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label9" runat="server" Text="Notes:" /></td><td><asp:TextBox ID="txtClient_Notes" runat="server" TextMode="MultiLine" /></td></tr>
        </table>
        <asp:Button ID="bttnCompanyClientAction" runat="server" Text="Create" />
        <asp:Button ID="bttnCompanyClientDelete" runat="server" Text="Delete" />
        <asp:Button ID="bttnCompanyClientCancel" runat="server" Text="Cancel" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeClient" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanyClient"
        CancelControlID="bttnCompanyClientCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
