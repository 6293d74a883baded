Imports System.Data
Imports System.Configuration
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports BriveZa.BriveZa
Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Saves the valve form and then reloads the grid. Input is checked first (size, then
    ''' calibration date). A failure puts a message in lblMessage, shows mpeValve again and returns
    ''' before anything is written. On success the row is updated or inserted, and the grid query is
    ''' rebuilt from the filter controls, so the saved valve appears with its new status and due
    ''' date.
    ''' </summary>
    Protected Sub bttnCompanyValveAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCompanyValveAction.Click
        Dim group As String
        ' Apostrophes in free text become backticks before the text goes inside single-quoted SQL
        ' literals, so a typed "O'Brien" is stored as "O`Brien". Every text field below gets the
        ' same treatment inline.
        Dim valveReference As String = Replace(txtValve_Reference.Text, "'", "`")
        Dim Valve_Notes As String = Replace(txtValve_Notes.Text, "'", "`")
        Dim tankId As Integer = 0
        ' tankId stays 0 if no tank is selected (SelectedItem is Nothing) or its value is not an
        ' integer. That 0 is then written to Tank_ID instead of stopping the save.
        Try
            tankId = CInt(ddTanks.SelectedItem.Value)
        Catch ex As Exception

        End Try
        Dim valveSize As Double = 0.0
        ' Apostrophes are removed, not replaced, before both the check and the conversion, so
        ' "1'200" is accepted and stored as 1200. Anything IsNumeric rejects, including an empty
        ' box, ends the save here.
        If IsNumeric(Replace(txtValve_Size.Text, "'", "")) Then
            valveSize = CType(Replace(txtValve_Size.Text, "'", ""), Double)
        Else
            lblMessage.Text = "Please make sure size is a valid numeric number!"
            mpeValve.Show()
            Exit Sub
        End If

        Dim Status As Integer = 0
        Dim daysOverdue As Integer = 0

        Dim caldate As Date = Date.Now
        ' An empty box is rejected on its own. Otherwise the text goes through VB's implicit
        ' String-to-Date conversion, which follows the current culture, and any text it cannot
        ' convert is caught and reported with the same message.
        If (txtValve_CalibrationDate.Text = "") Then
            lblMessage.Text = "Please make sure you selected a valid Calibration Date!"
            mpeValve.Show()
            Exit Sub
        Else
            Try
                caldate = txtValve_CalibrationDate.Text
            Catch ex As Exception
                lblMessage.Text = "Please make sure you selected a valid Calibration Date!"
                mpeValve.Show()
                Exit Sub
            End Try
        End If
        ' The due date is always one year after calibration, and both the status and the overdue
        ' count below are worked out from it and the current time.
        Dim dueDate As Date = caldate.AddYears(1)
        ' Status 0 means calibration was within the last month and 1 means it was longer ago. A
        ' calibration date in the future matches neither branch, so Status and daysOverdue stay 0.
        ' The second If runs afterwards and can overwrite both values.
        If (caldate <= Date.Now) And (caldate >= Date.Now.AddMonths(-1)) Then
            Status = 0
            ' DateDiff from now to the due date is negated, so the count is positive once the due
            ' date has passed and negative while it is ahead. For example, a valve calibrated 10
            ' days ago gives roughly -355.
            daysOverdue = -DateDiff(DateInterval.Day, Date.Now, dueDate)
        ElseIf (caldate < Date.Now.AddMonths(-1)) Then
            Status = 1
            daysOverdue = -DateDiff(DateInterval.Day, Date.Now, dueDate)
        End If
        ' This check wins over the one above: a due date within the next month gives 2, and one
        ' already passed gives 3. Calibrated 13 months ago, the first block sets 1, but the due
        ' date is about a month past, so Status becomes 3 with daysOverdue near 30. Calibrated
        ' 11.5 months ago, it becomes 2 with about -15.
        If (dueDate > Date.Now) And (dueDate <= Date.Now.AddMonths(1)) Then
            Status = 2
            daysOverdue = -DateDiff(DateInterval.Day, Date.Now, dueDate)
        ElseIf (dueDate <= Date.Now) Then
            Status = 3
            daysOverdue = -DateDiff(DateInterval.Day, Date.Now, dueDate)
        End If
        ' The button caption decides the operation. "Update" rewrites the row keyed by
        ' Session("Valve"), and any other caption, including the "Create" that Page_Load sets for
        ' a new valve, inserts a row.
        If bttnCompanyValveAction.Text = "Update" Then
            Dim dt As New DataTable
            ' Dates are written as text in the AppSettings DateTimeFormat, the same setting
            ' Page_Load gives the calendar extender. ddClients and ddSites (the form lists, not
            ' the ddClient/ddSite filters) must have a selected item or the CInt calls fail. The
            ' modified date and user come from now and Session("User_ID").
            dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "UPDATE Valves SET Valve_Reference='" & valveReference & "',Client_ID=" & CInt(ddClients.SelectedItem.Value) & ",Site_ID=" & CInt(ddSites.SelectedItem.Value) & ",Tank_ID=" & tankId & ",Valve_Size=" & valveSize & ",Valve_Model='" & Replace(txtValve_Model.Text, "'", "`") & "',Valve_Type='" & Replace(txtValve_Type.Text, "'", "`") & "',Valve_Description='" & Replace(txtValve_Description.Text, "'", "`") & "',Valve_Status=" & Status & ",Valve_TankNumber='" & Replace(txtValve_TankNumber.Text, "'", "`") & "',Valve_CalibrationDate='" & caldate.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "',Valve_CalibrationCert='" & Replace(txtValve_CalibrationCert.Text, "'", "`") & "',Valve_CalibratedSetPres='" & Replace(txtValve_CalibratedSetPres.Text, "'", "`") & "',Valve_CalibratedsetVac='" & Replace(txtValve_CalibratedsetVac.Text, "'", "`") & "',Valve_Notes='" & Valve_Notes & "',Valve_DueDate='" & dueDate.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "',Valve_DaysOverdue=" & daysOverdue & ",Valve_ModifiedDate='" & Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "',Valve_ModifiedBy=" & Session("User_ID") & " WHERE Valve_ID=" & Session("Valve") & "")
        Else
            Dim dt As New DataTable
            ' A new row gets the same timestamp and Session("User_ID") for both created and
            ' modified, and Deleted=0, so the grid queries, which all require Deleted=0, include
            ' it.
            dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "INSERT INTO Valves(Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_Status,Valve_TankNumber,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes,Valve_DueDate,Valve_DaysOverdue,Valve_CreatedDate,Valve_CreatedBy,Valve_ModifiedDate,Valve_ModifiedBy,Deleted) VALUES('" & valveReference & "'," & CInt(ddClients.SelectedItem.Value) & "," & CInt(ddSites.SelectedItem.Value) & "," & tankId & "," & valveSize & ",'" & Replace(txtValve_Model.Text, "'", "`") & "','" & Replace(txtValve_Type.Text, "'", "`") & "','" & Replace(txtValve_Description.Text, "'", "`") & "'," & Status & ",'" & Replace(txtValve_TankNumber.Text, "'", "`") & "','" & caldate.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "','" & Replace(txtValve_CalibrationCert.Text, "'", "`") & "','" & Replace(txtValve_CalibratedSetPres.Text, "'", "`") & "','" & Replace(txtValve_CalibratedsetVac.Text, "'", "`") & "','" & Valve_Notes & "','" & dueDate.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & daysOverdue & ",'" & Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",'" & Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",0) ")

        End If

        ' Session("Group") is the status filter: "-1" means all statuses, and any other value is
        ' compared directly with Valve_Status.
        group = Session("Group")
        Dim dtValves As New DataTable
        ' The filters narrow in three steps. A ddClient value of 0 shows every client; otherwise a
        ' ddSite value of 0 shows all sites of that client; otherwise client and site must both
        ' match. Each step has a variant with and without the status filter, giving six queries
        ' that differ only in their trailing AND clauses.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' The search text is matched with LIKE '%text%' against ten columns joined by OR,
                ' so a hit in any one column keeps the row. An empty box leaves '%%', which drops
                ' only rows whose ten columns are all NULL. Rows come back with the earliest due
                ' date first.
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")
            Else
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
            End If
        ElseIf ddSite.SelectedItem.Value = 0 Then
            If group = "-1" Then
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
            Else
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
            End If
        Else
            If group = "-1" Then
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(ddSite.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
            Else
                dtValves = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(ddSite.SelectedItem.Value) & " AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
            End If
        End If
        ' Rebinding here, after the write, is what makes the saved valve show in the list without
        ' a fresh page load.
        GridViewValves.DataSource = dtValves
        GridViewValves.DataBind()

    End Sub

End Class
