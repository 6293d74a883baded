<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Valves" Title="BriveZa - Valves" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Valves</h2>
    <p>
        Client: <asp:DropDownList ID="ddClient" runat="server" AutoPostBack="true" />
        Site: <asp:DropDownList ID="ddSite" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnValvesSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnValvesAdd" runat="server" AlternateText="Add valve" />
        <asp:ImageButton ID="bttnValvesExport" runat="server" AlternateText="Export to Excel" />
    </p>
    <p>
        <asp:LinkButton ID="bttnShowAll" runat="server" Text="Show all" />
        | <asp:LinkButton ID="bttnOverdue" runat="server" Text="Calibration overdue" />
        | <asp:LinkButton ID="bttnDueIn30days" runat="server" Text="Due in 30 days" />
        | <asp:LinkButton ID="bttnRecentlyCalibrated" runat="server" Text="Recently calibrated" />
        | <asp:LinkButton ID="bttnCalibratedLongAgo" runat="server" Text="Not recently calibrated" />
    </p>
    <asp:GridView ID="GridViewValves" runat="server" AutoGenerateColumns="true">
        <Columns>
            <asp:TemplateField HeaderText="Details">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnValveDetails" runat="server" Text="Details" OnClick="ViewCompanyValveDetails" CommandArgument='<%# Eval("Valve_ID") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanyValve" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanyValveHeader" runat="server"><b><asp:Label ID="lblHeader" runat="server" /> valve</b></asp:Panel>
        <p><asp:Label ID="lblMessage" runat="server" /></p>
        <table>
            <tr><td><asp:Label ID="Label4" runat="server" Text="Reference:" /></td><td><asp:TextBox ID="txtValve_Reference" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label7" runat="server" Text="Client:" /></td><td><asp:DropDownList ID="ddClients" runat="server" AutoPostBack="true" /></td></tr>
            <tr><td><asp:Label ID="Label6" runat="server" Text="Site:" /></td><td><asp:DropDownList ID="ddSites" runat="server" AutoPostBack="true" /></td></tr>
            <tr><td><asp:Label ID="Label2" runat="server" Text="Tank:" /></td><td>
                <asp:DropDownList ID="ddTanks" runat="server" DataSourceID="sdsTanks" DataTextField="Tank_Name" DataValueField="Tank_ID" />
                <%-- The tanks of the site chosen in ddSites, the valve's own tank first so that it stays selected. --%>
                <asp:SqlDataSource ID="sdsTanks" runat="server" ConnectionString="<%$ ConnectionStrings:TankManagerConnectionString %>"
                    SelectCommand="SELECT Tank_ID, Tank_Name FROM Tanks WHERE Deleted=0 AND Site_ID=@Site_ID ORDER BY CASE WHEN Tank_ID=(SELECT Tank_ID FROM Valves WHERE Valve_ID=@Valve_ID) THEN 0 ELSE 1 END, Tank_Name">
                    <SelectParameters>
                        <asp:ControlParameter Name="Site_ID" ControlID="ddSites" PropertyName="SelectedValue" Type="Int32" DefaultValue="0" />
                        <asp:SessionParameter Name="Valve_ID" SessionField="Valve" Type="Int32" DefaultValue="0" />
                    </SelectParameters>
                </asp:SqlDataSource>
            </td></tr>
            <tr><td><asp:Label ID="Label5" runat="server" Text="Size:" /></td><td><asp:TextBox ID="txtValve_Size" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label8" runat="server" Text="Model:" /></td><td><asp:TextBox ID="txtValve_Model" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label11" runat="server" Text="Type:" /></td><td><asp:TextBox ID="txtValve_Type" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label15" runat="server" Text="Calibration date:" /></td><td><asp:TextBox ID="txtValve_CalibrationDate" runat="server" />
                <ajaxToolkit:CalendarExtender ID="txtValve_CalibrationDate_CalendarExtender" runat="server" TargetControlID="txtValve_CalibrationDate" /></td></tr>
            <tr><td><asp:Label ID="Label16" runat="server" Text="Calibration certificate:" /></td><td><asp:TextBox ID="txtValve_CalibrationCert" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label14" runat="server" Text="Tank number:" /></td><td><asp:TextBox ID="txtValve_TankNumber" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label13" runat="server" Text="Description:" /></td><td><asp:TextBox ID="txtValve_Description" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label17" runat="server" Text="Calibrated set pressure:" /></td><td><asp:TextBox ID="txtValve_CalibratedSetPres" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label18" runat="server" Text="Calibrated set vacuum:" /></td><td><asp:TextBox ID="txtValve_CalibratedsetVac" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label19" runat="server" Text="Due date:" /></td><td><asp:Label ID="lblValve_DueDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label21" runat="server" Text="Days overdue:" /></td><td><asp:Label ID="lblValve_DaysOverdue" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label10" runat="server" Text="Created date:" /></td><td><asp:Label ID="lblValve_CreatedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label12" runat="server" Text="Created by:" /></td><td><asp:Label ID="lblValve_CreatedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label1" runat="server" Text="Modified date:" /></td><td><asp:Label ID="lblValve_ModifiedDate" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label3" runat="server" Text="Modified by:" /></td><td><asp:Label ID="lblValve_ModifiedBy" runat="server" /></td></tr>
            <tr><td><asp:Label ID="Label9" runat="server" Text="Notes:" /></td><td><asp:TextBox ID="txtValve_Notes" runat="server" TextMode="MultiLine" /></td></tr>
        </table>
        <asp:Button ID="bttnCompanyValveAction" runat="server" Text="Create" />
        <asp:Button ID="bttnCompanyValveDelete" runat="server" Text="Delete" />
        <asp:Button ID="bttnCompanyValveCancel" runat="server" Text="Cancel" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeValve" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanyValve"
        CancelControlID="bttnCompanyValveCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
