Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BriveZa.BriveZa

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    Protected Sub bttnValvesExport_Click(sender As Object, e As ImageClickEventArgs) Handles bttnValvesExport.Click

        Dim DataTable As New DataTable
        DataTable = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Valve_ID=0 ")

        DataTable.Columns("Client_ID").DataType = Type.GetType("System.String")
        DataTable.Columns("Site_ID").DataType = Type.GetType("System.String")
        DataTable.Columns("Tank_ID").DataType = Type.GetType("System.String")
        DataTable.Columns("Valve_Status").DataType = Type.GetType("System.String")
        DataTable.Columns("Valve_CreatedBy").DataType = Type.GetType("System.String")
        DataTable.Columns("Valve_ModifiedBy").DataType = Type.GetType("System.String")
        DataTable.Columns("Deleted").DataType = Type.GetType("System.String")

        Dim Group As String = Session("Group")
        Dim DataTable1 As New DataTable

        If ddClient.SelectedItem.Value = 0 Then

            If Group = "-1" Then

                DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")

            Else

                DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

            End If

        Else

            If ddSite.SelectedValue = "0" Then

                If Group = "-1" Then

                    DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " Order By Valve_DueDate ASC ")

                Else

                    DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

                End If

            Else

                If Group = "-1" Then

                    DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(Val(ddSite.SelectedValue)) & " Order By Valve_DueDate ASC ")

                Else

                    DataTable1 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(Val(ddSite.SelectedValue)) & " AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

                End If

            End If

        End If

        For Each DR As DataRow In DataTable1.Rows
            DataTable.ImportRow(DR)
        Next

        For Each DR As DataRow In DataTable.Rows
            DR("Client_ID") = ModMain.GetClientName(DR("Client_ID"))
            DR("Site_ID") = ModMain.GetSiteName(DR("Site_ID"))
            DR("Tank_ID") = ModMain.GetTankName(DR("Tank_ID"))
            DR("Valve_Status") = ModMain.GetValveCalibrationStatusName(DR("Valve_Status"))
            DR("Valve_CreatedBy") = ModMain.GetUserDisplayName(DR("Valve_CreatedBy"))
            DR("Valve_ModifiedBy") = ModMain.GetUserDisplayName(DR("Valve_ModifiedBy"))
            DR("Deleted") = ModMain.GetYesNo(DR("Deleted"))
        Next

        DataTable.Columns(0).ColumnName = "System Reference"
        DataTable.Columns(1).ColumnName = "Reference"
        DataTable.Columns(2).ColumnName = "Client"
        DataTable.Columns(3).ColumnName = "Site"
        DataTable.Columns(4).ColumnName = "Tank"
        DataTable.Columns(5).ColumnName = "Size"
        DataTable.Columns(6).ColumnName = "Model"
        DataTable.Columns(7).ColumnName = "Type"
        DataTable.Columns(8).ColumnName = "Description"
        DataTable.Columns(9).ColumnName = "Status"
        DataTable.Columns(10).ColumnName = "Tank Number"
        DataTable.Columns(11).ColumnName = "Calibration Date"
        DataTable.Columns(12).ColumnName = "Calibration Certificate"
        ' No dot in a column name: the host's DataGrid reads each column through DataBinder.Eval,
        ' which takes a dot as a property path.
        DataTable.Columns(13).ColumnName = "Calibration Set Pres"
        DataTable.Columns(14).ColumnName = "Calibration Set Vac"
        DataTable.Columns(15).ColumnName = "Notes"
        DataTable.Columns(16).ColumnName = "Calibration Due Date"
        DataTable.Columns(17).ColumnName = "Days Overdue"
        DataTable.Columns(18).ColumnName = "Created Date"
        DataTable.Columns(19).ColumnName = "Created By"
        DataTable.Columns(20).ColumnName = "Modified Date"
        DataTable.Columns(21).ColumnName = "Modified By"
        DataTable.Columns(22).ColumnName = "Deleted"

        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Valves.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.ContentType = "application/vnd.ms-excel"
        Dim StringWriter As New StringWriter
        Dim HtmlTextWriter As New HtmlTextWriter(StringWriter)

        Dim DataTable2 As New DataTable

        DataGrid1.DataSource = DataTable
        DataGrid1.DataBind()
        DataGrid1.RenderControl(HtmlTextWriter)
        Response.Write(StringWriter.ToString())
        Response.End()

    End Sub

    Private Sub ddClient_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClient.SelectedIndexChanged

        ddSite.Items.Clear()

        Dim DropDownList1 As New ListItem
        DropDownList1.Value = 0
        DropDownList1.Text = "All Sites"
        ddSite.Items.Add(DropDownList1)

        Dim DataTable2 As New DataTable
        DataTable2 = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " Order By Site_Name ASC ")

        For I = 0 To DataTable2.Rows.Count - 1
            Dim DropDownList2 As New ListItem
            DropDownList2.Value = Datalayer.SQLServer.GetInteger(DataTable2.Rows(I), "Site_ID")
            DropDownList2.Text = Datalayer.SQLServer.GetString(DataTable2.Rows(I), "Site_Name")
            ddSite.Items.Add(DropDownList2)
        Next

    End Sub

End Class
