Imports Microsoft.Reporting.WebForms
Imports System.Web.UI.WebControls.WebControl
Imports Datalayer


Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Sets the status filter to 3 and rebinds GridViewValves in the pattern Page_Load uses,
    ''' choosing one of six query forms by the selected client, the selected site and whether group
    ''' is "-1".
    ''' </summary>
    Private Sub bttnOverdue_Click(sender As Object, e As EventArgs) Handles bttnOverdue.Click
        ' The Group value stays in Session, so later requests still see it; Page_Load sets it back
        ' to "-1" only on a first, non-postback load. Because it is read back straight away, group
        ' is "3" here, so of each pair below only the form with the Valve_Status condition runs.
        Session("Group") = "3"
        Dim group As String = Session("Group")
        Dim dt As New DataTable
        ' The sort column comes from the query string and goes straight into the Order By text.
        ' The pattern needs a letter or underscore first, then only letters, digits or
        ' underscores, so "Valve_Reference" passes while "1Valve" or "Valve_DueDate desc" fall
        ' back to Valve_DueDate.
        Dim order As String = "Valve_DueDate"
        If Not Request.QueryString("order") = "" Then
            order = Request.QueryString("order")
            If Not System.Text.RegularExpressions.Regex.IsMatch(order, "^[A-Za-z_][A-Za-z0-9_]*$") Then
                order = "Valve_DueDate"
            End If
        End If
        ' Direction is checked against ASC and DESC in any letter case, and accepted text is kept
        ' as sent. For example, "desc" reaches the query as "desc", and "up" becomes ASC.
        Dim direction As String = "ASC"
        If Not Request.QueryString("direction") = "" Then
            direction = Request.QueryString("direction")
            If Not (UCase(direction) = "ASC" OrElse UCase(direction) = "DESC") Then
                direction = "ASC"
            End If
        End If
        ' Value 0 is the All Clients entry that Page_Load adds first. The item's string value is
        ' compared with the number 0, so "0" takes this branch and any real client ID goes on to
        ' the site test.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' The search text is tried against ten columns joined by OR inside one pair of
                ' parentheses, so a valve is kept when any one of them contains it, and Deleted=0
                ' still applies to the whole group.
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & order & " " & direction & " "
                )
            Else
                ' Adds Valve_Status=3 after the search group. The group string is appended without
                ' quotes, so it has to hold a number for the statement to parse.
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & order & " " & direction & " "
                    )
            End If
        ElseIf ddSite.SelectedValue = "0" Then
            ' A client is chosen but the site list shows All Sites (value "0"), so valves are
            ' limited by Client_ID alone.
            If group = "-1" Then
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & order & " " & direction & " "
                    )
            Else
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & order & " " & direction & " "
                    )
            End If
        Else
            ' Any other site value lands here, including the empty SelectedValue of a site list
            ' that Page_Load cleared.
            If group = "-1" Then
                ' Val turns the site value into a number. "12" gives Site_ID=12, and an empty
                ' string gives Site_ID=0.
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & order & " " & direction & " "
                    )
            Else
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & order & " " & direction & " "
                    )
            End If
        End If
        ' dt holds the result of whichever branch ran. Binding replaces the rows shown earlier,
        ' whether they came from Page_Load or from another status button.
        GridViewValves.DataSource = dt
        GridViewValves.DataBind()
    End Sub
End Class
