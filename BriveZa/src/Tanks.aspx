<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Tanks" Title="BriveZa - Tanks" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Tanks</h2>
    <p>
        Client: <asp:DropDownList ID="ddClient" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnTanksSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnTanksAdd" runat="server" AlternateText="Add tank" />
        <asp:ImageButton ID="bttnTanksExport" runat="server" AlternateText="Export to Excel" />
    </p>
    <asp:GridView ID="GridViewTanks" runat="server" AutoGenerateColumns="true">
        <Columns>
            <asp:TemplateField HeaderText="Details">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnTankDetails" runat="server" Text="Details" OnClick="ViewCompanyTankDetails" CommandArgument='<%# Eval("Tank_ID") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanyTank" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanyTankHeader" runat="server"><b><asp:Label ID="lblHeader" runat="server" /> tank</b></asp:Panel>
        <p><asp:Label ID="lblMessage" runat="server" /></p>
        <table>
            <tr><td><asp:Label ID="Label4" runat="server" Text="Reference:" /></td><td><asp:TextBox ID="txtTank_Reference" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label5" runat="server" Text="Name:" /></td><td><asp:TextBox ID="txtTank_Name" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label7" runat="server" Text="Client:" /></td><td><asp:DropDownList ID="ddClients" runat="server" AutoPostBack="true" /></td></tr>
            <tr><td><asp:Label ID="Label6" runat="server" Text="Site:" /></td><td><asp:DropDownList ID="ddSites" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label10" runat="server" Text="Created Date:" /></td><td><asp:Label ID="lblTank_CreatedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label12" runat="server" Text="Created By:" /></td><td><asp:Label ID="lblTank_CreatedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label1" runat="server" Text="Modified Date:" /></td><td><asp:Label ID="lblTank_ModifiedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label3" runat="server" Text="Modified By:" /></td><td><asp:Label ID="lblTank_ModifiedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label9" runat="server" Text="Notes:" /></td><td><asp:TextBox ID="txtTank_Notes" runat="server" TextMode="MultiLine" /></td></tr>
        </table>
        <asp:Button ID="bttnCompanyTankAction" runat="server" Text="Create" />
        <asp:Button ID="bttnCompanyTankDelete" runat="server" Text="Delete" />
        <asp:Button ID="bttnCompanyTankCancel" runat="server" Text="Cancel" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeTank" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanyTank"
        CancelControlID="bttnCompanyTankCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
