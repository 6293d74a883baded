Imports BriveZa.BriveZa.ModMain
Imports Datalayer
Imports System.Data.SqlClient
Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Loads GridViewValves with valves whose Valve_Status equals the session group, narrowed by
    ''' the search box and by the client and site lists, and sorted from the query string. The query
    ''' text is picked from six variants: no client filter, client only, or client plus site, each
    ''' with or without a status condition. A group of "-1" leaves the status condition out.
    ''' </summary>
    Private Sub bttnCalibratedLongAgo_Click(sender As Object, e As System.EventArgs) Handles bttnCalibratedLongAgo.Click
        ' The group is written to session before it is read because bttnValvesExport_Click reads
        ' Session("Group") for its own status filter, so an export after this click uses status 1
        ' as well.
        Session("Group") = "1"
        Dim group As String = Session("Group")
        Dim strOrder As String
        Dim strDirection As String
        Dim dt As New DataTable
        ' Valve_DueDate is the default sort. A missing order parameter comes back as Nothing,
        ' which Visual Basic compares equal to "", so the default stays.
        strOrder = "Valve_DueDate"
        If (Request.QueryString("order") <> "") Then
            strOrder = Request.QueryString("order")
        End If
        strDirection = "ASC"
        If (Request.QueryString("direction") <> "") Then
            strDirection = Request.QueryString("direction")
        End If
        ' The sort column is joined into ORDER BY as text, so anything but letters and underscores
        ' resets it to the default. For example, order=Valve_Model keeps Valve_Model, while
        ' order=Valve_Model,1 falls back to Valve_DueDate.
        If Not System.Text.RegularExpressions.Regex.IsMatch(strOrder, "^[A-Za-z_]+$") Then
            strOrder = "Valve_DueDate"
        End If
        ' UCase makes the direction check ignore case. A value of desc passes and goes into the
        ' query as written, while any other word, such as UP, becomes ASC.
        If UCase(strDirection) <> "ASC" AndAlso UCase(strDirection) <> "DESC" Then
            strDirection = "ASC"
        End If

        ' A client value of 0 adds no Client_ID condition, so valves of every client are searched.
        ' Visual Basic converts the item's Value string for the comparison with the number 0.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' Each apostrophe in the search text becomes a backtick before it goes between the
                ' LIKE wildcards, so typing it's searches for it`s. The same replaced text is
                ' tested against ten columns joined by OR. An empty search box gives '%%', which
                ' matches any row where one of those columns is non-null.
                dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & strOrder & " " & strDirection & " ")
            Else
                ' Same search as above, plus Valve_Status equal to the session group, added as a
                ' bare number.
                dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & strOrder & " " & strDirection & " ")
            End If
        Else
            ' A site value of "0" is the All Sites item that ddClient_SelectedIndexChanged puts
            ' first in the list, so only the client condition applies.
            If ddSite.SelectedValue = "0" Then
                If group = "-1" Then
                    ' Client_ID is taken from the selected client item's Value as it stands.
                    dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & strOrder & " " & strDirection & " ")
                Else
                    dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & strOrder & " " & strDirection & " ")
                End If
            Else
                If group = "-1" Then
                    ' Val turns the site value into a number before it is joined in. A value of 12
                    ' gives Site_ID=12, and a value that starts with no digits gives Site_ID=0.
                    dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & strOrder & " " & strDirection & " ")
                Else
                    ' Narrowest variant: the search text, client, site and status must all match.
                    dt = SQLServer.ExecuteDataTable(GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & strOrder & " " & strDirection & " ")
                End If
            End If
        End If
        ' Every branch assigns dt, so the grid is bound to the query that just ran.
        GridViewValves.DataSource = dt
        GridViewValves.DataBind()
    End Sub

    ''' <summary>
    ''' Sends the browser to Valves.aspx with ID=0 in the query string. The one-argument
    ''' Response.Redirect ends the current request, so nothing after it runs.
    ''' </summary>
    Private Sub bttnValvesAdd_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bttnValvesAdd.Click
        Response.Redirect("Valves.aspx?ID=0")
    End Sub

End Class
