Option Strict Off

Imports System.Drawing
Imports System.Data
Imports System.Web.UI.WebControls
Imports Datalayer
Imports BriveZa.BriveZa.ModMain
Imports System.Configuration.ConfigurationManager
Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs for every row GridViewValves creates. For the header row it relabels cells 1 to 18 (the
    ''' &lt;br /&gt; tags stack each label on two lines) and aligns them. For data rows (non-data
    ''' rows have RowIndex -1) it swaps client, site and tank IDs for names, shortens long notes,
    ''' turns the status code into a cell color and formats the due and calibration dates. Every row
    ''' then hides cells 1 and 5 and narrows cell 11, so headers and data stay in line.
    ''' </summary>
    Protected Sub GridViewValves_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridViewValves.RowDataBound
        Dim ValveID As Integer
        Dim cellDate As Date


        If e.Row.RowType = DataControlRowType.Header Then
            ' The labels follow the column order of the queries in bttnOverdue_Click and
            ' bttnCompanyValveDelete_Click: Valve_ID in cell 1, Valve_Reference in cell 2, and so
            ' on to Valve_Notes in cell 18.
            e.Row.Cells(1).Text = "Internal<br />Reference"
            e.Row.Cells(2).Text = "<br />Ref"
            e.Row.Cells(3).Text = "<br />Client"
            e.Row.Cells(4).Text = "<br />Site"
            e.Row.Cells(5).Text = "<br />Tank"
            e.Row.Cells(6).Text = "<br />Size"
            e.Row.Cells(7).Text = "<br />Model"
            e.Row.Cells(8).Text = "<br />Type"
            e.Row.Cells(9).Text = "<br />Description"
            e.Row.Cells(10).Text = "<br />Tank #"
            e.Row.Cells(11).Text = "<br />Status"
            e.Row.Cells(12).Text = "<br />Due Date"
            e.Row.Cells(13).Text = "<br />Overdue"
            e.Row.Cells(14).Text = "Calibration<br />Date"
            e.Row.Cells(15).Text = "Calibration<br />Certificate"
            e.Row.Cells(16).Text = "Calibrated<br />Set Pressure"
            e.Row.Cells(17).Text = "Calibrated<br />Set Vacuum"
            e.Row.Cells(18).Text = "<br />Notes"

            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(9).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(10).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(11).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(12).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(13).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(14).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(15).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(16).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(17).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(18).HorizontalAlign = HorizontalAlign.Left


        End If

        If e.Row.RowIndex > -1 Then
            ValveID = e.Row.Cells(1).Text

            ' These cells still hold the ID text from the query, and the lookups replace it with
            ' display text. The site column uses GetSiteReference here, while the export uses
            ' GetSiteName for the same ID.
            e.Row.Cells(3).Text = GetClientName(e.Row.Cells(3).Text)
            e.Row.Cells(4).Text = GetSiteReference(e.Row.Cells(4).Text)
            e.Row.Cells(5).Text = GetTankName(e.Row.Cells(5).Text)
            ' Notes over 20 characters are cut to their first 17 plus "...", exactly 20
            ' characters, with the full text kept in the tooltip; a 25-character note shows as 17
            ' characters and "...". An empty value, rendered by the grid as &nbsp; (6 characters),
            ' is left alone.
            If e.Row.Cells(18).Text.Length > 20 Then
                e.Row.Cells(18).ToolTip = e.Row.Cells(18).Text
                e.Row.Cells(18).Text = e.Row.Cells(18).Text.Substring(0, 17) & "..."
            End If
            ' Status codes map to colors: 0 green, 1 no color, 2 orange. Anything else is red,
            ' which covers 3 and also an empty or unexpected value.
            If e.Row.Cells(11).Text = "0" Then
                e.Row.Cells(11).BackColor = Color.Green
            ElseIf e.Row.Cells(11).Text = "1" Then
                e.Row.Cells(11).BackColor = Color.Transparent
            ElseIf e.Row.Cells(11).Text = "2" Then
                e.Row.Cells(11).BackColor = Color.Orange
            Else
                e.Row.Cells(11).BackColor = Color.Red

            End If

            ' The code is cleared only after coloring, so the cell shows just the color. The order
            ' matters because the tests above read this text.
            e.Row.Cells(11).Text = ""
            ' A valve with no date keeps the empty cell.
            If IsDate(e.Row.Cells(12).Text) Then
                ' With Option Strict Off, the text converts to a Date using the current culture
                ' and is rewritten in the format from AppSettings("DateFormat"). Cell 12 is the
                ' due date and cell 14 the calibration date; cell 13, the days overdue, is left as
                ' it is.
                cellDate = e.Row.Cells(12).Text
                e.Row.Cells(12).Text = cellDate.ToString(AppSettings("DateFormat"))
            End If
            If IsDate(e.Row.Cells(14).Text) Then
                cellDate = e.Row.Cells(14).Text
                e.Row.Cells(14).Text = cellDate.ToString(AppSettings("DateFormat"))
            End If



            ' The data-row alignments repeat the header's, except status cell 11, which is
            ' left-aligned here and centered in the header.
            e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(9).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(10).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(11).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(12).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(13).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(14).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(15).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(16).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(17).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(18).HorizontalAlign = HorizontalAlign.Left
        End If
        ' Applied to every row, header included, so each row renders the same cells. Hiding comes
        ' after the data-row code, which has already read cell 1 and filled cell 5 by this point.
        e.Row.Cells(1).Visible = False
        e.Row.Cells(5).Visible = False

        ' A plain integer width means 25 pixels. Applied to every row, it gives the color block a
        ' fixed width now that its text is empty.
        e.Row.Cells(11).Width = 25

    End Sub


    ''' <summary>
    ''' Soft-deletes the valve stored in Session("Valve") by setting its Deleted flag to 1. It then
    ''' re-runs the grid search with the same client, site, status and text filters; because every
    ''' query keeps only Deleted=0, the deleted valve drops out of the list.
    ''' </summary>
    Protected Sub bttnCompanyValveDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCompanyValveDelete.Click
        Dim DT As New DataTable
        ' The call is used only for the UPDATE it runs. CLng of an empty session value gives 0, so
        ' the update then targets Valve_ID=0.
        DT = SQLServer.ExecuteDataTable(GetDBSettings(), "UPDATE Valves SET Deleted=1 WHERE Valve_ID=" & CLng(Session("Valve")) & "")

        ' A value of "-1" drops the status condition; otherwise CLng turns it into the
        ' Valve_Status number, so "3" gives Valve_Status=3. A non-numeric value throws after the
        ' UPDATE has already run. With no value in session, the comparison with "-1" fails and
        ' CLng gives 0.
        Dim selectedgroup As String = Session("Group")
        Dim dt2 As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            If selectedgroup = "-1" Then
                ' The select list matches bttnOverdue_Click's, so GridViewValves_RowDataBound
                ' finds the same columns in the same cells after a delete as after the Overdue
                ' button.
                dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")
            Else
                dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & CLng(selectedgroup) & " Order By Valve_DueDate ASC ")
            End If
        Else
            ' Site 0 is the "All Sites" item added in ddClient_SelectedIndexChanged. The site list
            ' is read only once a client other than 0 is chosen.
            If ddSite.SelectedItem.Value = 0 Then
                If selectedgroup = "-1" Then
                    dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
                Else
                    dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Valve_Status=" & CLng(selectedgroup) & " Order By Valve_DueDate ASC ")
                End If
            Else
                If selectedgroup = "-1" Then
                    dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & CLng(ddSite.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
                Else
                    dt2 = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & CLng(ddSite.SelectedItem.Value) & " AND Valve_Status=" & CLng(selectedgroup) & " Order By Valve_DueDate ASC ")
                End If
            End If
        End If



        ' Rebinding raises GridViewValves_RowDataBound for each remaining row, so the refreshed
        ' list gets the same names, colors and date formats.
        GridViewValves.DataSource = dt2
        GridViewValves.DataBind()
    End Sub
End Class
