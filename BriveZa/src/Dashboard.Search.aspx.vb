Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Datalayer
Imports BriveZa.BriveZa
Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ' uses search text box to search for provided filter across the valve columns
    Protected Sub bttnValvesSearch_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnValvesSearch.Click

        ' Sorting defaults to the due date column. The order query-string value, when present,
        ' names another column and goes straight into the ORDER BY clause.
        Dim Sort As String = "Valve_DueDate"
        If Request.QueryString("order") <> "" Then Sort = Request.QueryString("order")
        ' Only a bare identifier is accepted as a sort column: a letter or underscore, then
        ' letters, digits or underscores. Example: order=Valve_Reference is kept, while
        ' order=1Valve or order=Valve_DueDate DESC fails the pattern and reverts to Valve_DueDate.
        If Not System.Text.RegularExpressions.Regex.IsMatch(Sort, "^[A-Za-z_][A-Za-z0-9_]*$") Then Sort = "Valve_DueDate"

        Dim Direction As String = "ASC"
        If Request.QueryString("direction") <> "" Then Direction = Request.QueryString("direction")
        ' Any direction other than DESC, compared without regard to case, is set back to ASC, so
        ' only these two keywords reach the SQL. Example: direction=desc is kept as desc and sorts
        ' descending, while direction=down becomes ASC.
        If UCase(Direction) <> "DESC" Then Direction = "ASC"

        ' The status filter comes from session state, which the show-all handler sets to "-1". The
        ' string "-1" means no Valve_Status condition, and any other value is appended as the
        ' Valve_Status value.
        Dim group As String = Session("Group")

        Dim SelectSQL As String
        ' This table starts empty and is replaced by whichever of the six queries below runs. Each
        ' branch ends in exactly one ExecuteDataTable call.
        Dim dtRecords As New DataTable
        ' The six branches come from two choices: the scope (all clients, one client, or one
        ' client and one site) and whether a status filter applies. A client value of 0 means all
        ' clients. The string value is converted for this numeric comparison, and the site list is
        ' then not consulted.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' Every branch uses the same column list and the same search condition: the text
                ' must appear as a substring in at least one of ten columns, and Deleted=0 leaves
                ' out flagged rows. Each single quote in the text becomes a backtick before it is
                ' placed between the LIKE quotes, so a search for O'Neil looks for O`Neil. An
                ' empty box gives '%%', which matches any row where one of the ten columns is not
                ' null.
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                ' This is the same search with the session value appended as Valve_Status=<group>,
                ' for example Valve_Status=2 when the session holds "2".
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If
        ElseIf ddSite.SelectedValue = "0" Then
            ' This branch runs when a client is chosen but the site list is at "0", meaning every
            ' site of that client. The client value is inserted as its text, so a selected value
            ' of "5" gives Client_ID=5.
            If group = "-1" Then
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                ' Client and status both narrow the search here, in that order in the WHERE
                ' clause.
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If
        Else
            ' Here both a client and a site are chosen. The site value passes through Val, which
            ' reads the leading number of the text and gives 0 when there is none, so Site_ID
            ' always receives a number; "12" gives 12.
            If group = "-1" Then
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                ' This is the narrowest query: search text, client, site and status together.
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & Sort & " " & Direction & " "
                dtRecords = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If
        End If

        ' The grid is bound to the result of whichever branch ran, already ordered by the ORDER BY
        ' clause. An empty result leaves the grid with no data rows. Sort and direction are read
        ' from the query string on every click, so they hold only while the URL carries them.
        GridViewValves.DataSource = dtRecords
        GridViewValves.DataBind()

    End Sub


End Class
