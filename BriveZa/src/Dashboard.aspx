<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="BriveZa.Dashboard" Title="BriveZa - Dashboard" %>
<asp:Content ID="MainBody" ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ScriptManager1" runat="server" />
    <h2>Valves</h2>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <p>
        Client: <asp:DropDownList ID="ddClient" runat="server" AutoPostBack="true" />
        Site: <asp:DropDownList ID="ddSite" runat="server" />
        <asp:TextBox ID="txtSearch" runat="server" />
        <asp:ImageButton ID="bttnValvesSearch" runat="server" AlternateText="Search" />
        <asp:ImageButton ID="bttnValvesAdd" runat="server" AlternateText="Add valve" />
        <asp:ImageButton ID="bttnValvesExport" runat="server" AlternateText="Export to Excel" />
        <asp:ImageButton ID="bttnValvesEmail" runat="server" AlternateText="PDF report" />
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
            <asp:TemplateField HeaderText="Notes">
                <ItemTemplate>
                    <asp:LinkButton ID="bttnValveNotes" runat="server" Text="Notes" OnClick="ViewValveNotes" CommandArgument='<%# Eval("Valve_Notes") %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>

    <asp:Panel ID="PanelCompanySite" runat="server" CssClass="popup">
        <asp:Panel ID="PanelCompanySiteHeader" runat="server"><b>Valve notes</b></asp:Panel>
        <p><asp:Label ID="lblNotes" runat="server" /></p>
        <asp:Button ID="bttnCompanySiteCancel" runat="server" Text="Close" />
        <asp:Button ID="bttnDummy" runat="server" Style="display: none" />
    </asp:Panel>
    <ajaxToolkit:ModalPopupExtender ID="mpeNotes" runat="server" TargetControlID="bttnDummy" PopupControlID="PanelCompanySite"
        CancelControlID="bttnCompanySiteCancel" BackgroundCssClass="modalBackground" />
</asp:Content>
