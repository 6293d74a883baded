Imports Datalayer.SQLServer


Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shows only overdue valves. It stores status "3" in Session("Group") and rebinds
    ''' GridViewValves using the same client, site and search filters as the other handlers, picking
    ''' one of six queries from the two dropdowns and the status.
    ''' </summary>
    Private Sub bttnOverdue_Click(sender As Object, e As EventArgs) Handles bttnOverdue.Click
        ' Because the value stays in session, later requests keep it too. The export in
        ' bttnValvesExport_Click and the list rebuilt after a delete both read Session("Group"),
        ' so they also filter to status 3 until something else changes it.
        Session("Group") = "3"   'This overrides whatever status is defined in the User settings.

        Dim currentStatus As String
        ' Read back straight after being set, so currentStatus is "3" here and the status tests
        ' below pick the variants that append Valve_Status=3.
        currentStatus = Session("Group")        '0=Recently Calibrated 1=Not Recently Calibrated 2=Due in 30 Days 3=Overdue -1=All
        ' Every branch below assigns dtValves, so the grid is never bound to the empty table
        ' created on this line.
        Dim dtValves As DataTable = New DataTable

        'query the table

        If ddClient.SelectedItem.Value = 0 Then
            ' "-1" would mean no status condition. Any other value is written into the SQL text
            ' unquoted, so it has to be a number.
            If currentStatus = "-1" Then

                ' The select list is fixed and ordered because GridViewValves_RowDataBound reads
                ' the results by cell position: Valve_ID in cell 1 through Valve_Notes in cell 18.
                ' Inserting or reordering a column here shifts every name lookup, color and date
                ' format there.
                dtValves = ExecuteDataTable(
                GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") Order By Valve_DueDate ASC ")

            Else
                ' This is the same search plus the status condition. With currentStatus "3" it
                ' ends with "AND Valve_Status=3 Order By Valve_DueDate ASC", so the valves with
                ' the earliest due date come first.
                dtValves = ExecuteDataTable(
                        GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") AND Valve_Status=" & currentStatus & " Order By Valve_DueDate ASC ")
            End If
        Else
            ' The site list is read only when a client is chosen. A site value of 0 is the "All
            ' Sites" item, and the query then limits by client only.
            If ddSite.SelectedItem.Value = 0 Then
                If currentStatus = "-1" Then

                    ' The dropdown value is appended as its text: a client item with value 7 gives
                    ' ") AND Client_ID=7 Order By Valve_DueDate ASC".
                    dtValves = ExecuteDataTable(
                        GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") AND Client_ID=" & ddClient.SelectedItem.Value & " Order By Valve_DueDate ASC ")

                Else
                    ' Client and status together: client 7 with status 3 yields "AND Client_ID=7
                    ' AND Valve_Status=3".
                    dtValves = ExecuteDataTable(
                        GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & currentStatus & " Order By Valve_DueDate ASC ")
                End If
            Else
                'ddSite.SelectedItem.Value IS NOT ZERO, SO SEARCH NORMALLY
                If currentStatus = "-1" Then
                    ' With client and site both fixed, the search terms still OR across the ten
                    ' text columns inside the parentheses. The client and site conditions are
                    ' ANDed outside them, so a match in any column counts only within that site.
                    dtValves = ExecuteDataTable(
                        GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & ddSite.SelectedItem.Value & " Order By Valve_DueDate ASC ")

                Else
                    ' This is the narrowest variant, combining client, site and status. With
                    ' client 7, site 12 and status 3 the tail reads "AND Client_ID=7 AND
                    ' Site_ID=12 AND Valve_Status=3 Order By Valve_DueDate ASC".
                    dtValves = ExecuteDataTable(
                        GetDBSettings,
                        "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves " &
                        "WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        "OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' " &
                        ") AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & ddSite.SelectedItem.Value & " AND Valve_Status=" & currentStatus & " Order By Valve_DueDate ASC ")
                End If
            End If
        End If

        ' Binding raises GridViewValves_RowDataBound once per row. That handler turns the raw IDs,
        ' status codes and dates into names, colors and formatted text, while dtValves keeps the
        ' database values.
        GridViewValves.DataSource = dtValves
        GridViewValves.DataBind()

    End Sub
End Class
