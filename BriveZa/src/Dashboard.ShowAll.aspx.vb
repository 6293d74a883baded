Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Datalayer
Imports System.Web

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' This handler rebuilds the valve grid with the same client, site and search-text conditions
    ''' as the search handler, after clearing the status filter first.
    ''' </summary>
    Private Sub bttnShowAll_Click(sender As Object, e As EventArgs) Handles bttnShowAll.Click
        ' The "-1" stored here stays in session. Later clicks on the search button also run
        ' without a Valve_Status condition until another value is stored under Group.
        Session("Group") = "-1"

        ' The value is read back from session so the branch tests below see the value just stored.
        Dim group As String = Session("Group")


        Dim dtEntry As New DataTable
        ' The defaults match the search handler: due date, ascending.
        Dim strSortExpr As String = "Valve_DueDate", strSortOrder As String = "ASC"

        ' The sort column is taken only when it is one or more word characters. This pattern is
        ' looser than the search handler's: \w also admits a leading digit and letters outside A
        ' to Z. So order=2Date is kept here but replaced by Valve_DueDate there.
        If Request.QueryString("order") <> "" AndAlso Regex.IsMatch(Request.QueryString("order"), "^\w+$") Then
            strSortExpr = Request.QueryString("order")
        End If

        ' Unlike the search handler, which turns anything but DESC into ASC, this check keeps the
        ' default unless the value is ASC or DESC in any case. An accepted value is passed on with
        ' its own casing, as with direction=Desc.
        If Request.QueryString("direction") <> "" AndAlso (UCase(Request.QueryString("direction")) = "ASC" OrElse UCase(Request.QueryString("direction")) = "DESC") Then
            strSortOrder = Request.QueryString("direction")
        End If

        ' The same three scopes apply as in the search handler: client 0 means all clients, site
        ' "0" means every site of the chosen client, and otherwise both are filtered. The search
        ' box is still applied, so any text left in it keeps narrowing the rows. With an empty
        ' box, '%%' matches every row with at least one of the ten columns not null.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' Quotes in the search text become backticks, as in the search handler, and rows
                ' flagged Deleted are left out.
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & strSortExpr & " " & strSortOrder & " ")
            Else
                ' When the session holds a status other than "-1", it is appended as
                ' Valve_Status=<value> after the search condition.
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & strSortExpr & " " & strSortOrder & " ")
            End If

        ElseIf ddSite.SelectedValue = "0" Then
            ' With a client chosen and the site at "0", only Client_ID is added, using the
            ' selected value as text.
            If group = "-1" Then
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & strSortExpr & " " & strSortOrder & " ")
            Else
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & strSortExpr & " " & strSortOrder & " ")
            End If

        Else
            If group = "-1" Then
                ' Client and site are both chosen. Val turns the site value into a number and
                ' gives 0 for text with no leading digits, in which case Site_ID=0 is queried.
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & strSortExpr & " " & strSortOrder & " ")
            Else
                dtEntry = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & strSortExpr & " " & strSortOrder & " ")
            End If

        End If

        ' Binding replaces the grid's earlier rows with this result, already ordered by the ORDER
        ' BY clause. An empty result leaves the grid with no data rows.
        GridViewValves.DataSource = dtEntry
        GridViewValves.DataBind()
    End Sub

End Class
