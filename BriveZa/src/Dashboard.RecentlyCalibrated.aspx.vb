Imports System.Data
Imports System.Net.Mail
Imports Datalayer
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports BriveZa.BriveZa

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Sets the status filter to 0 and rebinds GridViewValves, building the query piece by piece in
    ''' SelectSQL rather than as one string. The six branches differ only in which Client_ID,
    ''' Site_ID and Valve_Status conditions they append before the Order By.
    ''' </summary>
    Private Sub bttnRecentlyCalibrated_Click(sender As Object, e As EventArgs) Handles bttnRecentlyCalibrated.Click
        ' Stored in Session, so later requests see it until Page_Load resets it to "-1". Since the
        ' value is "0" here, the Else form of each pair, the one with the status condition, is the
        ' one that runs.
        Session("Group") = "0"
        Dim Selected_Status As String = Session("Group")

        ' SelectSQL is assigned in every branch before it is used. dt starts as an empty table and
        ' is replaced by the query result.
        Dim SelectSQL As String
        Dim dt As DataTable = New DataTable

        ' This pattern also allows a leading digit, so "2Col" passes here but would fall back in
        ' the Overdue handler. Any space or punctuation still gives Valve_DueDate.
        Dim order As String = "Valve_DueDate"
        If Request.QueryString("order") <> "" Then order = Request.QueryString("order")
        If Not Regex.IsMatch(order, "^[A-Za-z0-9_]+$") Then order = "Valve_DueDate"
        ' Direction keeps the caller's letter case when it is ASC or DESC in any case; every other
        ' value becomes ASC.
        Dim direction As String = "ASC"
        If Request.QueryString("direction") <> "" Then direction = Request.QueryString("direction")
        If UCase(direction) <> "ASC" AndAlso UCase(direction) <> "DESC" Then direction = "ASC"

        ' The client test comes first, so the site list is not consulted at all when All Clients
        ' (value 0) is selected.
        If ddClient.SelectedItem.Value = 0 Then
            If Selected_Status = "-1" Then
                'LOADS UP ALL THE VALVES
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                ' Each fragment carries its own leading or trailing space. Dropping one would run
                ' two words together, as in "Valve_NotesFROM".
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                ' The apostrophe-to-backtick swap is repeated on each of the ten LIKE fragments.
                ' The parenthesis opened here is closed on the last one.
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                ' This closing parenthesis groups the ten ORs, so conditions appended after it
                ' apply to every match. Without it, AND would bind only to the last LIKE, because
                ' AND takes precedence over OR.
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                ' Order By has to be the last fragment, so any further condition must be appended
                ' before this line.
                SelectSQL += " Order By " & order & " " & direction & " "
                ' GetDBSettings is reached unqualified through the BriveZa.BriveZa import. The
                ' statement runs as built, and its rows replace dt.
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                'LOADS UP ALL THE VALVES
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                ' The status is appended without quotes, so "0" gives Valve_Status=0.
                SelectSQL += " AND Valve_Status=" & Selected_Status
                SelectSQL += " Order By " & order & " " & direction & " "
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If

        ElseIf ddSite.SelectedValue = "0" Then
            ' Reached only when a specific client is selected and the site list shows All Sites,
            ' value "0".
            If Selected_Status = "-1" Then
                'LOADS UP THE VALVES FOR ALL OF A CLIENTS SITES
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                ' SelectedItem.Value holds a Client_ID taken from the Clients table and is
                ' appended as a bare number, for example Client_ID=7.
                SelectSQL += " AND Client_ID=" & ddClient.SelectedItem.Value
                SelectSQL += " Order By " & order & " " & direction & " "
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                'LOADS UP THE VALVES FOR ALL OF A CLIENTS SITES
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                SelectSQL += " AND Client_ID=" & ddClient.SelectedItem.Value
                ' With both conditions, client 7 and the default sort, the statement ends in "AND
                ' Client_ID=7 AND Valve_Status=0 Order By Valve_DueDate ASC".
                SelectSQL += " AND Valve_Status=" & Selected_Status
                SelectSQL += " Order By " & order & " " & direction & " "
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If
        Else
            ' Reached for a specific site, or for an empty site list, whose SelectedValue is not
            ' "0".
            If Selected_Status = "-1" Then
                'LOADS UP THE VALVES FOR THAT SITE
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                SelectSQL += " AND Client_ID=" & ddClient.SelectedItem.Value
                ' Val gives 0 for an empty or non-numeric value, so Site_ID=0 is queried in that
                ' case. A value such as "12" gives Site_ID=12.
                SelectSQL += " AND Site_ID=" & Val(ddSite.SelectedValue)
                SelectSQL += " Order By " & order & " " & direction & " "
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            Else
                'LOADS UP THE VALVES FOR THAT SITE
                SelectSQL = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                SelectSQL += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                SelectSQL += "FROM Valves WHERE Deleted=0"
                SelectSQL += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                SelectSQL += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                SelectSQL += " AND Client_ID=" & ddClient.SelectedItem.Value
                SelectSQL += " AND Site_ID=" & Val(ddSite.SelectedValue)
                ' Placed after the site condition and before Order By, so all three filters apply
                ' together to the grouped search.
                SelectSQL += " AND Valve_Status=" & Selected_Status
                SelectSQL += " Order By " & order & " " & direction & " "
                dt = SQLServer.ExecuteDataTable(GetDBSettings, SelectSQL)
            End If
        End If

        ' The grid shows only this query's rows. Each status button rebinds from scratch using the
        ' current client, site and search controls, but keeps its own status in Session.
        GridViewValves.DataSource = dt
        GridViewValves.DataBind()

    End Sub


End Class
