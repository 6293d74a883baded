Imports System.Data
Imports System.Net.Mail
Imports Datalayer
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports BriveZa.BriveZa

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    Private Sub bttnRecentlyCalibrated_Click(sender As Object, e As EventArgs) Handles bttnRecentlyCalibrated.Click
        Session("Group") = "0"
        Dim Selected_Status As String = Session("Group")

        Dim lQueryString As String
        Dim oDT As DataTable = New DataTable

        Dim oSort As String = "Valve_DueDate"
        If Request.QueryString("order") <> "" Then oSort = Request.QueryString("order")
        If Not Regex.IsMatch(oSort, "^[A-Za-z0-9_]+$") Then oSort = "Valve_DueDate"
        Dim oDirection As String = "ASC"
        If Request.QueryString("direction") <> "" Then oDirection = Request.QueryString("direction")
        If UCase(oDirection) <> "ASC" AndAlso UCase(oDirection) <> "DESC" Then oDirection = "ASC"

        If ddClient.SelectedItem.Value = 0 Then
            If Selected_Status = "-1" Then
                'LOADS UP ALL THE VALVES
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            Else
                'LOADS UP ALL THE VALVES
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " AND Valve_Status=" & Selected_Status
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            End If

        ElseIf ddSite.SelectedValue = "0" Then
            If Selected_Status = "-1" Then
                'LOADS UP THE VALVES FOR ALL OF A CLIENTS SITES
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " AND Client_ID=" & ddClient.SelectedItem.Value
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            Else
                'LOADS UP THE VALVES FOR ALL OF A CLIENTS SITES
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " AND Client_ID=" & ddClient.SelectedItem.Value
                lQueryString += " AND Valve_Status=" & Selected_Status
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            End If
        Else
            If Selected_Status = "-1" Then
                'LOADS UP THE VALVES FOR THAT SITE
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " AND Client_ID=" & ddClient.SelectedItem.Value
                lQueryString += " AND Site_ID=" & Val(ddSite.SelectedValue)
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            Else
                'LOADS UP THE VALVES FOR THAT SITE
                lQueryString = "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status"
                lQueryString += ",Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes "
                lQueryString += "FROM Valves WHERE Deleted=0"
                lQueryString += " AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%'"
                lQueryString += " OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' )"
                lQueryString += " AND Client_ID=" & ddClient.SelectedItem.Value
                lQueryString += " AND Site_ID=" & Val(ddSite.SelectedValue)
                lQueryString += " AND Valve_Status=" & Selected_Status
                lQueryString += " Order By " & oSort & " " & oDirection & " "
                oDT = SQLServer.ExecuteDataTable(GetDBSettings, lQueryString)
            End If
        End If

        GridViewValves.DataSource = oDT
        GridViewValves.DataBind()

    End Sub


End Class
